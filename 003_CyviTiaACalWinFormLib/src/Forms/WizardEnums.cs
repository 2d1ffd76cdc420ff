namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// The steps of the many-calendars wizard. The routing reads the "Staff_" and "Exchange_"
    /// name prefixes, so those members keep them.
    /// </summary>
    internal enum WizardStep
    {
        TaskChoices,
        ChooseWhetherToLoginToMIS,
        LogInToMIS,
        Staff_ShowInstructionsForLocatingDataFile,
        Staff_LocateStaffDataFile,
        Staff_IdentifyWhichDataFileHeadingsToUse,
        Staff_MapStaffDataHeadings,
        Staff_Import,
        Staff_Show,
        ShowInstructionsForLocatingTimetableData,
        LocateTimetableDataFile,
        IdentifyWhichTimetableDataFileHeadingsToUse,
        MapTimetableDataHeadings,
        MatchImportSessionNamesWithACalSessionNames,
        MatchImportSessionNamesWithACalSessionNamesRestart,
        ShowTimetable,
        ShowAndSelectStaffWithTTDetails,
        SetDateRange,
        SetCategoryColours,
        SelectDeploymentMethod,
        DeployByEmail,
        ConnectToOffice365,
        Exchange_ShowLoginForConnecting,
        Exchange_Connect,
        Exchange_AlreadyConnected,
        MakeAppointments,
        FeedackFromExchange,
        IntroToDelete,
        SpecifyDeleteFilters,
        ConfirmDeletion,
        DeleteFromExchange,
        DeleteFromOutlook,
        TTUpdateShowInstructions,
        TTUpdateShowTimetableOptions,
        TTUpdateInstructionsForLocatingFile,
        TTUpdateLocateFile,
        TTUpdateShowTTWithChanges,
        TTUpdateShowStaffWithChangesForSelection,
        Exit,
        NoChange,
        NotImplemented
    }

    /// <summary>
    /// The way the wizard is moving. Next is the default, so a freshly loaded wizard moves on to
    /// its first step.
    /// </summary>
    internal enum Direction
    {
        Next,
        Back
    }

    /// <summary>
    /// How the data in an "Other" timetable file is laid out.
    /// </summary>
    internal enum TimetableFileLayout
    {
        XML,
        CSVOneLinePerLesson,
        CSVOneLinePerMemberOfStaff
    }
}
