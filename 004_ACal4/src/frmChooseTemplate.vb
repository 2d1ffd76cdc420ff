' Dialog that lets the user pick one template, listed either from a plain ArrayList of names or
' from the subjects of a collection of Outlook appointment items. The caller sets Templates or
' TemplatesArray, and optionally BodyAlreadyExists, before showing the form; Load then fills the
' list box and the label text from that state. OK and Cancel set DialogResult, and closing the
' form releases the COM references it still holds.
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports CyviTia.AddinUtils
Public Class frmChooseTemplate
    Private _templatesArray As ArrayList
    Private _templateItems As Outlook.Items
    Private _bodyAlreadyExists As Boolean
    ''' <summary>
    ''' Holds the last appointment read in Load, which stays unreleased until FormClosing.
    ''' </summary>
    Private _templateItem As Outlook.AppointmentItem

    Private ReadOnly olTemplateFolder As Outlook.MAPIFolder
    Private olTemplates As Outlook.Items

    Public WriteOnly Property Templates() As Outlook.Items
        Set(ByVal value As Outlook.Items)
            _templateItems = value
        End Set
    End Property

    Public WriteOnly Property TemplatesArray() As ArrayList
        Set(ByVal value As ArrayList)
            _templatesArray = value
        End Set
    End Property

    Public Property TemplateItem() As Outlook.AppointmentItem
        Get
            Return _templateItem
        End Get
        Set(ByVal value As Outlook.AppointmentItem)
            _templateItem = value
        End Set
    End Property

    Public Property BodyAlreadyExists() As Boolean
        Get
            Return _bodyAlreadyExists
        End Get
        Set(ByVal value As Boolean)
            _bodyAlreadyExists = value
        End Set
    End Property

    
    Private Sub frmChooseTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sb As New StringBuilder
        Try

            ' A Nothing Templates selects the ArrayList mode, so TemplatesArray must then be set
            ' or Count fails and the exception goes to ErrorHandler.
            If _templateItems Is Nothing Then
                lblTop.Text = "Academic Calendar has found more than one templates that seem appropriate for this appointment."
                For i As Integer = 0 To _templatesArray.Count - 1
                    ListBox1.Items.Add(_templatesArray.Item(i).ToString)
                Next
            Else
                lblTop.Text = "Templates provide ready formed text created by you or your organisation that can " & _
                    "become the text of your appointment."
                ' Outlook Items are indexed from 1, so the loop runs 1 to Count. Each item except
                ' the last is released right after its Subject is read: with 3 items, items 1 and
                ' 2 are released and item 3 stays in _templateItem.
                For i As Integer = 1 To _templateItems.Count
                    _templateItem = CType(_templateItems.Item(i), Outlook.AppointmentItem)
                    ListBox1.Items.Add(_templateItem.Subject)
                    If i < _templateItems.Count Then ComObjects.ReleaseComObject(_templateItem)
                Next
            End If

            ' The flag only changes the instruction text; nothing here alters the appointment.
            If _bodyAlreadyExists Then
                sb.AppendLine("There is already text present.")
                sb.AppendLine()
                sb.AppendLine("If you click OK it will be replaced by the selected template.")

                lblTextWillBeReplaced.Text = sb.ToString
            Else
                lblTextWillBeReplaced.Text = "Select one and click OK to insert it, or click Cancel to avoid inserting a" & _
                    " template."
            End If

        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Refusing OK without a selection means a DialogResult of OK always comes with a selected
        ' list entry.
        If ListBox1.SelectedItem Is Nothing Then
            MessageBox.Show("You have not selected a template")
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each reference is checked for Nothing first, since in the ArrayList mode _templateItem is
    ''' never assigned by Load.
    ''' </summary>
    Private Sub frmChooseTemplate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not _templateItem Is Nothing Then ComObjects.ReleaseComObject(_templateItem)
        If Not olTemplates Is Nothing Then ComObjects.ReleaseComObject(olTemplates)
        If Not olTemplateFolder Is Nothing Then ComObjects.ReleaseComObject(olTemplateFolder)
    End Sub
End Class
