' Persists per-user display preferences in the current user's registry under two subkeys: one for
' window and navigator layout, one for which resource and clause categories are shown. Every
' shared property calls ReadRegistry or WriteRegistry on each access, so nothing is cached and a
' setter's value is what the next get sees. Read-only properties combine the ShowResources flags
' into two bit layouts and an entity-type list. Two converter functions map a single
' Entity.enumEntityType onto those same layouts, so callers can test an entity against a mask with
' And. Stored Booleans are read back through either Convert.ToBoolean or Boolean.TryParse, and the
' two behave differently on malformed text.
Imports Microsoft.Win32
Imports DorvaBex

Namespace Settings
    ''' <summary>
    ''' All members are Shared and the class keeps no fields of its own, so every value lives in the
    ''' registry or is computed on demand from it.
    ''' </summary>
    Public Class DisplaySettings

        ''' <summary>
        ''' Each member is a distinct power of two, so several can be Or-ed into one Integer and
        ''' tested with And. The combined masks in this class use bits 1 through 128, while
        ''' Preliminary (256) is produced only by the two converter functions.
        ''' </summary>
        Public Enum enumEntityTypeBitwise
            Generic = 1
            SystemOutline = 2 'ClassificationHeading
            SystemPerformance = 4
            ManufacturerProduct = 8
            Fabrication = 16 'Subworks
            Execution = 32
            SystemCompletion = 64
            FacilitiesManagement = 128
            Preliminary = 256
        End Enum

#Region "Attributes"

        ''' <summary>
        ''' Subkey opened under Registry.CurrentUser by every window and navigator property, which
        ''' keeps these settings separate for each Windows user.
        ''' </summary>
        Private Const REGLOC_DISPLAY_SETTINGS As String = "Software\QUAVOVEX\QUAVOVEX Create\Display"
        Private Const REGNAME_WINDOW_TOP As String = "WindowTop"
        Private Const REGNAME_WINDOW_LEFT As String = "WindowLeft"
        Private Const REGNAME_WINDOW_WIDTH As String = "WindowWidth"
        Private Const REGNAME_WINDOW_HEIGHT As String = "WindowHeight"
        Private Const REGNAME_WINDOW_STATE As String = "WindowState"

        ''' <summary>
        ''' Stored value names are what existing installations already hold, so renaming one of
        ''' these strings leaves earlier saved values unread.
        ''' </summary>
        Private Const REGNAME_START_PAGE_CLOSE_ON_LOAD As String = "StartPageCloseOnLoad"
        Private Const REGNAME_START_PAGE_SHOW_ON_START_UP As String = "StartPageShowOnStartUp"
        Private Const REGNAME_PROJECT_NAVIGATOR_LISTVIEW_SORT_COLUMN As String = "ProjectNavigatorListViewSortColumn"
        Private Const REGNAME_PROJECT_NAVIGATOR_LISTVIEW_SORT_ORDER As String = "ProjectNavigatorListViewSortOrder"
        Private Const REGNAME_PROJECT_NAVIGATOR_DEFAULT_VIEW_TYPE As String = "ProjectNavigatorDefaultViewType"

        Private Const REGNAME_DISPLAY_PARKED As String = "DisplayParked"
        Private Const REGNAME_DISPLAY_PROPERTIES As String = "DisplayProperties"
        Private Const REGNAME_DISPLAY_CLAUSE_NUMBERS As String = "DisplayClauseNumbers"

        ' Window Shortcuts
        Private Const REGLOC_DISPLAY_RESOURCES As String = "Software\QUAVOVEX\QUAVOVEX Create\Display\Resources"
        ''' <summary>
        ''' These value names are used with the Resources subkey, not the Display subkey above.
        ''' </summary>
        Private Const REGNAME_SHOW_ARCHITECTURE As String = "ShowArchitecture"
        Private Const REGNAME_SHOW_LANDSCAPE As String = "ShowLandscape"
        Private Const REGNAME_SHOW_OFFICEMASTERS As String = "ShowOfficeMasters"
        ''' <summary>
        ''' The stored name differs from the property that uses it (ShowProjectManagement), so
        ''' search by the constant, not the text, when tracing the value.
        ''' </summary>
        Private Const REGNAME_SHOW_PROJECTMANAGEMENT As String = "ShowPrelims"
        Private Const REGNAME_SHOW_SERVICES As String = "ShowServices"
        Private Const REGNAME_SHOW_STRUCTURAL As String = "ShowStructural"

        ''' <summary>
        ''' REGNAME_SHOW_ARCHITECTURE_FULL has the same text as REGNAME_SHOW_ARCHITECTURE, and
        ''' REGNAME_SHOW_ARCHITECTURE_BASIC the same text as REGNAME_SHOW_LANDSCAPE, so properties
        ''' built on either constant of a pair share one registry value.
        ''' </summary>
        Private Const REGNAME_SHOW_ARCHITECTURE_FULL As String = "ShowArchitecture"
        Private Const REGNAME_SHOW_ARCHITECTURE_BASIC As String = "ShowLandscape"
        Private Const REGNAME_SHOW_OFFICEMASTERS_PUB As String = "ShowOfficeMastersPub"
        Private Const REGNAME_SHOW_OFFICEMASTERS_DRAFT As String = "ShowOfficeMastersDraft"

        ''' <summary>
        ''' Used by the ShowResources properties, whose values also drive the combined mask
        ''' properties and GetActiveFilters further down.
        ''' </summary>
        Private Const REGNAME_SHOW_RESOURCE_SYSTEMOUTLINE As String = "ShowResourceSO"
        Private Const REGNAME_SHOW_RESOURCE_PRODUCT As String = "ShowResourceProd"
        Private Const REGNAME_SHOW_RESOURCE_EXECUTION As String = "ShowResourceExec"
        Private Const REGNAME_SHOW_RESOURCE_PERFORMANCE As String = "ShowResourcePerf"
        Private Const REGNAME_SHOW_RESOURCE_CUSTOM As String = "ShowResourceCust"
        Private Const REGNAME_SHOW_RESOURCE_COMPLETION As String = "ShowResourceSComp"
        Private Const REGNAME_SHOW_RESOURCE_CONTRACT_COMMON As String = "ShowResourceContComm"
        Private Const REGNAME_SHOW_RESOURCE_CONTRACT_SPECIFIC As String = "ShowResourceContSpec"
        Private Const REGNAME_SHOW_RESOURCE_FACILITY_MANAGEMENT As String = "ShowResourceFacMan"

#End Region

        ''' <summary>
        ''' Read fresh on every get, with -1 passed to ReadRegistry as the fallback for a position
        ''' never saved; the setter writes straight back.
        ''' </summary>
        Public Shared Property WindowTop As Integer
            Get
                Return ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_TOP, -1)
            End Get
            Set(value As Integer)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_TOP, value)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as WindowTop, including the -1 fallback.
        ''' </summary>
        Public Shared Property WindowLeft As Integer
            Get
                Return ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_LEFT, -1)
            End Get
            Set(value As Integer)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_LEFT, value)
            End Set
        End Property

        ''' <summary>
        ''' 1024 here and 768 in WindowHeight are the fallbacks passed for a size that was never
        ''' saved.
        ''' </summary>
        Public Shared Property WindowWidth As Integer
            Get
                Return ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_WIDTH, 1024)
            End Get
            Set(value As Integer)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_WIDTH, value)
            End Set
        End Property

        Public Shared Property WindowHeight As Integer
            Get
                Return ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_HEIGHT, 768)
            End Get
            Set(value As Integer)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_HEIGHT, value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as the enum's integer (Convert.ToInt32), so Maximized is written as 2 and Normal
        ''' (0) is the fallback. Enum.Parse rebuilds the FormWindowState from the stored number; it
        ''' accepts numbers outside the defined members and throws ArgumentException on text that is
        ''' neither a name nor a number.
        ''' </summary>
        Public Shared Property WindowState As FormWindowState
            Get
                Return [Enum].Parse(GetType(FormWindowState), ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_STATE, Convert.ToInt32(FormWindowState.Normal)))
            End Get
            Set(value As FormWindowState)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_WINDOW_STATE, Convert.ToInt32(value))
            End Set
        End Property

        ''' <summary>
        ''' True is passed as the fallback text. Convert.ToBoolean accepts True or False in any
        ''' letter case but throws FormatException on other text, so an unexpected stored value
        ''' raises here instead of quietly becoming False.
        ''' </summary>
        Public Shared Property StartPageCloseOnLoad As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_START_PAGE_CLOSE_ON_LOAD, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_START_PAGE_CLOSE_ON_LOAD, value)
            End Set
        End Property

        ''' <summary>
        ''' Same Convert.ToBoolean path and True fallback as StartPageCloseOnLoad.
        ''' </summary>
        Public Shared Property StartPageShowOnStartUp As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_START_PAGE_SHOW_ON_START_UP, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_START_PAGE_SHOW_ON_START_UP, value)
            End Set
        End Property

        ''' <summary>
        ''' Plain Integer round trip with 0 as the fallback column.
        ''' </summary>
        Public Shared Property ProjectNavigatorListViewSortColumn As Integer
            Get
                Return ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_PROJECT_NAVIGATOR_LISTVIEW_SORT_COLUMN, 0)
            End Get
            Set(value As Integer)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_PROJECT_NAVIGATOR_LISTVIEW_SORT_COLUMN, value)
            End Set
        End Property

        ''' <summary>
        ''' Plain Integer round trip with 1 as the fallback order.
        ''' </summary>
        Public Shared Property ProjectNavigatorListViewSortOrder As Integer
            Get
                Return ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_PROJECT_NAVIGATOR_LISTVIEW_SORT_ORDER, 1)
            End Get
            Set(value As Integer)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_PROJECT_NAVIGATOR_LISTVIEW_SORT_ORDER, value)
            End Set
        End Property

        ''' <summary>
        ''' Read as text and parsed, unlike the other Integer properties. For example, a stored "3"
        ''' gives 3, while text that fails Integer.TryParse such as "abc" leaves the out variable at
        ''' 0. The setter writes ToString so the value stays textual.
        ''' </summary>
        Public Shared Property DefaultViewType As Integer
            Get
                Dim strDefaultProjectViewType As String = "0"
                strDefaultProjectViewType = ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_PROJECT_NAVIGATOR_DEFAULT_VIEW_TYPE, strDefaultProjectViewType)
                Dim intDefaultProjectViewType As Integer
                ' The TryParse result is deliberately not checked; failure simply leaves
                ' intDefaultProjectViewType at its initial 0.
                Integer.TryParse(strDefaultProjectViewType, intDefaultProjectViewType)
                Return intDefaultProjectViewType
            End Get
            Set(value As Integer)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_PROJECT_NAVIGATOR_DEFAULT_VIEW_TYPE, value.ToString)
            End Set
        End Property

        ''' <summary>
        ''' Not stored in the registry: the path is rebuilt on each get by combining
        ''' GeneralSettings.AppDataFolder with a fixed file name. Nothing here creates or checks the
        ''' folder or the file.
        ''' </summary>
        Public Shared ReadOnly Property PanelLayoutConfigFile As String
            Get
                Return System.IO.Path.Combine(GeneralSettings.AppDataFolder, "PanelLayout.config")
            End Get
        End Property

        ''' <summary>
        ''' Uses Boolean.TryParse instead of Convert.ToBoolean, so stored text that is not a Boolean
        ''' word yields False rather than an exception, even though True is the fallback passed for
        ''' a missing value.
        ''' </summary>
        Public Shared Property DisplayParked As Boolean
            Get
                Dim blnValue As Boolean
                Boolean.TryParse(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_DISPLAY_PARKED, Boolean.TrueString), blnValue)
                Return blnValue
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_DISPLAY_PARKED, value)
            End Set
        End Property

        ''' <summary>
        ''' Same TryParse pattern as DisplayParked: malformed text reads as False.
        ''' </summary>
        Public Shared Property DisplayProperties As Boolean
            Get
                Dim blnValue As Boolean
                Boolean.TryParse(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_DISPLAY_PROPERTIES, Boolean.TrueString), blnValue)
                Return blnValue
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_DISPLAY_PROPERTIES, value)
            End Set
        End Property

        ''' <summary>
        ''' Same TryParse pattern as DisplayParked.
        ''' </summary>
        Public Shared Property DisplayClauseNumbers As Boolean
            Get
                Dim blnValue As Boolean
                Boolean.TryParse(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_DISPLAY_CLAUSE_NUMBERS, Boolean.TrueString), blnValue)
                Return blnValue
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_SETTINGS, REGNAME_DISPLAY_CLAUSE_NUMBERS, value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same value name as ShowArchitectureFull, so setting either property changes
        ''' what the other returns.
        ''' </summary>
        Public Shared Property ShowArchitecture As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_ARCHITECTURE_FULL, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_ARCHITECTURE_FULL, value)
            End Set
        End Property

        ''' <summary>
        ''' Shares its registry value with ShowArchitecture.
        ''' </summary>
        Public Shared Property ShowArchitectureFull As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_ARCHITECTURE_FULL, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_ARCHITECTURE_FULL, value)
            End Set
        End Property

        ''' <summary>
        ''' Shares the "ShowLandscape" value with ShowLandscape, so the two properties always read
        ''' and write the same setting.
        ''' </summary>
        Public Shared Property ShowArchitectureBasic As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_ARCHITECTURE_BASIC, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_ARCHITECTURE_BASIC, value)
            End Set
        End Property

        ''' <summary>
        ''' Display office masters (Preliminaries Masters Documents and Drawings Masters) 
        '''     in projects in project navigator.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Affects Information/Project Navigator</remarks>
        Public Shared Property ShowOfficeMasters As Boolean

            Get
                ' True is passed as the fallback, the same as for the other Show properties.
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_OFFICEMASTERS, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_OFFICEMASTERS, value)
            End Set
        End Property

        ''' <summary>
        ''' Goes through REGNAME_SHOW_ARCHITECTURE_BASIC, whose text equals REGNAME_SHOW_LANDSCAPE,
        ''' so it is the same value that ShowArchitectureBasic uses.
        ''' </summary>
        Public Shared Property ShowLandscape As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_ARCHITECTURE_BASIC, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_ARCHITECTURE_BASIC, value)
            End Set
        End Property

        ''' <summary>
        ''' Persists under the name "ShowPrelims" in the Resources subkey.
        ''' </summary>
        Public Shared Property ShowProjectManagement As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_PROJECTMANAGEMENT, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_PROJECTMANAGEMENT, value)
            End Set
        End Property

        ''' <summary>
        ''' Plain Boolean flag read with Convert.ToBoolean and a True fallback.
        ''' </summary>
        Public Shared Property ShowServices As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_SERVICES, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_SERVICES, value)
            End Set
        End Property

        ''' <summary>
        ''' Plain Boolean flag read with Convert.ToBoolean and a True fallback.
        ''' </summary>
        Public Shared Property ShowStructural As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_STRUCTURAL, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_STRUCTURAL, value)
            End Set
        End Property

        ''' <summary>
        ''' Gets the active clause types bitwise to control the active clause types shown in 
        '''     Project Navigator and PMISearch.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Affects Information/Project Navigator Information/PMISearch</remarks>
        Public Shared ReadOnly Property GetClauseTypeWithinClassificationItemBitwise() As Integer
            Get
                ' Assigning to the property name sets the VB implicit return value, starting at 0.
                ' One bit is Or-ed in per enabled flag, in the classification-item layout:
                ' SystemOutline sets 1, Performance 2, Product 4, Custom 8, Execution 16,
                ' Completion 32 and FacilityManagement 64. With all seven flags on, the result is
                ' 127.
                GetClauseTypeWithinClassificationItemBitwise = 0
                ' Each flag is its own registry read, so one get performs seven reads and reflects
                ' the registry at that moment.
                If ShowResourcesSystemOutline Then
                    GetClauseTypeWithinClassificationItemBitwise = GetClauseTypeWithinClassificationItemBitwise Or DisplaySettings.enumEntityTypeBitwise.Generic
                End If
                If ShowResourcesProduct Then
                    GetClauseTypeWithinClassificationItemBitwise = GetClauseTypeWithinClassificationItemBitwise Or DisplaySettings.enumEntityTypeBitwise.SystemPerformance
                End If
                If ShowResourcesExecution Then
                    GetClauseTypeWithinClassificationItemBitwise = GetClauseTypeWithinClassificationItemBitwise Or DisplaySettings.enumEntityTypeBitwise.Fabrication
                End If
                If ShowResourcesPerformance Then
                    ' Performance sets the SystemOutline bit (2), which matches what
                    ' EntityTypeEnumToClassificationItemBitwise returns for SystemPerformance; the
                    ' two must change together.
                    GetClauseTypeWithinClassificationItemBitwise = GetClauseTypeWithinClassificationItemBitwise Or DisplaySettings.enumEntityTypeBitwise.SystemOutline
                End If
                If ShowResourcesCustom Then
                    GetClauseTypeWithinClassificationItemBitwise = GetClauseTypeWithinClassificationItemBitwise Or DisplaySettings.enumEntityTypeBitwise.ManufacturerProduct
                End If
                If ShowResourcesCompletion Then
                    GetClauseTypeWithinClassificationItemBitwise = GetClauseTypeWithinClassificationItemBitwise Or DisplaySettings.enumEntityTypeBitwise.Execution
                End If
                If ShowResourcesFacilityManagement Then
                    GetClauseTypeWithinClassificationItemBitwise = GetClauseTypeWithinClassificationItemBitwise Or DisplaySettings.enumEntityTypeBitwise.SystemCompletion
                End If
            End Get
        End Property

        ''' <summary>
        ''' Complement of GetClauseTypeWithinClassificationItemBitwise over the same seven bits: a
        ''' bit is set when its flag is off. For example, with only ShowResourcesProduct off, that
        ''' property gives 123 and this one gives 4. For the same stored flags, the two results
        ''' always sum to 127.
        ''' </summary>
        Public Shared ReadOnly Property GetActiveClauseFilters() As Integer
            Get
                Dim intReturnValue As Integer = 0
                If Not ShowResourcesSystemOutline Then
                    intReturnValue = intReturnValue Or DisplaySettings.enumEntityTypeBitwise.Generic
                End If
                If Not ShowResourcesProduct Then
                    intReturnValue = intReturnValue Or DisplaySettings.enumEntityTypeBitwise.SystemPerformance
                End If
                If Not ShowResourcesExecution Then
                    intReturnValue = intReturnValue Or DisplaySettings.enumEntityTypeBitwise.Fabrication
                End If
                If Not ShowResourcesPerformance Then
                    intReturnValue = intReturnValue Or DisplaySettings.enumEntityTypeBitwise.SystemOutline
                End If
                If Not ShowResourcesCustom Then
                    intReturnValue = intReturnValue Or DisplaySettings.enumEntityTypeBitwise.ManufacturerProduct
                End If
                If Not ShowResourcesCompletion Then
                    intReturnValue = intReturnValue Or DisplaySettings.enumEntityTypeBitwise.Execution
                End If
                If Not ShowResourcesFacilityManagement Then
                    intReturnValue = intReturnValue Or DisplaySettings.enumEntityTypeBitwise.SystemCompletion
                End If
                ' Returns 0 when every flag is on, meaning no category is filtered out.
                Return intReturnValue
            End Get
        End Property

        ''' <summary>
        ''' Returns entity types rather than bits, adding one per enabled flag in a fixed order.
        ''' With all nine flags on it holds nine entries; with all off it is an empty list, never
        ''' Nothing. It also covers ContractCommons and ContractSpecifics, which no bit mask here
        ''' reads. SystemOutline adds Generic and Custom adds Fabrication.
        ''' </summary>
        Public Shared ReadOnly Property GetActiveFilters() As List(Of Entity.enumEntityType)
            Get
                ' A new list is built on every get, so callers can change it without affecting
                ' later reads.
                Dim filters As New List(Of Entity.enumEntityType)
                If ShowResourcesSystemOutline Then
                    filters.Add(Entity.enumEntityType.Generic)
                End If
                If ShowResourcesExecution Then
                    filters.Add(Entity.enumEntityType.Execution)
                End If
                If ShowResourcesCustom Then
                    filters.Add(Entity.enumEntityType.Fabrication)
                End If
                If ShowResourcesFacilityManagement Then
                    filters.Add(Entity.enumEntityType.FacilitiesManagement)
                End If
                If ShowResourcesProduct Then
                    filters.Add(Entity.enumEntityType.ManufacturerProduct)
                End If
                If ShowResourcesCompletion Then
                    filters.Add(Entity.enumEntityType.SystemCompletion)
                End If
                If ShowResourcesPerformance Then
                    filters.Add(Entity.enumEntityType.SystemPerformance)
                End If
                If ShowResourcesContractCommon Then
                    filters.Add(Entity.enumEntityType.ContractCommons)
                End If
                If ShowResourcesContractSpecific Then
                    filters.Add(Entity.enumEntityType.ContractSpecifics)
                End If
                Return filters
            End Get
        End Property

        ''' <summary>
        ''' Maps one entity type to its like-named bit. Bits 2 to 128 line up with those
        ''' GetEntityTypeBitwise sets, so Execution gives 32, the same bit ShowResourcesExecution
        ''' contributes there. ClassificationHeading takes the SystemOutline bit 2, and
        ''' ContractSpecifics takes Preliminary 256.
        ''' </summary>
        Public Shared Function EntityTypeEnumToBitwise(intOriginalValue As Entity.enumEntityType) As enumEntityTypeBitwise
            ' Starting at 0 means a type with no Case below, such as ContractCommons, returns 0.
            ' The Integer is converted to the enum on return.
            Dim intNewValue As Integer = 0
            Select Case intOriginalValue
                Case Entity.enumEntityType.Generic
                    intNewValue = enumEntityTypeBitwise.Generic
                Case Entity.enumEntityType.ClassificationHeading
                    intNewValue = enumEntityTypeBitwise.SystemOutline
                Case Entity.enumEntityType.SystemPerformance
                    intNewValue = enumEntityTypeBitwise.SystemPerformance
                Case Entity.enumEntityType.ManufacturerProduct
                    intNewValue = enumEntityTypeBitwise.ManufacturerProduct
                Case Entity.enumEntityType.Fabrication
                    intNewValue = enumEntityTypeBitwise.Fabrication
                Case Entity.enumEntityType.Execution
                    intNewValue = enumEntityTypeBitwise.Execution
                Case Entity.enumEntityType.SystemCompletion
                    intNewValue = enumEntityTypeBitwise.SystemCompletion
                Case Entity.enumEntityType.FacilitiesManagement
                    intNewValue = enumEntityTypeBitwise.FacilitiesManagement
                Case Entity.enumEntityType.ContractSpecifics
                    intNewValue = enumEntityTypeBitwise.Preliminary
            End Select
            Return intNewValue
        End Function

        ''' <summary>
        ''' Same idea in the classification-item layout used by
        ''' GetClauseTypeWithinClassificationItemBitwise and GetActiveClauseFilters, where each type
        ''' from SystemPerformance on sits one bit below its namesake. SystemPerformance gives 2 and
        ''' ManufacturerProduct 4, up to FacilitiesManagement 64. For example, Execution gives 16;
        ''' with ShowResourcesExecution on, And-ing 16 with that mask gives 16.
        ''' </summary>
        Public Shared Function EntityTypeEnumToClassificationItemBitwise(intOriginalValue As Entity.enumEntityType) As enumEntityTypeBitwise
            ' ClassificationHeading has no Case here, so it falls through to 0 along with any
            ' other unmatched type.
            Dim intNewValue As Integer = 0
            Select Case intOriginalValue
                Case Entity.enumEntityType.Generic
                    intNewValue = enumEntityTypeBitwise.Generic
                Case Entity.enumEntityType.SystemPerformance
                    intNewValue = enumEntityTypeBitwise.SystemOutline
                Case Entity.enumEntityType.ManufacturerProduct
                    intNewValue = enumEntityTypeBitwise.SystemPerformance
                Case Entity.enumEntityType.Fabrication
                    intNewValue = enumEntityTypeBitwise.ManufacturerProduct
                Case Entity.enumEntityType.Execution
                    intNewValue = enumEntityTypeBitwise.Fabrication
                Case Entity.enumEntityType.SystemCompletion
                    intNewValue = enumEntityTypeBitwise.Execution
                Case Entity.enumEntityType.FacilitiesManagement
                    intNewValue = enumEntityTypeBitwise.SystemCompletion
                Case Entity.enumEntityType.ContractSpecifics
                    intNewValue = enumEntityTypeBitwise.Preliminary
            End Select
            Return intNewValue
        End Function

        ''' <summary>
        ''' Gets the active clause types bitwise to control the active clause types shown in 
        '''     System Database, project navigator, project view, searches, and in all other 
        '''     parts of the program
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Affects the whole program</remarks>
        Public Shared ReadOnly Property GetEntityTypeBitwise() As Integer
            Get
                ' Like-named layout over the same seven flags: SystemOutline sets 2, Performance
                ' 4, Product 8, Custom 16, Execution 32, Completion 64 and FacilityManagement 128.
                ' No flag sets bit 1, so with all seven on the result is 254. This is the layout
                ' EntityTypeEnumToBitwise produces.
                GetEntityTypeBitwise = 0
                If ShowResourcesSystemOutline Then
                    GetEntityTypeBitwise = GetEntityTypeBitwise Or DisplaySettings.enumEntityTypeBitwise.SystemOutline
                End If
                If ShowResourcesProduct Then
                    GetEntityTypeBitwise = GetEntityTypeBitwise Or DisplaySettings.enumEntityTypeBitwise.ManufacturerProduct
                End If
                If ShowResourcesExecution Then
                    GetEntityTypeBitwise = GetEntityTypeBitwise Or DisplaySettings.enumEntityTypeBitwise.Execution
                End If
                If ShowResourcesPerformance Then
                    GetEntityTypeBitwise = GetEntityTypeBitwise Or DisplaySettings.enumEntityTypeBitwise.SystemPerformance
                End If
                ' Custom sets the Fabrication bit here, matching GetActiveFilters, where Custom
                ' adds Fabrication.
                If ShowResourcesCustom Then
                    GetEntityTypeBitwise = GetEntityTypeBitwise Or DisplaySettings.enumEntityTypeBitwise.Fabrication
                End If
                If ShowResourcesCompletion Then
                    GetEntityTypeBitwise = GetEntityTypeBitwise Or DisplaySettings.enumEntityTypeBitwise.SystemCompletion
                End If
                If ShowResourcesFacilityManagement Then
                    GetEntityTypeBitwise = GetEntityTypeBitwise Or DisplaySettings.enumEntityTypeBitwise.FacilitiesManagement
                End If
            End Get
        End Property

        ''' <summary>
        ''' Every ShowResources property passes True as the fallback, and the mask properties and
        ''' GetActiveFilters read them again on each of their own gets.
        ''' </summary>
        Public Shared Property ShowResourcesSystemOutline As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_SYSTEMOUTLINE, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_SYSTEMOUTLINE, value)
            End Set
        End Property

        ''' <summary>
        ''' Contributes 4 to the classification-item mask and 8 to GetEntityTypeBitwise, and adds
        ''' ManufacturerProduct to GetActiveFilters.
        ''' </summary>
        Public Shared Property ShowResourcesProduct As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_PRODUCT, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_PRODUCT, value)
            End Set
        End Property

        Public Shared Property ShowResourcesExecution As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_EXECUTION, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_EXECUTION, value)
            End Set
        End Property

        ''' <summary>
        ''' Contributes 2 to the classification-item mask and 4 to GetEntityTypeBitwise.
        ''' </summary>
        Public Shared Property ShowResourcesPerformance As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_PERFORMANCE, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_PERFORMANCE, value)
            End Set
        End Property

        Public Shared Property ShowResourcesCustom As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_CUSTOM, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_CUSTOM, value)
            End Set
        End Property

        Public Shared Property ShowResourcesCompletion As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_COMPLETION, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_COMPLETION, value)
            End Set
        End Property

        ''' <summary>
        ''' Read only by GetActiveFilters, which adds ContractCommons when it is on; no bit mask
        ''' uses it.
        ''' </summary>
        Public Shared Property ShowResourcesContractCommon As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_CONTRACT_COMMON, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_CONTRACT_COMMON, value)
            End Set
        End Property

        ''' <summary>
        ''' Read only by GetActiveFilters, which adds ContractSpecifics when it is on.
        ''' </summary>
        Public Shared Property ShowResourcesContractSpecific As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_CONTRACT_SPECIFIC, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_CONTRACT_SPECIFIC, value)
            End Set
        End Property

        ''' <summary>
        ''' Contributes 64 to the classification-item mask and 128 to GetEntityTypeBitwise, so the
        ''' two layouts give different values for the same flag.
        ''' </summary>
        Public Shared Property ShowResourcesFacilityManagement As Boolean
            Get
                Return Convert.ToBoolean(ReadRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_FACILITY_MANAGEMENT, Boolean.TrueString))
            End Get
            Set(value As Boolean)
                WriteRegistry(Registry.CurrentUser, REGLOC_DISPLAY_RESOURCES, REGNAME_SHOW_RESOURCE_FACILITY_MANAGEMENT, value)
            End Set
        End Property

    End Class
End Namespace
