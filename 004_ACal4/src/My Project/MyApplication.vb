Namespace My
    ''' <summary>
    ''' Outlook is not a .NET program, so inside Outlook My.Application.Info describes this add-in's
    ''' own assembly. Under a .NET host (a test runner, or a program playing Outlook) the base class
    ''' would describe the host's program instead; the add-in's product code, company and version,
    ''' which AddinUtils takes from here, must stay the add-in's own.
    ''' </summary>
    Partial Friend Class MyApplication
        Private addinInfo As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo

        Public Shadows ReadOnly Property Info() As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
            Get
                If addinInfo Is Nothing Then
                    addinInfo = New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(MyApplication).Assembly)
                End If
                Return addinInfo
            End Get
        End Property
    End Class
End Namespace
