Namespace Enums
Public Module modEnum

    ''' <summary>
    ''' Values 0 to 7 equal the Windows Forms DialogResult values, so a cast between the two keeps
    ''' its meaning; renumbering breaks that.
    ''' </summary>
    Public Enum QUAVOVEXDialogResult
        None = 0
        OK = 1
        Cancel = 2
        Abort = 3
        Retry = 4
        Ignore = 5
        Yes = 6
        No = 7
        Save = 8
        DontSave = 9
        Close = 10
        Restart = 11
        ViewAsTree = 12
        ViewAsList = 13
        Delete = 14
        YesToAll = 15
    End Enum

    ''' <summary>
    ''' Values 0 to 5 equal the Windows Forms MessageBoxButtons values; the explicit numbers, not
    ''' declaration order, fix each member.
    ''' </summary>
    Public Enum QUAVOVEXMessageBoxButtons
        AbortRetryIgnore = 2
        OK = 0
        OKCancel = 1
        RetryCancel = 5
        YesNo = 4
        YesNoCancel = 3
        SaveDontSave = 8
        SaveDontSaveCancel = 9
        Close = 10
        CloseCancel = 11
        RefreshClose = 12
        Cancel = 13
        AddRefreshCancel = 14
        OverwriteCancel = 15
        DeleteAndSaveCancel = 16
        OpenRefreshCancel = 17
        CloseEditorsAcceptAllCancel = 18
        SaveCloseEditorsAcceptAllCancel = 19
        AcceptAllCancel = 20
        RestartClose = 21
        ExportOmission = 22
        NavigatorView = 23
    End Enum

    Public Enum SaveDialogResult
        DontSave = 0
        Save = 1
        Cancel = 2
        Refresh = 3
        Ignore = 4
        ' The names that other parts use for the same choices.
        Yes = Save
        ResultYes = Save
        eSave = Save
        No = DontSave
        ResultNo = DontSave
        eDiscard = DontSave
        ResultCancel = Cancel
        eCancel = Cancel
        ' No choice made yet.
        None = 5
        NotDefined = None
        ResultUndefined = None
        Unspecified = None
        [Nothing] = None
        DiscardOnlySpecific = 6
        SaveSelected = 7
        ' 014's document tabs: a close that skips the save prompt, one that only warns, and the names of the answers.
        DoNoSave = 8
        ThrowWarning = 9
        Discard = DontSave
        Saved = Save
    End Enum

    Public Enum SMOErrorHandler
        IOException
        XMLSchemaException
        CommonException
    End Enum

    Public Enum ProjectDetailEditorTypes
        General
        Contract
        Dates
        Documents
        Money
        Sections
        Spaces
        ' The names that other parts use for the same editors.
        JobDetails = General
        ProjectDetails = General
        eProjectDetails = General
        eContracts = Contract
        ContractSelection = Contract
        DrawingsAndDocuments = Documents
        DrawingAndDocuments = Documents
        DocumentsAndDrawings = Documents
        eDocuments = Documents
        Space = Spaces
        eSpacesAggregations = Spaces
        ProjectDetailSection
        ProjectNotes
        SiteRequirements
        Abbreviations
        Glossary
        LookupTable
        ' 019's project-details editor: the history views, and the contract editor under another name.
        More
        PublicationDateHistory
        VersionHistory
        WorkflowStatusHistory
        ContractInfo = Contract
        ' 014's names for the same editors.
        Job = General
        Details = General
        DocumentRegister = Documents
        Contracts = Contract
        ProjectBriefing = Contract
    End Enum

    ''' <summary>
    ''' Starts at 1, so the default 0 matches no member.
    ''' </summary>
    Public Enum QUAVOVEXPlusTagTypes
        ManufacturerName = 1
        ProductReference = 2
        Manufacturer = ManufacturerName
        PRODUCT_REF = ProductReference
        ManufacturerNodeClause = ManufacturerName
        ProductRefereneceNodeClause = ProductReference
    End Enum

    ''' <summary>
    ''' Powers of two so tags combine with Or, e.g. ContractorsChoice Or AsExisting = 10; without a
    ''' Flags attribute that value prints as 10.
    ''' </summary>
    Public Enum QUAVOVEXSpecialTagTypes
        SubmitProposals = 1
        ContractorsChoice = 2           ' .. indicates that product or system should be selected by contractor
        ContractorsDesign = 4           ' .. indicates that component or assembly should be designed by contractor
        AsExisting = 8                  ' .. indicates that an existing item should remain or be maintained
        ManufacturersStandard = 16      ' .. indicates that a contractor should assemble an item in accordance with manufacturer`s detailed written instructions
        ContractorDesign = ContractorsDesign
        ExistingPermanentService = AsExisting
        ManufacturerStandardSelections = ManufacturersStandard
        ContractorNominatedProduct = 32
        ' 020's editor names the five special tags so (all five open the Contractor's Choice report).
        ContractorChoice = ContractorsChoice
        Manufacturers = ManufacturersStandard
        TemplateInformation = SubmitProposals
        Clauses = ContractorsDesign
        ComparableClauses = AsExisting
    End Enum

    ''' <summary>
    ''' One bit each, &amp;H1 to &amp;H100; all nine together make &amp;H1FF, 511.
    ''' </summary>
    Public Enum ClauseTypesWithinClassificationItem
        SystemOutline = &H1
        SystemPerfomance = &H2
        Product = &H4
        Fabrication = &H8
        Execution = &H10
        SystemCompletion = &H20
        FM = &H40
        Demolition = &H80
        Prelim = &H100
        System = SystemOutline
        SystemPerformance = SystemPerfomance
        FacilitiesManagement = FM
        ProjectManagement = Prelim
    End Enum

    Public Enum ExternalLinkType
        URL = 1
        File = 2
        MailTo = 3
        Website = URL
        ExternalWebLink = URL
        Email = MailTo
        EmailAddress = MailTo
    End Enum

    ''' <summary>
    ''' No explicit values, so members number from 0 in order; inserting one shifts every later
    ''' stored number.
    ''' </summary>
    Public Enum PostRemoveAction
        OpenSystem
        OpenSection
        OpenSchedule
        Visualise
        RemoveSystem
        RemoveSection
        AddToOfficeMaster
        Duplicate
        Unschedule
        RemoveUnscheduled
        OpenUnscheduled
        AddSystem
        AddSection
        AsClause
        AddKeywordLink
        AddSystemToOfficeMaster
        DuplicateSystem
        ReEdit
        RemovePrelimSection
        RemoveScheduleEntity
        RemoveWorkSection
        RenumberList
        RepopulateTerms
        DropReferencedSection
        CloseTab
        CloseVisualisation
    End Enum

    Public Enum GuidanceDataSource
        None
        ThisProject
        AllProjects
        Cloud
        Project
        CustomJob = Project ' (the note dialog's "This job only": a note kept in the job)
        CustomCompany = Cloud ' (the note dialog's "All jobs": a note kept on the server)
        UserGuidance = Project ' (a note kept in the job, edited from the specification editor)
    End Enum

End Module
End Namespace
