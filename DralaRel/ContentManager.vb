''' <summary>
''' flags all the options as choosen by the specifiers
''' </summary>
Friend Class ContentManager

    'singleton support:
    Private Shared m_objSharedManager As DralaRel.ContentManager

    ''' <summary>
    ''' Returns Nothing until Reset or a constructor has run; after that it holds whichever instance
    ''' was constructed most recently.
    ''' </summary>
    Public Shared ReadOnly Property SharedManager() As DralaRel.ContentManager
        Get
            Return m_objSharedManager
        End Get
    End Property

    ''' <summary>
    ''' Replaces the shared settings with a fresh set of defaults, and any earlier instance is no
    ''' longer the shared one.
    ''' </summary>
    Friend Shared Sub Reset()
        m_objSharedManager = New ContentManager()
    End Sub

    'define the destinations that a report can be directed to:
    Friend Enum OutputDestination
        ''' <summary>PDF - a modern, future-proof, portable document format</summary>
        PDF
        ''' <summary>Paper - a classic style of delivery that suits it to meetings and site</summary>
        Paper
        ''' <summary>Screen - a version that neatly scrolls down a screen but isn't really designed for printing</summary>
        Screen
        ''' <summary>Microsoft Excel with all hyperlinks enabled</summary>
        Excel
        ''' <summary>Microsoft Word Document (open)</summary>
        Docx
    End Enum

    Friend Enum DisplayCrossReferenceStatus
        ''' <summary>cross reference will appear in the document and be jump-able</summary>
        Show
        ''' <summary>cross references will only show for clauses in the same system (and therfore can also be jump-ed to)</summary>
        OnlyBySystem
        ''' <summary>cross references will only show for clauses in the same SECTION (and therfore can also be jump-ed to)</summary>
        OnlyBySection
        ''' <summary>cross references are made but they are not printed to screen</summary>
        Hide
    End Enum

    Private _BlankInsertsDisplayText As String

    ''' <summary>
    ''' Building any instance makes it the shared one, so even a temporary ContentManager replaces
    ''' the current settings.
    ''' </summary>
    Friend Sub New()
        'make this instance I just made the 'shared' one
        m_objSharedManager = Me
        'by default....
        SpecifactionSelectedGUIDs = New List(Of String)
        ' All four GUID lists start empty rather than Nothing, and stay that way unless
        ' reassigned.
        ListOfIncludedSubSections = New List(Of String)
        OutlineSpecSelectedGUIDs = New List(Of String)
        ProjectManagementSelectedGUIDs = New List(Of String)
        SchedulesSelectedGUIDs = New List(Of String)
        ' By default all seven of these sub-sections are included; flags not set below, such as
        ' the report Include flags and ShowSeparatorPages, start as False.
        ListOfIncludedSubSections.Add("System outline")
        ListOfIncludedSubSections.Add("System completion")
        ListOfIncludedSubSections.Add("Execution")
        ListOfIncludedSubSections.Add("Custom made products")
        ListOfIncludedSubSections.Add("System performance")
        ListOfIncludedSubSections.Add("Products")
        ListOfIncludedSubSections.Add("System facility management")
        ' Assigned through the property so the display text starts as a single space, not Nothing.
        Me.BlankInsertsDisplayText = " "
        ShowEndOfSystem = True
        ShowEndOfSection = True
        ' Each end marker is a symbol character, then a space, then the label text.
        EndOfSystemText = "" & ChrW(&H3A9) & " End of system"
        EndOfSectionText = "" & ChrW(&H3A9) & " End of section"
        Me.SpecificationIncluded = True
        Me.SpecificationOrderedBySystem = True
        EmptySubsectionsAreHidden = True
        ShowTableOfContents = True
        ShowDescriptionKeywordInSpecification = False
        ShowClauseNumbers = True
        PrintRelationalKeywords = True
        RepeatSharedClauses = False
        PrintCrossReferences = DisplayCrossReferenceStatus.Show
        ReportOutputDestination = OutputDestination.PDF
    End Sub

    Friend Property ProjectManagementIncluded As Boolean
    Friend Property ProjectManagementBySelection As Boolean
    Friend Property ProjectManagementSelectedGUIDs As List(Of String)

    Friend Property OutlineSpecIncluded As Boolean
    Friend Property OutlineSpecBySelection As Boolean
    Friend Property OutlineSpecSelectedGUIDs As List(Of String)

    Friend Property SpecificationIncluded As Boolean
    Friend Property SpecificationBySelection As Boolean
    ''' <summary>if not all systems are being published, only specifc ones listed here...</summary>
    Friend Property SpecifactionSelectedGUIDs As List(Of String)
    Friend Property SpecificationOrderedBySystem As Boolean

    Friend Property SchedulesIncluded As Boolean
    Friend Property SchedulesBySelection As Boolean
    Friend Property SchedulesSelectedGUIDs As List(Of String)



    Friend Property ListOfIncludedSubSections As List(Of String)
    Friend Property EmptySubsectionsAreHidden As Boolean

    'Specification specific options:
    Friend Property ReportOutputDestination As OutputDestination
    Friend Property ShowDescriptionKeywordInSpecification As Boolean
    Friend Property ShowClauseNumbers As Boolean
    Friend Property ShowTableOfContents As Boolean
    Friend Property ShowSeparatorPages As Boolean
    Friend Property ShowBlankInserts As Boolean
    Friend Property PrintRelationalKeywords As Boolean
    Friend Property RepeatSharedClauses As Boolean
    Friend Property PrintCrossReferences As DisplayCrossReferenceStatus
    ''' <summary>
    ''' Not set from PrintCrossReferences here; it starts False whatever that property holds.
    ''' </summary>
    Friend Property ArePrintCrossReferencesShowInThisPublish As Boolean

    ''' <summary>
    ''' The getter always returns True whatever was assigned, but the setter still writes through to
    ''' ShowBlankInserts.
    ''' </summary>
    Friend Property ShowBlankInsertsMigra As Boolean
        Get
            'We aren't allowing this to be switched off yet
            'so always return true on the way to migra and set ShowBlankInserts & BlankInsertsDisplayText to render blank lines in migra stream 
            Return True
        End Get
        Set(value As Boolean)
            ShowBlankInserts = value
            ' Turning blank inserts off also resets the display text to a single space.
            If Not value Then
                BlankInsertsDisplayText = " "
            End If
        End Set
    End Property
    Friend Property BlankInsertsDisplayText As String
        Get
            ' Reads never return Nothing: a Nothing value is replaced by a single space and kept.
            ' An empty string is returned unchanged.
            If IsNothing(_BlankInsertsDisplayText) Then _BlankInsertsDisplayText = " "
            Return _BlankInsertsDisplayText
        End Get
        Set(value As String)
            _BlankInsertsDisplayText = value
        End Set
    End Property

    Friend Property ShowEndOfSystem As Boolean
    Friend Property ShowEndOfSection As Boolean
    Friend Property EndOfSystemText As String
    Friend Property EndOfSectionText As String

    'extra-spec specific options:
    Friend Property IncludeAppendices As Boolean
    Friend Property IncludeContractorsReport As Boolean
    Friend Property IncludeExternalRefrencesReport As Boolean
    Friend Property IncludeDocsAndDrawingsReport As Boolean
    Friend Property IncludeManufacturersReport As Boolean
    Friend Property IncludeUserNotesReport As Boolean
    Friend Property IncludeSpecialValuesReport As Boolean
    Friend Property IncludeEmptyValuesReport As Boolean

End Class
