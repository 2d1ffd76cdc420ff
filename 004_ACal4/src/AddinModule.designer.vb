Partial Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.AdxRibbonTabExplorer = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroup11 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonAbout = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.ImageList32bit = New System.Windows.Forms.ImageList(Me.components)
        Me.AdxRibbonGroupSetup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonRegisterUser = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonSetup = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup1 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonNewAppointment = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup2 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonCalendar = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonByCategory = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonTemplateList = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup20 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonPrint = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupExchange = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonMMCCreateAppointments = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonExchangeDeleteAppointments = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup3 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonOptions = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonShowDataFolder = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonSendDataToColleage = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup4 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonSendFeedback = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonHelp = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup13 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonReSchedule = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupDebug = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonImportOldData = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRunTests = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDoStuff = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonClearLog = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonShowLog = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.ImageList16bit = New System.Windows.Forms.ImageList(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        Me.AdxContextMenuCopyToPublicTemplate = New AddinExpress.MSO.ADXContextMenu(Me.components)
        Me.AdxCommandBarButtonCopyTemplatetoPublicFolder = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.AdxRibbonContextMenuCopyTemplateToPublic = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
        Me.AdxRibbonMenuSeparator1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.AdxRibbonButtonCopyTemplateToPublicfolder = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonTabEditTemplate = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroup5 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonSaveTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDeleteTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup6 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonLabel1 = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonLabel2 = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonLabel3 = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonGroup7 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
        Me.AdxRibbonMenu1 = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.AdxRibbonGroup8 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonTemplateOptions = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonUseExistingTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup9 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonShowMeNewTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonTabAppointmentInspector = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroup10 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonChooseTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonLabel4 = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonLabel5 = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxOlFormsManager1 = New AddinExpress.OL.ADXOlFormsManager(Me.components)
        Me.AdxOlFormsSessionTimesPanel = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.AdxOlFormsCollectionItemTemplateListHeader = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.AdxOlFormsCollectionItemCalendarHeader = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.AdxOlFormsCollectionItemTermViewLeft = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.mailCheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.AdxRibbonMenuHelp = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.AdxRibbonContextMenu1 = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
        Me.AdxRibbonButtonContextReschedule = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonTabCalendar = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroup12 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonAbout2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup26 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonRegister2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup14 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonSetup2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonSendDataToColleage5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup19 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonNewAppointment2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup15 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonDailyView = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonWorkWeek = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonWeeklyView = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonMonthlyView = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonTimetable2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonByCategory2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup29 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonPrint5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonTemplateList2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonReschedule5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupMMC5c = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonMMCCreate5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDelete5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup31 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonOptions5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup30 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonHelp5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonFeedback5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDataFolder5c = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup16 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonShow = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonHide = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonTabExplorer5 = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroup24 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonAbout5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup21 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonRegister5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup22 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonSetup5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonSendData5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup23 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonCalendar5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup25 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonPrint5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupMMC5 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonMMCCreate5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonMMCDelete5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup28 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonOptions5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup27 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonHelp5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDataFolder5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonFeedback5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        '
        'AdxRibbonTabExplorer
        '
        Me.AdxRibbonTabExplorer.Caption = "Academic Calendar 4 "
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroup11)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroupSetup)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroup1)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroup2)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroup20)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroupExchange)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroup3)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroup4)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroup13)
        Me.AdxRibbonTabExplorer.Controls.Add(Me.AdxRibbonGroupDebug)
        Me.AdxRibbonTabExplorer.Id = "adxRibbonTab_cc95308283ee44d29c712a2e24e2ded6"
        Me.AdxRibbonTabExplorer.KeyTip = "AC"
        Me.AdxRibbonTabExplorer.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup11
        '
        Me.AdxRibbonGroup11.Caption = "ACal"
        Me.AdxRibbonGroup11.Controls.Add(Me.AdxRibbonButtonAbout)
        Me.AdxRibbonGroup11.Id = "adxRibbonGroup_0e6e145ccb6c4ae4a74564a0e97934d7"
        Me.AdxRibbonGroup11.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup11.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonAbout
        '
        Me.AdxRibbonButtonAbout.Caption = " About"
        Me.AdxRibbonButtonAbout.Id = "adxRibbonButton_42ccdd408f1446839664f58e72c8855d"
        Me.AdxRibbonButtonAbout.Image = 2
        Me.AdxRibbonButtonAbout.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonAbout.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonAbout.KeyTip = "A"
        Me.AdxRibbonButtonAbout.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonAbout.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'ImageList32bit
        '
        Me.ImageList32bit.ImageStream = CType(resources.GetObject("ImageList32bit.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList32bit.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList32bit.Images.SetKeyName(0, "AppointmentTemplate32.png")
        Me.ImageList32bit.Images.SetKeyName(1, "A32.png")
        Me.ImageList32bit.Images.SetKeyName(2, "A.ico")
        Me.ImageList32bit.Images.SetKeyName(3, "A32.png")
        Me.ImageList32bit.Images.SetKeyName(4, "List.png")
        '
        'AdxRibbonGroupSetup
        '
        Me.AdxRibbonGroupSetup.Caption = "Setup"
        Me.AdxRibbonGroupSetup.Controls.Add(Me.AdxRibbonButtonRegisterUser)
        Me.AdxRibbonGroupSetup.Controls.Add(Me.AdxRibbonButtonSetup)
        Me.AdxRibbonGroupSetup.Id = "adxRibbonGroup_4028d95ff9ce43768e576f97f7aed06c"
        Me.AdxRibbonGroupSetup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupSetup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonRegisterUser
        '
        Me.AdxRibbonButtonRegisterUser.Caption = "Register user"
        Me.AdxRibbonButtonRegisterUser.Id = "adxRibbonButton_5d2d037b2eae4c26adbf45566ae3d17a"
        Me.AdxRibbonButtonRegisterUser.ImageMso = "FileDocumentEncrypt"
        Me.AdxRibbonButtonRegisterUser.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRegisterUser.KeyTip = "R"
        Me.AdxRibbonButtonRegisterUser.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonRegisterUser.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonRegisterUser.SuperTip = "You are not yet registered to use Academic Calendar on this computer.  You can re" &
    "gister once you or your establishment have bought a subscription.  Click here to" &
    " register."
        '
        'AdxRibbonButtonSetup
        '
        Me.AdxRibbonButtonSetup.Caption = "Set up data"
        Me.AdxRibbonButtonSetup.Id = "adxRibbonButton_40c661125f434241b067523d0a5ab445"
        Me.AdxRibbonButtonSetup.ImageMso = "ControlsGallery"
        Me.AdxRibbonButtonSetup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSetup.KeyTip = "SU"
        Me.AdxRibbonButtonSetup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonSetup.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonSetup.SuperTip = "Setup term dates, session times and events and use them to create appointments in" &
    " Outlook."
        '
        'AdxRibbonGroup1
        '
        Me.AdxRibbonGroup1.Caption = "New"
        Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButtonNewAppointment)
        Me.AdxRibbonGroup1.Id = "adxRibbonGroup_fa741619fef84b7abd6a14f9000ea8dd"
        Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonNewAppointment
        '
        Me.AdxRibbonButtonNewAppointment.Caption = "New appointment"
        Me.AdxRibbonButtonNewAppointment.Id = "adxRibbonButton_b60301f776e34395b388ece79c11b37a"
        Me.AdxRibbonButtonNewAppointment.ImageMso = "NewAppointment"
        Me.AdxRibbonButtonNewAppointment.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonNewAppointment.KeyTip = "NA"
        Me.AdxRibbonButtonNewAppointment.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonNewAppointment.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonNewAppointment.SuperTip = "Create a new appointment using the names of the sessions your establishment uses." &
    ""
        '
        'AdxRibbonGroup2
        '
        Me.AdxRibbonGroup2.Caption = "Views"
        Me.AdxRibbonGroup2.Controls.Add(Me.AdxRibbonButtonCalendar)
        Me.AdxRibbonGroup2.Controls.Add(Me.AdxRibbonButtonByCategory)
        Me.AdxRibbonGroup2.Controls.Add(Me.AdxRibbonButtonTemplateList)
        Me.AdxRibbonGroup2.Id = "adxRibbonGroup_f1db84ad8aab4a539047fad9d13a8d2f"
        Me.AdxRibbonGroup2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonCalendar
        '
        Me.AdxRibbonButtonCalendar.Caption = "Calendar"
        Me.AdxRibbonButtonCalendar.Id = "adxRibbonButton_4a333ca7ecc647b592041778a61c82db"
        Me.AdxRibbonButtonCalendar.ImageMso = "MonthlyView"
        Me.AdxRibbonButtonCalendar.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonCalendar.KeyTip = "CV"
        Me.AdxRibbonButtonCalendar.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonCalendar.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonCalendar.ToggleButton = True
        '
        'AdxRibbonButtonByCategory
        '
        Me.AdxRibbonButtonByCategory.Caption = "by Category"
        Me.AdxRibbonButtonByCategory.Id = "adxRibbonButton_bc68051c7629458b8fde5625f11e2c8c"
        Me.AdxRibbonButtonByCategory.ImageMso = "CategorizeMenu"
        Me.AdxRibbonButtonByCategory.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonByCategory.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonByCategory.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonButtonTemplateList
        '
        Me.AdxRibbonButtonTemplateList.Caption = "Template list"
        Me.AdxRibbonButtonTemplateList.Id = "adxRibbonButton_e4ee1bf9ca5241bb910e38c193388069"
        Me.AdxRibbonButtonTemplateList.Image = 0
        Me.AdxRibbonButtonTemplateList.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonTemplateList.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonTemplateList.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonTemplateList.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup20
        '
        Me.AdxRibbonGroup20.Caption = "Print"
        Me.AdxRibbonGroup20.Controls.Add(Me.AdxRibbonButtonPrint)
        Me.AdxRibbonGroup20.Id = "adxRibbonGroup_c77a88a8c2264fb0ac633ab0941040a6"
        Me.AdxRibbonGroup20.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup20.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonPrint
        '
        Me.AdxRibbonButtonPrint.Id = "adxRibbonButton_8aa7d62747dd43d08dd382f95412ea3c"
        Me.AdxRibbonButtonPrint.ImageMso = "FilePrint"
        Me.AdxRibbonButtonPrint.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPrint.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonPrint.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroupExchange
        '
        Me.AdxRibbonGroupExchange.Caption = "Manage Many Calendars"
        Me.AdxRibbonGroupExchange.Controls.Add(Me.AdxRibbonButtonMMCCreateAppointments)
        Me.AdxRibbonGroupExchange.Controls.Add(Me.AdxRibbonButtonExchangeDeleteAppointments)
        Me.AdxRibbonGroupExchange.Id = "adxRibbonGroup_2cacefa152d74a71852731e22494b75c"
        Me.AdxRibbonGroupExchange.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupExchange.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonMMCCreateAppointments
        '
        Me.AdxRibbonButtonMMCCreateAppointments.Caption = "Create appointments"
        Me.AdxRibbonButtonMMCCreateAppointments.Id = "adxRibbonButton_d29158ed67764ef58824205ba1039e49"
        Me.AdxRibbonButtonMMCCreateAppointments.ImageMso = "AddDepartment"
        Me.AdxRibbonButtonMMCCreateAppointments.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonMMCCreateAppointments.KeyTip = "CA"
        Me.AdxRibbonButtonMMCCreateAppointments.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonExchangeDeleteAppointments
        '
        Me.AdxRibbonButtonExchangeDeleteAppointments.Caption = "Delete appointments"
        Me.AdxRibbonButtonExchangeDeleteAppointments.Id = "adxRibbonButton_9384fa349ed64431a7edd74750b36127"
        Me.AdxRibbonButtonExchangeDeleteAppointments.ImageMso = "Delete"
        Me.AdxRibbonButtonExchangeDeleteAppointments.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonExchangeDeleteAppointments.KeyTip = "DA"
        Me.AdxRibbonButtonExchangeDeleteAppointments.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup3
        '
        Me.AdxRibbonGroup3.Caption = "Utils"
        Me.AdxRibbonGroup3.Controls.Add(Me.AdxRibbonButtonOptions)
        Me.AdxRibbonGroup3.Controls.Add(Me.AdxRibbonButtonShowDataFolder)
        Me.AdxRibbonGroup3.Controls.Add(Me.AdxRibbonButtonSendDataToColleage)
        Me.AdxRibbonGroup3.Id = "adxRibbonGroup_79cad6809cea44a09641411ce6131aa3"
        Me.AdxRibbonGroup3.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup3.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonOptions
        '
        Me.AdxRibbonButtonOptions.Caption = "Options"
        Me.AdxRibbonButtonOptions.Id = "adxRibbonButton_2857e148623e473d8f7f4af13f2116fe"
        Me.AdxRibbonButtonOptions.ImageMso = "CurrentViewSettings"
        Me.AdxRibbonButtonOptions.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonOptions.KeyTip = "OP"
        Me.AdxRibbonButtonOptions.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonShowDataFolder
        '
        Me.AdxRibbonButtonShowDataFolder.Caption = "Open data folder"
        Me.AdxRibbonButtonShowDataFolder.Id = "adxRibbonButton_d8a1f03d3abb4f709d7d14290b853dd1"
        Me.AdxRibbonButtonShowDataFolder.ImageMso = "NewFolder"
        Me.AdxRibbonButtonShowDataFolder.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonShowDataFolder.KeyTip = "OD"
        Me.AdxRibbonButtonShowDataFolder.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonSendDataToColleage
        '
        Me.AdxRibbonButtonSendDataToColleage.Caption = "Send Data to Colleague"
        Me.AdxRibbonButtonSendDataToColleage.Id = "adxRibbonButton_07c30c8c59b241efb798f1837dab8a61"
        Me.AdxRibbonButtonSendDataToColleage.ImageMso = "ForwardAsAttachment"
        Me.AdxRibbonButtonSendDataToColleage.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSendDataToColleage.KeyTip = "SDC"
        Me.AdxRibbonButtonSendDataToColleage.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup4
        '
        Me.AdxRibbonGroup4.Caption = "Info"
        Me.AdxRibbonGroup4.Controls.Add(Me.AdxRibbonButtonSendFeedback)
        Me.AdxRibbonGroup4.Controls.Add(Me.AdxRibbonButtonHelp)
        Me.AdxRibbonGroup4.Id = "adxRibbonGroup_9c86cacf6a96460f8796a11afb3e9b01"
        Me.AdxRibbonGroup4.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup4.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonSendFeedback
        '
        Me.AdxRibbonButtonSendFeedback.Caption = "Send feedback"
        Me.AdxRibbonButtonSendFeedback.Id = "adxRibbonButton_a602b14bc353437caf4183610590866b"
        Me.AdxRibbonButtonSendFeedback.ImageMso = "NewMailMessage"
        Me.AdxRibbonButtonSendFeedback.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSendFeedback.KeyTip = "SFB"
        Me.AdxRibbonButtonSendFeedback.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonHelp
        '
        Me.AdxRibbonButtonHelp.Caption = "Help"
        Me.AdxRibbonButtonHelp.Id = "adxRibbonButton_cab3ca780f4e4cc5808e6e93afabb1c9"
        Me.AdxRibbonButtonHelp.ImageMso = "About"
        Me.AdxRibbonButtonHelp.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonHelp.KeyTip = "H"
        Me.AdxRibbonButtonHelp.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup13
        '
        Me.AdxRibbonGroup13.Caption = "Reschedule"
        Me.AdxRibbonGroup13.Controls.Add(Me.AdxRibbonButtonReSchedule)
        Me.AdxRibbonGroup13.Id = "adxRibbonGroup_c9cf00b93a5a497297b56ffc2ba00b31"
        Me.AdxRibbonGroup13.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup13.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonReSchedule
        '
        Me.AdxRibbonButtonReSchedule.Caption = "Reschedule"
        Me.AdxRibbonButtonReSchedule.Id = "adxRibbonButton_683825686fbf467183f2a19db795eda1"
        Me.AdxRibbonButtonReSchedule.ImageMso = "AddToMyCalendar"
        Me.AdxRibbonButtonReSchedule.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonReSchedule.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonReSchedule.ShowCaption = False
        Me.AdxRibbonButtonReSchedule.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroupDebug
        '
        Me.AdxRibbonGroupDebug.Caption = "Debug"
        Me.AdxRibbonGroupDebug.Controls.Add(Me.AdxRibbonButtonImportOldData)
        Me.AdxRibbonGroupDebug.Controls.Add(Me.AdxRibbonButtonRunTests)
        Me.AdxRibbonGroupDebug.Controls.Add(Me.AdxRibbonButtonDoStuff)
        Me.AdxRibbonGroupDebug.Controls.Add(Me.AdxRibbonButtonClearLog)
        Me.AdxRibbonGroupDebug.Controls.Add(Me.AdxRibbonButtonShowLog)
        Me.AdxRibbonGroupDebug.Id = "adxRibbonGroup_d54efd26717a44679f62aa4773ac4f96"
        Me.AdxRibbonGroupDebug.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupDebug.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonImportOldData
        '
        Me.AdxRibbonButtonImportOldData.Caption = "Import old data"
        Me.AdxRibbonButtonImportOldData.Id = "adxRibbonButton_1cdb20c8713342b6b617b62d709f3148"
        Me.AdxRibbonButtonImportOldData.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonImportOldData.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonRunTests
        '
        Me.AdxRibbonButtonRunTests.Caption = "Show"
        Me.AdxRibbonButtonRunTests.Id = "adxRibbonButton_f8b7c3c166154844958987e31bca643a"
        Me.AdxRibbonButtonRunTests.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRunTests.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonDoStuff
        '
        Me.AdxRibbonButtonDoStuff.Caption = "Hide"
        Me.AdxRibbonButtonDoStuff.Id = "adxRibbonButton_b0edfd7edc764948a7713c8199d54302"
        Me.AdxRibbonButtonDoStuff.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDoStuff.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonClearLog
        '
        Me.AdxRibbonButtonClearLog.Caption = "Clear Log"
        Me.AdxRibbonButtonClearLog.Id = "adxRibbonButton_699767374c1148feac6909a96dd3fe1d"
        Me.AdxRibbonButtonClearLog.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonClearLog.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonShowLog
        '
        Me.AdxRibbonButtonShowLog.Caption = "Show log"
        Me.AdxRibbonButtonShowLog.Id = "adxRibbonButton_68b541937ced4dbd9c86f824c288cda2"
        Me.AdxRibbonButtonShowLog.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonShowLog.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'ImageList16bit
        '
        Me.ImageList16bit.ImageStream = CType(resources.GetObject("ImageList16bit.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList16bit.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList16bit.Images.SetKeyName(0, "16-filmstrip.ico")
        Me.ImageList16bit.Images.SetKeyName(1, "AppointmentTemplate16.png")
        '
        'adxOutlookEvents
        '
        Me.adxOutlookEvents.HandleEvents = New AddinExpress.MSO.ADXOutlookAppEvents.HandledOutlookEvents(True, True)
        '
        'AdxContextMenuCopyToPublicTemplate
        '
        Me.AdxContextMenuCopyToPublicTemplate.CommandBarName = "Context Menu"
        CType(Me.AdxContextMenuCopyToPublicTemplate, AddinExpress.MSO.ADXCommandBar).CommandBarTag = "7663751e-c516-406e-b62d-b21d922a9cfd"
        CType(Me.AdxContextMenuCopyToPublicTemplate.Controls, AddinExpress.MSO.ADXBaseControlCollection).Add(Me.AdxCommandBarButtonCopyTemplatetoPublicFolder)
        Me.AdxContextMenuCopyToPublicTemplate.SupportedApp = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
        Me.AdxContextMenuCopyToPublicTemplate.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
        CType(Me.AdxContextMenuCopyToPublicTemplate, AddinExpress.MSO.ADXCommandBar).Temporary = True
        CType(Me.AdxContextMenuCopyToPublicTemplate, AddinExpress.MSO.ADXCommandBar).UpdateCounter = 20
        '
        'AdxCommandBarButtonCopyTemplatetoPublicFolder
        '
        CType(Me.AdxCommandBarButtonCopyTemplatetoPublicFolder, AddinExpress.MSO.ADXCommandBarControl).Caption = "Copy to public template folder"
        CType(Me.AdxCommandBarButtonCopyTemplatetoPublicFolder, AddinExpress.MSO.ADXCommandBarControl).ControlTag = "7df7fb50-3226-403e-9cf8-e9093d218e46"
        Me.AdxCommandBarButtonCopyTemplatetoPublicFolder.Image = 0
        Me.AdxCommandBarButtonCopyTemplatetoPublicFolder.ImageList = Me.ImageList32bit
        Me.AdxCommandBarButtonCopyTemplatetoPublicFolder.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxCommandBarButtonCopyTemplatetoPublicFolder.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        CType(Me.AdxCommandBarButtonCopyTemplatetoPublicFolder, AddinExpress.MSO.ADXCommandBarControl).Temporary = True
        CType(Me.AdxCommandBarButtonCopyTemplatetoPublicFolder, AddinExpress.MSO.ADXCommandBarControl).UpdateCounter = 5
        '
        'AdxRibbonContextMenuCopyTemplateToPublic
        '
        Me.AdxRibbonContextMenuCopyTemplateToPublic.Controls.Add(Me.AdxRibbonMenuSeparator1)
        Me.AdxRibbonContextMenuCopyTemplateToPublic.Controls.Add(Me.AdxRibbonButtonCopyTemplateToPublicfolder)
        Me.AdxRibbonContextMenuCopyTemplateToPublic.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonMenuSeparator1
        '
        Me.AdxRibbonMenuSeparator1.Caption = "AdxRibbonMenuSeparator1"
        Me.AdxRibbonMenuSeparator1.Id = "adxRibbonMenuSeparator_d60a1bbf87bf49b481733826a300d758"
        Me.AdxRibbonMenuSeparator1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonCopyTemplateToPublicfolder
        '
        Me.AdxRibbonButtonCopyTemplateToPublicfolder.Caption = "Copy template to Public Templates folder"
        Me.AdxRibbonButtonCopyTemplateToPublicfolder.Id = "adxRibbonButton_ed23e9d58379431a9917fa602a04f132"
        Me.AdxRibbonButtonCopyTemplateToPublicfolder.Image = 0
        Me.AdxRibbonButtonCopyTemplateToPublicfolder.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonCopyTemplateToPublicfolder.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonCopyTemplateToPublicfolder.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonTabEditTemplate
        '
        Me.AdxRibbonTabEditTemplate.Caption = "Create or edit ACal Template"
        Me.AdxRibbonTabEditTemplate.Controls.Add(Me.AdxRibbonGroup5)
        Me.AdxRibbonTabEditTemplate.Controls.Add(Me.AdxRibbonGroup6)
        Me.AdxRibbonTabEditTemplate.Controls.Add(Me.AdxRibbonGroup7)
        Me.AdxRibbonTabEditTemplate.Controls.Add(Me.AdxRibbonGroup8)
        Me.AdxRibbonTabEditTemplate.Controls.Add(Me.AdxRibbonGroup9)
        Me.AdxRibbonTabEditTemplate.Id = "adxRibbonTab_567b8fd033c64133b4613a92091277fc"
        Me.AdxRibbonTabEditTemplate.InsertBeforeIdMso = "TabAppointment"
        Me.AdxRibbonTabEditTemplate.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonGroup5
        '
        Me.AdxRibbonGroup5.Caption = "Action"
        Me.AdxRibbonGroup5.Controls.Add(Me.AdxRibbonButtonSaveTemplate)
        Me.AdxRibbonGroup5.Controls.Add(Me.AdxRibbonButtonDeleteTemplate)
        Me.AdxRibbonGroup5.Id = "adxRibbonGroup_f90d0ae7c4d04a6bab6a72a8ab67d2cc"
        Me.AdxRibbonGroup5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonButtonSaveTemplate
        '
        Me.AdxRibbonButtonSaveTemplate.Caption = "Save"
        Me.AdxRibbonButtonSaveTemplate.Id = "adxRibbonButton_b1a82d6b779d4f52ad652b48b8f3b74a"
        Me.AdxRibbonButtonSaveTemplate.IdMso = "SaveAndClose"
        Me.AdxRibbonButtonSaveTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSaveTemplate.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        Me.AdxRibbonButtonSaveTemplate.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonButtonDeleteTemplate
        '
        Me.AdxRibbonButtonDeleteTemplate.Caption = "Delete"
        Me.AdxRibbonButtonDeleteTemplate.Id = "adxRibbonButton_cd98c548d4354987a320e21b2dd45dce"
        Me.AdxRibbonButtonDeleteTemplate.IdMso = "Delete"
        Me.AdxRibbonButtonDeleteTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDeleteTemplate.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        Me.AdxRibbonButtonDeleteTemplate.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup6
        '
        Me.AdxRibbonGroup6.Caption = "Instructions"
        Me.AdxRibbonGroup6.Controls.Add(Me.AdxRibbonLabel1)
        Me.AdxRibbonGroup6.Controls.Add(Me.AdxRibbonLabel2)
        Me.AdxRibbonGroup6.Controls.Add(Me.AdxRibbonLabel3)
        Me.AdxRibbonGroup6.Id = "adxRibbonGroup_f1c591fb3d9d498bb593fa05ea3c287f"
        Me.AdxRibbonGroup6.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup6.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonLabel1
        '
        Me.AdxRibbonLabel1.Caption = "1. Enter name for template in the Subject box"
        Me.AdxRibbonLabel1.Id = "adxRibbonLabel_f6ea54235d204e1e9875202ca20b510c"
        Me.AdxRibbonLabel1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonLabel2
        '
        Me.AdxRibbonLabel2.Caption = "2. Enter the content for the template in the main notes box."
        Me.AdxRibbonLabel2.Id = "adxRibbonLabel_1010e4128e8d41319d0b0b60324fb1c2"
        Me.AdxRibbonLabel2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonLabel3
        '
        Me.AdxRibbonLabel3.Caption = "3. Select the categories to link to this template, then save."
        Me.AdxRibbonLabel3.Id = "adxRibbonLabel_e1955c116ea44b80a3281f52235a0757"
        Me.AdxRibbonLabel3.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonGroup7
        '
        Me.AdxRibbonGroup7.Caption = "Categories"
        Me.AdxRibbonGroup7.Controls.Add(Me.AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable)
        Me.AdxRibbonGroup7.Controls.Add(Me.AdxRibbonMenu1)
        Me.AdxRibbonGroup7.Id = "adxRibbonGroup_7b46848e5a30457383c5d508a7eba60f"
        Me.AdxRibbonGroup7.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup7.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable
        '
        Me.AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable.Caption = "My Timetable"
        Me.AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable.Id = "adxRibbonCheckBox_cbbac98b6c92414c8eee5b3a031473a3"
        Me.AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonMenu1
        '
        Me.AdxRibbonMenu1.Caption = "Other categories"
        Me.AdxRibbonMenu1.Id = "adxRibbonMenu_9558f3fdbdd842b8a9ea876bdd11475e"
        Me.AdxRibbonMenu1.IdMso = "CategorizeMenu"
        Me.AdxRibbonMenu1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonMenu1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonGroup8
        '
        Me.AdxRibbonGroup8.Caption = "Options"
        Me.AdxRibbonGroup8.Controls.Add(Me.AdxRibbonButtonTemplateOptions)
        Me.AdxRibbonGroup8.Controls.Add(Me.AdxRibbonButtonUseExistingTemplate)
        Me.AdxRibbonGroup8.Id = "adxRibbonGroup_8280cefa5a9e466b943320b18ca82ecb"
        Me.AdxRibbonGroup8.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup8.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonButtonTemplateOptions
        '
        Me.AdxRibbonButtonTemplateOptions.Caption = "Template options"
        Me.AdxRibbonButtonTemplateOptions.Id = "adxRibbonButton_738798bfd87947ee9f3fefbafcfabe40"
        Me.AdxRibbonButtonTemplateOptions.ImageMso = "ComAddInsDialog"
        Me.AdxRibbonButtonTemplateOptions.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonTemplateOptions.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        Me.AdxRibbonButtonTemplateOptions.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonButtonUseExistingTemplate
        '
        Me.AdxRibbonButtonUseExistingTemplate.Caption = "Insert existing template"
        Me.AdxRibbonButtonUseExistingTemplate.Id = "adxRibbonButton_cf0638771309454d96f19b2eda47f871"
        Me.AdxRibbonButtonUseExistingTemplate.Image = 0
        Me.AdxRibbonButtonUseExistingTemplate.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonUseExistingTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonUseExistingTemplate.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        Me.AdxRibbonButtonUseExistingTemplate.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup9
        '
        Me.AdxRibbonGroup9.Caption = "Help"
        Me.AdxRibbonGroup9.Controls.Add(Me.AdxRibbonButtonShowMeNewTemplate)
        Me.AdxRibbonGroup9.Id = "adxRibbonGroup_66ac35964b55468aba089e650028d9a6"
        Me.AdxRibbonGroup9.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup9.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonButtonShowMeNewTemplate
        '
        Me.AdxRibbonButtonShowMeNewTemplate.Id = "adxRibbonButton_e15090439ae34045ab9c8009e97bb31e"
        Me.AdxRibbonButtonShowMeNewTemplate.Image = 0
        Me.AdxRibbonButtonShowMeNewTemplate.ImageList = Me.ImageList16bit
        Me.AdxRibbonButtonShowMeNewTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonShowMeNewTemplate.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        Me.AdxRibbonButtonShowMeNewTemplate.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonTabAppointmentInspector
        '
        Me.AdxRibbonTabAppointmentInspector.Caption = "ACal Templates"
        Me.AdxRibbonTabAppointmentInspector.Controls.Add(Me.AdxRibbonGroup10)
        Me.AdxRibbonTabAppointmentInspector.Id = "adxRibbonTab_b463a2e331164915a0ab260f729e915e"
        Me.AdxRibbonTabAppointmentInspector.InsertAfterIdMso = "TabAppointment"
        Me.AdxRibbonTabAppointmentInspector.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonGroup10
        '
        Me.AdxRibbonGroup10.Caption = "Templates"
        Me.AdxRibbonGroup10.Controls.Add(Me.AdxRibbonButtonChooseTemplate)
        Me.AdxRibbonGroup10.Controls.Add(Me.AdxRibbonLabel4)
        Me.AdxRibbonGroup10.Controls.Add(Me.AdxRibbonLabel5)
        Me.AdxRibbonGroup10.Id = "adxRibbonGroup_cc5d9fa909f244d9b5f4934d35090e3e"
        Me.AdxRibbonGroup10.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup10.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonButtonChooseTemplate
        '
        Me.AdxRibbonButtonChooseTemplate.Caption = "Select template"
        Me.AdxRibbonButtonChooseTemplate.Id = "adxRibbonButton_e33f0412b3a84795ac6dfd752907082c"
        Me.AdxRibbonButtonChooseTemplate.Image = 0
        Me.AdxRibbonButtonChooseTemplate.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonChooseTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonChooseTemplate.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        Me.AdxRibbonButtonChooseTemplate.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonLabel4
        '
        Me.AdxRibbonLabel4.Caption = "Click the button to see a list of the templates available"
        Me.AdxRibbonLabel4.Id = "adxRibbonLabel_84367e0d17cc4fb181273157ec986378"
        Me.AdxRibbonLabel4.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxRibbonLabel5
        '
        Me.AdxRibbonLabel5.Caption = "which you can choose to insert or replace the body text of this appointment."
        Me.AdxRibbonLabel5.Id = "adxRibbonLabel_ed4d9d7288bf468dba799cfec1039bee"
        Me.AdxRibbonLabel5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'AdxOlFormsManager1
        '
        Me.AdxOlFormsManager1.Items.Add(Me.AdxOlFormsSessionTimesPanel)
        Me.AdxOlFormsManager1.Items.Add(Me.AdxOlFormsCollectionItemTemplateListHeader)
        Me.AdxOlFormsManager1.Items.Add(Me.AdxOlFormsCollectionItemCalendarHeader)
        Me.AdxOlFormsManager1.Items.Add(Me.AdxOlFormsCollectionItemTermViewLeft)
        Me.AdxOlFormsManager1.SetOwner(Me)
        '
        'AdxOlFormsSessionTimesPanel
        '
        Me.AdxOlFormsSessionTimesPanel.FormClassName = "ACal4.ADXOlForm1"
        Me.AdxOlFormsSessionTimesPanel.InspectorItemTypes = AddinExpress.OL.ADXOlInspectorItemTypes.olAppointment
        Me.AdxOlFormsSessionTimesPanel.InspectorLayout = CType(4, AddinExpress.OL.ADXOlInspectorLayout)
        Me.AdxOlFormsSessionTimesPanel.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        '
        'AdxOlFormsCollectionItemTemplateListHeader
        '
        Me.AdxOlFormsCollectionItemTemplateListHeader.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olAppointmentItem
        Me.AdxOlFormsCollectionItemTemplateListHeader.ExplorerLayout = CType(201, AddinExpress.OL.ADXOlExplorerLayout)
        Me.AdxOlFormsCollectionItemTemplateListHeader.ExplorerMessageClass = "IPM.Appointment.Template"
        Me.AdxOlFormsCollectionItemTemplateListHeader.FolderName = "AcademicCalendarTemplates"
        Me.AdxOlFormsCollectionItemTemplateListHeader.FormClassName = "ACal4.ADXOlFormTemplateListViewHeader"
        '
        'AdxOlFormsCollectionItemCalendarHeader
        '
        Me.AdxOlFormsCollectionItemCalendarHeader.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.AdxOlFormsCollectionItemCalendarHeader.Enabled = False
        Me.AdxOlFormsCollectionItemCalendarHeader.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olAppointmentItem
        Me.AdxOlFormsCollectionItemCalendarHeader.ExplorerLayout = CType(201, AddinExpress.OL.ADXOlExplorerLayout)
        Me.AdxOlFormsCollectionItemCalendarHeader.FormClassName = "ACal4.ADXOlFormCalendarHeader"
        Me.AdxOlFormsCollectionItemCalendarHeader.UseOfficeThemeForBackground = False
        '
        'AdxOlFormsCollectionItemTermViewLeft
        '
        Me.AdxOlFormsCollectionItemTermViewLeft.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.AdxOlFormsCollectionItemTermViewLeft.DefaultRegionState = CType(2, AddinExpress.OL.ADXRegionState)
        Me.AdxOlFormsCollectionItemTermViewLeft.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olAppointmentItem
        Me.AdxOlFormsCollectionItemTermViewLeft.ExplorerLayout = CType(8, AddinExpress.OL.ADXOlExplorerLayout)
        Me.AdxOlFormsCollectionItemTermViewLeft.FormClassName = "ACal4.ADXOlFormCalendarLeft"
        Me.AdxOlFormsCollectionItemTermViewLeft.UseOfficeThemeForBackground = False
        '
        'mailCheckTimer
        '
        Me.mailCheckTimer.Enabled = True
        Me.mailCheckTimer.Interval = 1000
        '
        'AdxRibbonMenuHelp
        '
        Me.AdxRibbonMenuHelp.Caption = "Help"
        Me.AdxRibbonMenuHelp.Id = "adxRibbonMenu_9dc531623b4d49babc3de0699526616c"
        Me.AdxRibbonMenuHelp.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonMenuHelp.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonContextMenu1
        '
        Me.AdxRibbonContextMenu1.ContextMenuNames.AddRange(New String() {"Outlook.Explorer.ContextMenuCalendarItem"})
        Me.AdxRibbonContextMenu1.Controls.Add(Me.AdxRibbonButtonContextReschedule)
        Me.AdxRibbonContextMenu1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonContextReschedule
        '
        Me.AdxRibbonButtonContextReschedule.Caption = "ACal: Reschedule"
        Me.AdxRibbonButtonContextReschedule.Id = "adxRibbonButton_a6dbc338dbc148dc8d5dc8eb5fd0acfa"
        Me.AdxRibbonButtonContextReschedule.Image = 2
        Me.AdxRibbonButtonContextReschedule.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonContextReschedule.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonContextReschedule.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonTabCalendar
        '
        Me.AdxRibbonTabCalendar.Caption = "5c Academic Calendar"
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup12)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup26)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup14)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup19)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup15)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup29)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroupMMC5c)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup31)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup30)
        Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroup16)
        Me.AdxRibbonTabCalendar.Id = "adxRibbonTab_2706de7873a0455293d07dfc20039e10"
        Me.AdxRibbonTabCalendar.InsertBeforeIdMso = "TabCalendarTableView"
        Me.AdxRibbonTabCalendar.KeyTip = "AC"
        Me.AdxRibbonTabCalendar.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup12
        '
        Me.AdxRibbonGroup12.Caption = "About"
        Me.AdxRibbonGroup12.Controls.Add(Me.AdxRibbonButtonAbout2)
        Me.AdxRibbonGroup12.Id = "adxRibbonGroup_edfd8dc592fb4d2d8ec238137b7622e9"
        Me.AdxRibbonGroup12.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup12.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonAbout2
        '
        Me.AdxRibbonButtonAbout2.Caption = "ACal5"
        Me.AdxRibbonButtonAbout2.Id = "adxRibbonButton_44906ae1dd5341058d0f2f9fd37aa7e2"
        Me.AdxRibbonButtonAbout2.Image = 2
        Me.AdxRibbonButtonAbout2.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonAbout2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonAbout2.KeyTip = "A"
        Me.AdxRibbonButtonAbout2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonAbout2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup26
        '
        Me.AdxRibbonGroup26.Caption = "Licence"
        Me.AdxRibbonGroup26.Controls.Add(Me.AdxRibbonButtonRegister2)
        Me.AdxRibbonGroup26.Id = "adxRibbonGroup_dd12a309f8674cdbbeba9e054612e095"
        Me.AdxRibbonGroup26.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup26.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonRegister2
        '
        Me.AdxRibbonButtonRegister2.Caption = "Register"
        Me.AdxRibbonButtonRegister2.Id = "adxRibbonButton_bfa2e0197c63416a9a5b07e47767eaab"
        Me.AdxRibbonButtonRegister2.ImageMso = "FileDocumentEncrypt"
        Me.AdxRibbonButtonRegister2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRegister2.KeyTip = "R"
        Me.AdxRibbonButtonRegister2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonRegister2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup14
        '
        Me.AdxRibbonGroup14.Caption = "Dates and times"
        Me.AdxRibbonGroup14.Controls.Add(Me.AdxRibbonButtonSetup2)
        Me.AdxRibbonGroup14.Controls.Add(Me.AdxRibbonButtonSendDataToColleage5c)
        Me.AdxRibbonGroup14.Id = "adxRibbonGroup_d39fea89510c49708f86e17d2c7cd947"
        Me.AdxRibbonGroup14.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup14.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonSetup2
        '
        Me.AdxRibbonButtonSetup2.Caption = "Set up dates and times"
        Me.AdxRibbonButtonSetup2.Id = "adxRibbonButton_d3bcfdd60ca145a39159331c4a90ada3"
        Me.AdxRibbonButtonSetup2.ImageMso = "ControlsGallery"
        Me.AdxRibbonButtonSetup2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSetup2.KeyTip = "SU"
        Me.AdxRibbonButtonSetup2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonSetup2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonButtonSendDataToColleage5c
        '
        Me.AdxRibbonButtonSendDataToColleage5c.Caption = "Send data to a colleague"
        Me.AdxRibbonButtonSendDataToColleage5c.Id = "adxRibbonButton_eced1ca893d84afc8eb3ab647dd74924"
        Me.AdxRibbonButtonSendDataToColleage5c.ImageMso = "ForwardAsAttachment"
        Me.AdxRibbonButtonSendDataToColleage5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSendDataToColleage5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonSendDataToColleage5c.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup19
        '
        Me.AdxRibbonGroup19.Caption = "New"
        Me.AdxRibbonGroup19.Controls.Add(Me.AdxRibbonButtonNewAppointment2)
        Me.AdxRibbonGroup19.Id = "adxRibbonGroup_1f5b4f1bd7ee42d99183e5dc2a0af621"
        Me.AdxRibbonGroup19.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup19.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonNewAppointment2
        '
        Me.AdxRibbonButtonNewAppointment2.Caption = "New Appointment"
        Me.AdxRibbonButtonNewAppointment2.Id = "adxRibbonButton_0d6487c6717e42d6b88c994a6ee4fd82"
        Me.AdxRibbonButtonNewAppointment2.ImageMso = "NewAppointment"
        Me.AdxRibbonButtonNewAppointment2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonNewAppointment2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonNewAppointment2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup15
        '
        Me.AdxRibbonGroup15.Caption = "Calendar Views"
        Me.AdxRibbonGroup15.Controls.Add(Me.AdxRibbonButtonDailyView)
        Me.AdxRibbonGroup15.Controls.Add(Me.AdxRibbonButtonWorkWeek)
        Me.AdxRibbonGroup15.Controls.Add(Me.AdxRibbonButtonWeeklyView)
        Me.AdxRibbonGroup15.Controls.Add(Me.AdxRibbonButtonMonthlyView)
        Me.AdxRibbonGroup15.Controls.Add(Me.AdxRibbonButtonTimetable2)
        Me.AdxRibbonGroup15.Controls.Add(Me.AdxRibbonButtonByCategory2)
        Me.AdxRibbonGroup15.Id = "adxRibbonGroup_bebedee1b1c841f6950c57ff683d2044"
        Me.AdxRibbonGroup15.ImageMso = "MonthlyView"
        Me.AdxRibbonGroup15.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup15.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonDailyView
        '
        Me.AdxRibbonButtonDailyView.Caption = "Day"
        Me.AdxRibbonButtonDailyView.Id = "adxRibbonButton_4b4e9ca4d080413aa3fce6c0606f1faf"
        Me.AdxRibbonButtonDailyView.ImageMso = "DailyView"
        Me.AdxRibbonButtonDailyView.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDailyView.KeyTip = "DV"
        Me.AdxRibbonButtonDailyView.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonDailyView.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonDailyView.ToggleButton = True
        '
        'AdxRibbonButtonWorkWeek
        '
        Me.AdxRibbonButtonWorkWeek.Caption = "Work Week"
        Me.AdxRibbonButtonWorkWeek.Id = "adxRibbonButton_8a741e376c034637b302e3c38d4e1ec4"
        Me.AdxRibbonButtonWorkWeek.ImageMso = "WorkWeek"
        Me.AdxRibbonButtonWorkWeek.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonWorkWeek.KeyTip = "WW"
        Me.AdxRibbonButtonWorkWeek.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonWorkWeek.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonWorkWeek.ToggleButton = True
        '
        'AdxRibbonButtonWeeklyView
        '
        Me.AdxRibbonButtonWeeklyView.Caption = "Week"
        Me.AdxRibbonButtonWeeklyView.Id = "adxRibbonButton_c4f9a670b6ee4582834975e36d01c8ff"
        Me.AdxRibbonButtonWeeklyView.ImageMso = "WeeklyView"
        Me.AdxRibbonButtonWeeklyView.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonWeeklyView.KeyTip = "WV"
        Me.AdxRibbonButtonWeeklyView.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonWeeklyView.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonWeeklyView.ToggleButton = True
        '
        'AdxRibbonButtonMonthlyView
        '
        Me.AdxRibbonButtonMonthlyView.Caption = "Month"
        Me.AdxRibbonButtonMonthlyView.Id = "adxRibbonButton_4da219315cda4b1cabdddffa65089b7f"
        Me.AdxRibbonButtonMonthlyView.ImageMso = "MonthlyView"
        Me.AdxRibbonButtonMonthlyView.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonMonthlyView.KeyTip = "MV"
        Me.AdxRibbonButtonMonthlyView.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonMonthlyView.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonMonthlyView.ToggleButton = True
        '
        'AdxRibbonButtonTimetable2
        '
        Me.AdxRibbonButtonTimetable2.Caption = "Timetable"
        Me.AdxRibbonButtonTimetable2.Id = "adxRibbonButton_35c34d2877c840cc81b646f68827fc7e"
        Me.AdxRibbonButtonTimetable2.ImageMso = "CalendarHorizontal"
        Me.AdxRibbonButtonTimetable2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonTimetable2.KeyTip = "TT"
        Me.AdxRibbonButtonTimetable2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonTimetable2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonTimetable2.ToggleButton = True
        '
        'AdxRibbonButtonByCategory2
        '
        Me.AdxRibbonButtonByCategory2.Caption = "By category"
        Me.AdxRibbonButtonByCategory2.Id = "adxRibbonButton_f9f6a2efc43a45efbfa357faa0067a91"
        Me.AdxRibbonButtonByCategory2.ImageMso = "CategorizeMenu"
        Me.AdxRibbonButtonByCategory2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonByCategory2.KeyTip = "BC"
        Me.AdxRibbonButtonByCategory2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonByCategory2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonByCategory2.ToggleButton = True
        '
        'AdxRibbonGroup29
        '
        Me.AdxRibbonGroup29.Caption = "Tools"
        Me.AdxRibbonGroup29.Controls.Add(Me.AdxRibbonButtonPrint5c)
        Me.AdxRibbonGroup29.Controls.Add(Me.AdxRibbonButtonTemplateList2)
        Me.AdxRibbonGroup29.Controls.Add(Me.AdxRibbonButtonReschedule5c)
        Me.AdxRibbonGroup29.Id = "adxRibbonGroup_95eb347f43cb4bd6b276b7408dfca805"
        Me.AdxRibbonGroup29.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup29.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonPrint5c
        '
        Me.AdxRibbonButtonPrint5c.Caption = "Print"
        Me.AdxRibbonButtonPrint5c.Id = "adxRibbonButton_4bad97d44e79422cb66d99a5f231d14d"
        Me.AdxRibbonButtonPrint5c.ImageMso = "FilePrint"
        Me.AdxRibbonButtonPrint5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPrint5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonPrint5c.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonButtonTemplateList2
        '
        Me.AdxRibbonButtonTemplateList2.Caption = "Template list"
        Me.AdxRibbonButtonTemplateList2.Id = "adxRibbonButton_7ba6f38ea66140818333386b3134718a"
        Me.AdxRibbonButtonTemplateList2.Image = 0
        Me.AdxRibbonButtonTemplateList2.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonTemplateList2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonTemplateList2.KeyTip = "TL"
        Me.AdxRibbonButtonTemplateList2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonTemplateList2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.AdxRibbonButtonTemplateList2.ToggleButton = True
        '
        'AdxRibbonButtonReschedule5c
        '
        Me.AdxRibbonButtonReschedule5c.Caption = "Reschedule"
        Me.AdxRibbonButtonReschedule5c.Id = "adxRibbonButton_ba6d12654c9c4d6f8c05cd59be1f14e5"
        Me.AdxRibbonButtonReschedule5c.ImageMso = "AddToMyCalendar"
        Me.AdxRibbonButtonReschedule5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonReschedule5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonReschedule5c.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroupMMC5c
        '
        Me.AdxRibbonGroupMMC5c.Caption = "Manage Many Calendars"
        Me.AdxRibbonGroupMMC5c.Controls.Add(Me.AdxRibbonButtonMMCCreate5c)
        Me.AdxRibbonGroupMMC5c.Controls.Add(Me.AdxRibbonButtonDelete5c)
        Me.AdxRibbonGroupMMC5c.Id = "adxRibbonGroup_d61559171c004d679b685564172bf80f"
        Me.AdxRibbonGroupMMC5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupMMC5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonMMCCreate5c
        '
        Me.AdxRibbonButtonMMCCreate5c.Caption = "Create or update appointments"
        Me.AdxRibbonButtonMMCCreate5c.Id = "adxRibbonButton_6e6f606aadad42dd8aabb234781c049e"
        Me.AdxRibbonButtonMMCCreate5c.ImageMso = "AddDepartment"
        Me.AdxRibbonButtonMMCCreate5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonMMCCreate5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonDelete5c
        '
        Me.AdxRibbonButtonDelete5c.Caption = "Delete appointments"
        Me.AdxRibbonButtonDelete5c.Id = "adxRibbonButton_bc800f076a3a4497bd5e43279fb4167f"
        Me.AdxRibbonButtonDelete5c.ImageMso = "Delete"
        Me.AdxRibbonButtonDelete5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDelete5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup31
        '
        Me.AdxRibbonGroup31.Caption = "Options"
        Me.AdxRibbonGroup31.Controls.Add(Me.AdxRibbonButtonOptions5c)
        Me.AdxRibbonGroup31.Id = "adxRibbonGroup_35625f1079904924a87b14ab698594ca"
        Me.AdxRibbonGroup31.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup31.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonOptions5c
        '
        Me.AdxRibbonButtonOptions5c.Caption = "Options"
        Me.AdxRibbonButtonOptions5c.Id = "adxRibbonButton_22608bbe2f534d599638fc7c32f87777"
        Me.AdxRibbonButtonOptions5c.ImageMso = "CurrentViewSettings"
        Me.AdxRibbonButtonOptions5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonOptions5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonOptions5c.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup30
        '
        Me.AdxRibbonGroup30.Caption = "Help and utils"
        Me.AdxRibbonGroup30.Controls.Add(Me.AdxRibbonButtonHelp5c)
        Me.AdxRibbonGroup30.Controls.Add(Me.AdxRibbonButtonFeedback5c)
        Me.AdxRibbonGroup30.Controls.Add(Me.AdxRibbonButtonDataFolder5c)
        Me.AdxRibbonGroup30.Id = "adxRibbonGroup_adcc372c0a9f4fd6aecaab1b6f2c214d"
        Me.AdxRibbonGroup30.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup30.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonHelp5c
        '
        Me.AdxRibbonButtonHelp5c.Caption = "Help"
        Me.AdxRibbonButtonHelp5c.Id = "adxRibbonButton_d94d741e8a9c41958071edd99dd91f6d"
        Me.AdxRibbonButtonHelp5c.ImageMso = "About"
        Me.AdxRibbonButtonHelp5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonHelp5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonHelp5c.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonButtonFeedback5c
        '
        Me.AdxRibbonButtonFeedback5c.Caption = "Send feedback"
        Me.AdxRibbonButtonFeedback5c.Id = "adxRibbonButton_82ca46a8eca7416aa2bdafc441df3f2f"
        Me.AdxRibbonButtonFeedback5c.ImageMso = "NewMailMessage"
        Me.AdxRibbonButtonFeedback5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonFeedback5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonDataFolder5c
        '
        Me.AdxRibbonButtonDataFolder5c.Caption = "Open data folder"
        Me.AdxRibbonButtonDataFolder5c.Id = "adxRibbonButton_cf6b7dbb21ce47caaec020fbb4d77d78"
        Me.AdxRibbonButtonDataFolder5c.ImageMso = "NewFolder"
        Me.AdxRibbonButtonDataFolder5c.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDataFolder5c.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup16
        '
        Me.AdxRibbonGroup16.Caption = "Debug"
        Me.AdxRibbonGroup16.Controls.Add(Me.AdxRibbonButtonShow)
        Me.AdxRibbonGroup16.Controls.Add(Me.AdxRibbonButtonHide)
        Me.AdxRibbonGroup16.Id = "adxRibbonGroup_80f00d8a867f4f0bb3f76c8414cf508f"
        Me.AdxRibbonGroup16.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup16.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonShow
        '
        Me.AdxRibbonButtonShow.Caption = "Show"
        Me.AdxRibbonButtonShow.Id = "adxRibbonButton_ac0a3a2d3e2644a7b0bd2e6669c1a7b0"
        Me.AdxRibbonButtonShow.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonShow.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonHide
        '
        Me.AdxRibbonButtonHide.Caption = "Hide"
        Me.AdxRibbonButtonHide.Id = "adxRibbonButton_09aa525ddc75405aa3d64e512cb1e6bd"
        Me.AdxRibbonButtonHide.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonHide.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonTabExplorer5
        '
        Me.AdxRibbonTabExplorer5.Caption = "Academic Calendar 5"
        Me.AdxRibbonTabExplorer5.Controls.Add(Me.AdxRibbonGroup24)
        Me.AdxRibbonTabExplorer5.Controls.Add(Me.AdxRibbonGroup21)
        Me.AdxRibbonTabExplorer5.Controls.Add(Me.AdxRibbonGroup22)
        Me.AdxRibbonTabExplorer5.Controls.Add(Me.AdxRibbonGroup23)
        Me.AdxRibbonTabExplorer5.Controls.Add(Me.AdxRibbonGroup25)
        Me.AdxRibbonTabExplorer5.Controls.Add(Me.AdxRibbonGroupMMC5)
        Me.AdxRibbonTabExplorer5.Controls.Add(Me.AdxRibbonGroup28)
        Me.AdxRibbonTabExplorer5.Controls.Add(Me.AdxRibbonGroup27)
        Me.AdxRibbonTabExplorer5.Id = "adxRibbonTab_81ae7e4ac3c244a7808fb1a280aa74db"
        Me.AdxRibbonTabExplorer5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup24
        '
        Me.AdxRibbonGroup24.Caption = "ACal 5"
        Me.AdxRibbonGroup24.Controls.Add(Me.AdxRibbonButtonAbout5)
        Me.AdxRibbonGroup24.Id = "adxRibbonGroup_bf1a6e28bf5e43028661a970424e98cd"
        Me.AdxRibbonGroup24.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup24.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonAbout5
        '
        Me.AdxRibbonButtonAbout5.Caption = "About"
        Me.AdxRibbonButtonAbout5.Id = "adxRibbonButton_d7e0ca80ddad4b7f95c510b94f48433d"
        Me.AdxRibbonButtonAbout5.Image = 2
        Me.AdxRibbonButtonAbout5.ImageList = Me.ImageList32bit
        Me.AdxRibbonButtonAbout5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonAbout5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonAbout5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup21
        '
        Me.AdxRibbonGroup21.Caption = "Licence"
        Me.AdxRibbonGroup21.Controls.Add(Me.AdxRibbonButtonRegister5)
        Me.AdxRibbonGroup21.Id = "adxRibbonGroup_3d5c22ede386402282cf066be2de50d4"
        Me.AdxRibbonGroup21.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup21.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonRegister5
        '
        Me.AdxRibbonButtonRegister5.Caption = "Register"
        Me.AdxRibbonButtonRegister5.Id = "adxRibbonButton_36652b76ed0f461e828cf924472f7a61"
        Me.AdxRibbonButtonRegister5.IdMso = "FileDocumentEncrypt"
        Me.AdxRibbonButtonRegister5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRegister5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonRegister5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup22
        '
        Me.AdxRibbonGroup22.Caption = "Dates and times data"
        Me.AdxRibbonGroup22.Controls.Add(Me.AdxRibbonButtonSetup5)
        Me.AdxRibbonGroup22.Controls.Add(Me.AdxRibbonButtonSendData5)
        Me.AdxRibbonGroup22.Id = "adxRibbonGroup_f078a3803d174dd4bf8f55f2de6407b5"
        Me.AdxRibbonGroup22.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup22.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonSetup5
        '
        Me.AdxRibbonButtonSetup5.Caption = "Set up dates and times"
        Me.AdxRibbonButtonSetup5.Id = "adxRibbonButton_5546890791504465be66f4968f382ee9"
        Me.AdxRibbonButtonSetup5.ImageMso = "ControlsGallery"
        Me.AdxRibbonButtonSetup5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSetup5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonSetup5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonButtonSendData5
        '
        Me.AdxRibbonButtonSendData5.Caption = "Send data to a colleague"
        Me.AdxRibbonButtonSendData5.Id = "adxRibbonButton_f788ec192c144e97b3ba4e6ff528b136"
        Me.AdxRibbonButtonSendData5.ImageMso = "ForwardAsAttachment"
        Me.AdxRibbonButtonSendData5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSendData5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonSendData5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup23
        '
        Me.AdxRibbonGroup23.Caption = "View"
        Me.AdxRibbonGroup23.Controls.Add(Me.AdxRibbonButtonCalendar5)
        Me.AdxRibbonGroup23.Id = "adxRibbonGroup_c5644c73dfce4cb2acd97907b4319e24"
        Me.AdxRibbonGroup23.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup23.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonCalendar5
        '
        Me.AdxRibbonButtonCalendar5.Caption = "Go to Calendar"
        Me.AdxRibbonButtonCalendar5.Id = "adxRibbonButton_b705f14504754523bbcb6c9d78d820be"
        Me.AdxRibbonButtonCalendar5.ImageMso = "MonthlyView"
        Me.AdxRibbonButtonCalendar5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonCalendar5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonCalendar5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup25
        '
        Me.AdxRibbonGroup25.Caption = "Tools"
        Me.AdxRibbonGroup25.Controls.Add(Me.AdxRibbonButtonPrint5)
        Me.AdxRibbonGroup25.Id = "adxRibbonGroup_003c7b14113345238c15dec383e89f61"
        Me.AdxRibbonGroup25.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup25.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonPrint5
        '
        Me.AdxRibbonButtonPrint5.Caption = "Print"
        Me.AdxRibbonButtonPrint5.Id = "adxRibbonButton_08fa77847c6b4741aac795fadb60cf47"
        Me.AdxRibbonButtonPrint5.ImageMso = "FilePrint"
        Me.AdxRibbonButtonPrint5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPrint5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonPrint5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroupMMC5
        '
        Me.AdxRibbonGroupMMC5.Caption = "MMC"
        Me.AdxRibbonGroupMMC5.Controls.Add(Me.AdxRibbonButtonMMCCreate5)
        Me.AdxRibbonGroupMMC5.Controls.Add(Me.AdxRibbonButtonMMCDelete5)
        Me.AdxRibbonGroupMMC5.Id = "adxRibbonGroup_fd7c2035636b4196a2c481cee5566696"
        Me.AdxRibbonGroupMMC5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupMMC5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonMMCCreate5
        '
        Me.AdxRibbonButtonMMCCreate5.Caption = "Create or update appointments"
        Me.AdxRibbonButtonMMCCreate5.Id = "adxRibbonButton_c207daa31b7d460c9d598b2d67cf39f5"
        Me.AdxRibbonButtonMMCCreate5.ImageMso = "AddDepartment"
        Me.AdxRibbonButtonMMCCreate5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonMMCCreate5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonMMCDelete5
        '
        Me.AdxRibbonButtonMMCDelete5.Caption = "Delete appointments"
        Me.AdxRibbonButtonMMCDelete5.Id = "adxRibbonButton_3ee51e4c767d4428952a25ef627c0086"
        Me.AdxRibbonButtonMMCDelete5.ImageMso = "Delete"
        Me.AdxRibbonButtonMMCDelete5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonMMCDelete5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonGroup28
        '
        Me.AdxRibbonGroup28.Caption = "Options"
        Me.AdxRibbonGroup28.Controls.Add(Me.AdxRibbonButtonOptions5)
        Me.AdxRibbonGroup28.Id = "adxRibbonGroup_3a8ef482dca54769b44a11d5ad2ea064"
        Me.AdxRibbonGroup28.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup28.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonOptions5
        '
        Me.AdxRibbonButtonOptions5.Caption = "Options"
        Me.AdxRibbonButtonOptions5.Id = "adxRibbonButton_f13363c1845c419eb9a89108084f8914"
        Me.AdxRibbonButtonOptions5.ImageMso = "CurrentViewSettings"
        Me.AdxRibbonButtonOptions5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonOptions5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonOptions5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonGroup27
        '
        Me.AdxRibbonGroup27.Caption = "Help"
        Me.AdxRibbonGroup27.Controls.Add(Me.AdxRibbonButtonHelp5)
        Me.AdxRibbonGroup27.Controls.Add(Me.AdxRibbonButtonDataFolder5)
        Me.AdxRibbonGroup27.Controls.Add(Me.AdxRibbonButtonFeedback5)
        Me.AdxRibbonGroup27.Id = "adxRibbonGroup_0a57ba8ea34a4e52ae2b413b8666fb79"
        Me.AdxRibbonGroup27.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup27.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonHelp5
        '
        Me.AdxRibbonButtonHelp5.Caption = "Help"
        Me.AdxRibbonButtonHelp5.Id = "adxRibbonButton_189f1fffd52e4fa99a680751778685cd"
        Me.AdxRibbonButtonHelp5.ImageMso = "About"
        Me.AdxRibbonButtonHelp5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonHelp5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxRibbonButtonHelp5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonButtonDataFolder5
        '
        Me.AdxRibbonButtonDataFolder5.Caption = "Open data folder"
        Me.AdxRibbonButtonDataFolder5.Id = "adxRibbonButton_a4474e63a4074761b5eae33dc6d96be3"
        Me.AdxRibbonButtonDataFolder5.ImageMso = "NewFolder"
        Me.AdxRibbonButtonDataFolder5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDataFolder5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonButtonFeedback5
        '
        Me.AdxRibbonButtonFeedback5.Caption = "Send feedback"
        Me.AdxRibbonButtonFeedback5.Id = "adxRibbonButton_8f19e1cf6a394732b78439c308dcffef"
        Me.AdxRibbonButtonFeedback5.ImageMso = "ForwardAsAttachment"
        Me.AdxRibbonButtonFeedback5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonFeedback5.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AddinModule
        '
        Me.AddinName = "ACal4"
        Me.RegisterForAllUsers = True
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
    End Sub

End Class
