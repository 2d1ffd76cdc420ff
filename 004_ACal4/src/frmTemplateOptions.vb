''' <summary>
''' Edits a template's filters. Days holds one letter per day the template applies to: M T W H F A U
''' for Monday to Sunday of week 1 and the same in lower case for week 2 of a two-week timetable.
''' The caller reads the ticked boxes and txtIncludeIf after OK.
''' </summary>
Public Class frmTemplateOptions

    Public WriteOnly Property Days() As String
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            chkMonday.Checked = value.Contains("M")
            chkTues.Checked = value.Contains("T")
            chkWed.Checked = value.Contains("W")
            chkThurs.Checked = value.Contains("H")
            chkFriday.Checked = value.Contains("F")
            chkSat.Checked = value.Contains("A")
            chkSun.Checked = value.Contains("U")
            chkMon2.Checked = value.Contains("m")
            chkTue2.Checked = value.Contains("t")
            chkWed2.Checked = value.Contains("w")
            chkThurs2.Checked = value.Contains("h")
            chkFriday2.Checked = value.Contains("f")
            chkSat2.Checked = value.Contains("a")
            chkSun2.Checked = value.Contains("u")
        End Set
    End Property

    Public WriteOnly Property SubjectFilter() As String
        Set(ByVal value As String)
            txtIncludeIf.Text = value
        End Set
    End Property

End Class
