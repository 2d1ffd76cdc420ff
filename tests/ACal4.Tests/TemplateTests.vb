Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The add-in started once on the Outlook stand-in; its template folder and sample templates are set up
''' as a user does it first: Choose template in an open appointment, Yes to creating the folder, Cancel.
''' </summary>
Public Class TemplateFixture
    Implements IDisposable
    Friend ReadOnly App As Outlook.Application
    Friend ReadOnly Addin As ACal4.AddinModule
    Friend ReadOnly SetUpSaid As List(Of String)

    Public Sub New()
        AddinOnStandIn.PrepareMachine() ' the store of the tests' own, before Outlook opens it
        App = New Outlook.Application()
        Addin = AddinOnStandIn.Start(App)
        ' Left by an add-in started earlier in this process, and by a run before (saved settings).
        GetType(ACal4.AddinModule).Assembly.GetType("ACal4.Templates").GetField("olUserTemplateFolder", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        AddinSettings().SampleTemplatesHaveBeenCopied = False
        Dim scratch = Appointment("Scratch", #1/13/2025 9:00 AM#, Nothing)
        SetUpSaid = Open(scratch, Sub() ACalHost.AddinStart.Click(Addin, "AdxRibbonButtonChooseTemplate"), Choose(Nothing))
    End Sub

    Friend Function Calendar() As Outlook.MAPIFolder
        Return App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
    End Function

    Friend Function TemplateFolder() As Outlook.MAPIFolder
        Return Calendar().Folders("AcademicCalendarTemplates")
    End Function

    Friend Function Appointment(subject As String, start As Date, categories As String) As Outlook.AppointmentItem
        Dim a As Outlook.AppointmentItem = Calendar().Items.Add(Outlook.OlItemType.olAppointmentItem)
        a.Subject = subject : a.Start = start : a.End = start.AddHours(1) : a.Categories = categories
        a.Save()
        Return a
    End Function

    ''' <summary>
    ''' Opens item in an inspector (activated a second time, as Outlook does once it shows), runs act and
    ''' closes it; Yes to creating the template folder, No to other message boxes, other new forms go to answer.
    ''' </summary>
    Friend Function Open(item As Object, act As Action, answer As Action(Of Form)) As List(Of String)
        Return RunAnswering(Sub()
                                item.Display()
                                Application.DoEvents()
                                item.GetInspector.Activate()
                                If act IsNot Nothing Then act()
                                item.GetInspector.Close(1) ' olDiscard
                            End Sub, Function(s) If(s.Contains("Create template folder?"), DialogResult.Yes, DialogResult.No), answer)
    End Function

    ''' <summary>The template chooser's answer: records what it lists, picks name (Cancel when Nothing).</summary>
    Friend Shared Function Choose(name As String, Optional listed As List(Of String) = Nothing) As Action(Of Form)
        Dim handled As New HashSet(Of Form)
        Return Sub(f)
                   If Not TypeOf f Is ACal4.frmChooseTemplate OrElse Not handled.Add(f) Then Return
                   Dim box = CType(f.Controls.Find("ListBox1", True)(0), ListBox)
                   If listed IsNot Nothing Then listed.AddRange(box.Items.Cast(Of String))
                   If name Is Nothing Then ClickButton(f, "Cancel_Button") : Return
                   box.SelectedItem = name
                   ClickButton(f, "OK_Button")
               End Sub
    End Function

    Friend Shared Sub ClickButton(f As Form, name As String)
        CType(f.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AddinOnStandIn.Stop(Addin, App)
    End Sub
End Class

Public Class TemplateTests
    Implements IClassFixture(Of TemplateFixture)
    Private ReadOnly fx As TemplateFixture

    Public Sub New(fixture As TemplateFixture)
        fx = fixture
    End Sub

    <Fact>
    Public Sub SampleTemplatesAreMadeAndTheChosenOneFillsTheOpenAppointment()
        Assert.Contains(fx.SetUpSaid, Function(s) s.Contains("Do you want to create the Templates folder and sample templates?"))
        Dim subjects = fx.TemplateFolder().Items.Cast(Of Object).Select(Function(i) CStr(i.Subject)).ToList()
        Assert.Single(subjects, "General Lesson Plan")
        Assert.Contains("Simple Meeting Agenda", subjects)
        Dim appt = fx.Appointment("Staff meeting", #1/13/2025 3:30 PM#, Nothing)
        Dim listed As New List(Of String)
        fx.Open(appt, Sub() ACalHost.AddinStart.Click(fx.Addin, "AdxRibbonButtonChooseTemplate"), TemplateFixture.Choose("Meeting Agenda", listed))
        Assert.Contains("General Lesson Plan", listed)
        Assert.StartsWith("Meeting Agenda", appt.Body)
        Assert.Contains("5. Date of next meeting", appt.Body)
        Assert.DoesNotContain("Lesson Plan", appt.Body)
    End Sub

    <Fact>
    Public Sub OpeningAnEmptyAppointmentInsertsTheTemplateWhoseCategoryDaysAndSubjectFit()
        Dim monday = AddTemplate("Maths Monday", "Maths", Nothing, "Monday maths plan")
        AddTemplate("Maths lab", "Maths", "LAB", "Lab safety checklist")
        AddTemplate("English", "English", "", "Reading plan")
        ' Days set through Template options, on a template made without the Days and IfSubjectIncludes properties.
        fx.Open(monday, Sub() ACalHost.AddinStart.Click(fx.Addin, "AdxRibbonButtonTemplateOptions"),
                Sub(f)
                    If Not TypeOf f Is ACal4.frmTemplateOptions Then Return
                    CType(f.Controls.Find("chkMonday", True)(0), CheckBox).Checked = True
                    TemplateFixture.ClickButton(f, "btnOK")
                End Sub)
        Assert.Equal("M", CStr(monday.UserProperties("Days").Value))

        Assert.Equal("Monday maths plan", Opened("P1: Maths", #1/13/2025 9:00 AM#, "Maths"))
        Assert.Equal("Lab safety checklist", Opened("P2: Maths lab", #1/14/2025 9:00 AM#, "Maths"))
        Assert.Equal("", Opened("P3: Maths", #1/15/2025 9:00 AM#, "Maths"))
        Assert.Equal("Reading plan", Opened("P4: English", #1/15/2025 10:00 AM#, "Drama, English 24"))
        Dim listed As New List(Of String)
        ' The template chosen for the first category is the only one: English's is not added after it.
        Assert.Equal("Lab safety checklist", Opened("P5: Maths lab", #1/20/2025 9:00 AM#, "Maths, English", "Maths lab", listed))
        Assert.Equal({"Maths Monday", "Maths lab"}, listed.OrderBy(Function(s) s, StringComparer.Ordinal))
        ' Two digits inside a category are no year suffix: "Room 12 Lab" fits its own template only.
        AddTemplate("Lab rules", "Room 12 Lab", "", "Goggles on")
        AddTemplate("Office rota", "Room 12 Office", "", "Office rota")
        Assert.Equal("Goggles on", Opened("P6: Chemistry", #1/21/2025 9:00 AM#, "Room 12 Lab"))
    End Sub

    Private Function AddTemplate(subject As String, category As String, subjectFilter As String, body As String) As Outlook.AppointmentItem
        Dim t As Outlook.AppointmentItem = fx.TemplateFolder().Items.Add("IPM.Appointment.Template")
        t.Subject = subject : t.Categories = category : t.Body = body : t.AllDayEvent = True
        If subjectFilter IsNot Nothing Then
            t.UserProperties.Add("IfSubjectIncludes", Outlook.OlUserPropertyType.olText).Value = subjectFilter
            t.UserProperties.Add("Days", Outlook.OlUserPropertyType.olText)
        End If
        t.Save()
        Return t
    End Function

    Private Function Opened(subject As String, start As Date, categories As String, Optional choose As String = Nothing, Optional listed As List(Of String) = Nothing) As String
        Dim appt = fx.Appointment(subject, start, categories)
        fx.Open(appt, Nothing, TemplateFixture.Choose(choose, listed))
        Return If(appt.Body, "").TrimEnd()
    End Function
End Class
