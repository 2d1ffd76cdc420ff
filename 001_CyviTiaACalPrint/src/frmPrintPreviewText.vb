''' <summary>
''' Dialog that lets the user edit a school name, report title and memo. The caller sets the three
''' properties before showing the form, Load copies them into the text boxes, and OK copies the
''' edited text back into the same fields. The properties should be set before the form is first
''' loaded, and read after it returns OK.
''' </summary>
Public Class frmPrintPreviewText

    Private m_strReportMemo As String
    Private m_strReportTitle As String
    Private m_strSchoolName As String

    Public Property SchoolName() As String
        Get
            Return m_strSchoolName
        End Get
        Set(ByVal Value As String)
            m_strSchoolName = Value
        End Set
    End Property

    Public Property ReportTitle() As String
        Get
            Return m_strReportTitle
        End Get
        Set(ByVal Value As String)
            m_strReportTitle = Value
        End Set
    End Property

    Public Property ReportMemo() As String
        Get
            Return m_strReportMemo
        End Get
        Set(ByVal Value As String)
            m_strReportMemo = Value
        End Set
    End Property

    Private Sub frmPrintPreviewText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtEstablishmentName.Text = m_strSchoolName
        Me.txtReportTitle.Text = m_strReportTitle
        Me.txtReportMemo.Text = m_strReportMemo

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Values are copied back only here, so closing the form any other way leaves the
        ' properties as the caller set them.
        m_strSchoolName = Me.txtEstablishmentName.Text
        m_strReportTitle = Me.txtReportTitle.Text
        m_strReportMemo = Me.txtReportMemo.Text
        ' The form is hidden rather than closed, so the caller can still read the edited
        ' properties.
        Me.Hide()
    End Sub
End Class
