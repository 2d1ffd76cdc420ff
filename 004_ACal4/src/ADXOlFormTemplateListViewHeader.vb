' Shows or hides an Outlook form header depending on whether the active explorer's current folder
' is the template folder, and runs that check both before the form is shown and on each folder
' switch. When shown, the title takes the folder's description, and the body text is picked by
' matching that description against the user or public template folder names. The buttons start a
' new template or open the template list help page.
Imports System.Text
Imports System.Windows.Forms
Imports ACalWinFormLib.Logic
Imports AddinExpress.OL
Imports CyviTia.ACalWinFormLib.Logic
Imports CyviTia.AddinUtils

Public Class ADXOlFormTemplateListViewHeader

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Runs the same check as a folder switch, so visibility is settled before the form first
    ''' appears.
    ''' </summary>
    Private Sub ADXOlFormTemplateListViewHeader_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
        'Workes for new explorer and moving from calendar folder
        ShowOrHideTemplateListHeaderForm()
    End Sub

    Private Sub ADXOlFormTemplateListViewHeader_ADXAfterFormShow() Handles Me.ADXAfterFormShow
    End Sub

    ''' <summary>
    ''' Called when the user switches folders in an explorer
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="args"></param>
    Private Sub ADXOlFormTemplateListViewHeader_ADXFolderSwitch(sender As Object, args As ADXOlForm.ADXFolderSwitchEventArgs) Handles Me.ADXFolderSwitch
        ShowOrHideTemplateListHeaderForm()
    End Sub

    ''' <summary>
    ''' Works out if we are looking at the Appointment Template folder and places the form appropriately
    ''' </summary>
    Friend Sub ShowOrHideTemplateListHeaderForm()
        ' Each lookup stops at the first missing link (application, active explorer, then current
        ' folder), logs which one was missing, and leaves Visible and both labels as they were.
        If Info.OutlookApplication Is Nothing Then
            Log.Record("Info.OutlookApplication is nothing")
            Return
        End If

        Dim olExplorer As Microsoft.Office.Interop.Outlook.Explorer = Nothing
        olExplorer = Info.OutlookApplication.ActiveExplorer
        If olExplorer Is Nothing Then
            Log.Record("olExplorer is nothing")
            Return
        End If

        Dim olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        olFolder = olExplorer.CurrentFolder
        If olFolder Is Nothing Then
            Log.Record("olCurrentFolder is nothing")
            Return
        End If

        ' Visibility is decided by the folder name, but the title and body text come from its
        ' description; a description matching neither case below leaves lblText with its previous
        ' text.
        If olFolder.Name = ACalStrings.TemplateFolderName Then
            Me.Visible = True
            Me.lblTitle.Text = olFolder.Description
        Else
            Me.Visible = False
        End If

        Dim sb As New StringBuilder
        Select Case olFolder.Description
            Case ACalStrings.UserTemplateFolder
                sb.AppendLine("These are the template available for your appointments.")
                sb.AppendLine()
                sb.AppendLine("They include those you have made and others copied from the Public Templates.")
                Me.lblText.Text = sb.ToString
            Case ACalStrings.PublicTemplateFolder
                sb.AppendLine("These are the public templates that are copied to every user.")
                sb.AppendLine()
                sb.AppendLine("Take great care in constructing filters and ensure you have understood the help documentation.")
                Me.lblText.Text = sb.ToString
        End Select

        ' The folder is released before the explorer it was obtained from.
        If olFolder IsNot Nothing Then
            CyviTia.AddinUtils.ComObjects.ReleaseComObject(olFolder)
        End If

        If olExplorer IsNot Nothing Then
            CyviTia.AddinUtils.ComObjects.ReleaseComObject(olExplorer)
        End If
    End Sub

    Private Sub btnNewTemplate_Click(sender As Object, e As EventArgs) Handles btnNewTemplate.Click

        ' All template creation is handed to Templates.CreateNewTemplate.
        Templates.CreateNewTemplate()

    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.TemplateListView)
    End Sub

    Private Sub ADXOlFormTemplateListViewHeader_ADXContainerItemsChanged(sender As Object, e As EventArgs) Handles Me.ADXContainerItemsChanged

    End Sub

    Private Sub ADXOlFormTemplateListViewHeader_ADXSelectionChange() Handles Me.ADXSelectionChange

    End Sub
End Class
