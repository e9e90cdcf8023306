' Holds one keyword of a specification as change-tracked state. Most setters compare the new value
' with the stored one and, only on a real change, pass the property name and the previous value to
' OnPropertyChanged; the checkout, numeric and date fields are plain stores. The keyword value is
' kept as an XML fragment: the KeywordValue getter re-parses it and swaps in link titles read from
' the parent specification's cache, while the inner-text and indexing properties reduce it to
' plain text. Visibility and exclusion come from an exclusion flag plus raw status numbers, one
' per document stage, so KeywordStatus and the checks built on it need ParentSpec.Stage to be
' Performance or Full. CreateKeyword gives a new keyword its identity and parent, and the GetXML
' wrappers forward to a three-argument GetXML with Full or Scope output.
Imports System.Web.HttpUtility
Imports System.Xml.Linq
Imports DorvaBex.QUAVOVEXSpecObject
Imports XmlDiffPatch

Partial Public Class Keyword
    Inherits QUAVOVEXSpecObject
    Implements IHasUserGuidance

#Region "Constants"
    ''' <summary>
    ''' Each NAME/ID pair describes one fixed keyword. IsProductReference, IsSystemReference,
    ''' IsManufacturer, IsSystemManufacturer and IsSuppliedBy compare the ID strings with AuthEnvID.
    ''' </summary>
    Public Const SYSTEM_MANUFACTURER_KEYWORD_NAME As String = "System manufacturer"
    Public Const SYSTEM_MANUFACTURER_KEYWORD_ID As String = "1"

    Public Const MANUFACTURER_KEYWORD_NAME As String = "Manufacturer"
    Public Const MANUFACTURER_KEYWORD_ID As String = "30"

    Public Const PRODUCT_REFERENCE_KEYWORD_NAME As String = "Product reference"
    Public Const PRODUCT_REFERENCE_KEYWORD_ID As String = "1191"

    Public Const SUPPLIED_BY_KEYWORD_NAME As String = "Supplied by"
    Public Const SUPPLIED_BY_KEYWORD_ID As String = "20260"

    Public Const SYSTEM_REFERENCE_KEYWORD_NAME As String = "System reference"
    Public Const SYSTEM_REFERENCE_KEYWORD_ID As String = "16692"

    Private Const UserGeneratedSuffix As String = "_USR"

#End Region

#Region "Internals"
    ''' <summary>
    ''' Every instance, including those made by CreateKeyword, starts with IncludeValidateInfo
    ''' False, and the flag changes only when a caller sets it.
    ''' </summary>
    Public Sub New()
        Me.IncludeValidateInfo = False
    End Sub

    ''' <summary>
    ''' Sets a new random KeywordID, local creation time and the QUAVOVEXAuthored type. Status,
    ''' value and stage fields stay at their defaults.
    ''' </summary>
    Public Shared Function CreateKeyword(ByVal objParent As Specification) As Keyword
        Dim objKeyword As Keyword
        Dim dtmDateTime As DateTime

        dtmDateTime = Date.Now
        objKeyword = New Keyword

        With objKeyword
            ' These assignments go through the property setters, so a fresh keyword raises change
            ' notifications for KeywordID and CreatedDate, and for KeywordType when
            ' QUAVOVEXAuthored differs from the field default.
            .KeywordID = Guid.NewGuid
            .ParentSpec = objParent
            .CreatedDate = dtmDateTime
            .KeywordType = KeywordTypes.QUAVOVEXAuthored
        End With
        Return objKeyword
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Maps the IHasUserGuidance identity straight onto KeywordID, so a change made through
    ''' GenericId is reported under the name KeywordID, not GenericId.
    ''' </summary>
    Public Property GenericId As Guid Implements IHasUserGuidance.GenericId
        Get
            Return Me.KeywordID
        End Get
        Set(ByVal value As Guid)
            Me.KeywordID = value
        End Set
    End Property

#Region "Scalar Props"
    Private m_objKeywordID As Guid
    Public Property KeywordID() As Guid
        Get
            Return m_objKeywordID
        End Get
        Set(ByVal value As Guid)
            ' Guid is a value type, so this is a plain value check, and assigning the current ID
            ' again does nothing and raises no notification.
            If value <> m_objKeywordID Then
                Dim objPreviousValue As Guid
                objPreviousValue = m_objKeywordID
                m_objKeywordID = value
                OnPropertyChanged("KeywordID", objPreviousValue)
            End If
        End Set
    End Property

    Private m_objQUAVOVEXKeywordID As String
    Public Property QUAVOVEXKeywordID() As String
        Get
            Return m_objQUAVOVEXKeywordID
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them neither stores the new value nor raises OnPropertyChanged. The same
            ' holds for every String setter in this class.
            If value <> m_objQUAVOVEXKeywordID Then
                Dim objPreviousValue As String
                objPreviousValue = m_objQUAVOVEXKeywordID
                m_objQUAVOVEXKeywordID = value
                OnPropertyChanged("QUAVOVEXKeywordID", objPreviousValue)
            End If
        End Set
    End Property

    Private m_strKeywordName As String
    Public Property KeywordName() As String
        Get
            Return m_strKeywordName
        End Get
        Set(ByVal value As String)
            If value <> m_strKeywordName Then
                Dim strPrevValue As String = m_strKeywordName
                m_strKeywordName = value
                OnPropertyChanged("KeywordName", strPrevValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raw XML fragment exactly as assigned. KeywordValue returns a rewritten copy of it, and
    ''' UncleanedKeywordValue returns it untouched.
    ''' </summary>
    Private m_strKeywordValue As String
    Public Property KeywordValue() As String
        Get
            Dim strKeywordValue As String

            ' Each read re-parses the stored XML and queries the cache, so the result can change
            ' when cached link titles change even though the field itself does not.
            strKeywordValue = GetLinkTitles(m_strKeywordValue)

            Return strKeywordValue
        End Get
        Set(ByVal value As String)
            ' Compares against the raw stored text, not the rewritten getter result. Assigning
            ' back what KeywordValue returned after a title swap therefore counts as a change and
            ' stores the rewritten markup.
            If value <> m_strKeywordValue Then
                Dim strPrevValue As String = m_strKeywordValue
                m_strKeywordValue = value
                OnPropertyChanged("KeywordValue", strPrevValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored text without the link-title rewrite, so it never touches ParentSpec or
    ''' the cache and never parses the XML.
    ''' </summary>
    Public ReadOnly Property UncleanedKeywordValue() As String
        Get
            Return m_strKeywordValue
        End Get
    End Property

    ''' <summary>
    ''' Builds the display form of the value by rewriting each RlEnt element in place. Null or empty
    ''' input comes back unchanged. Any other input must be a single well-formed XML element, or
    ''' XElement.Parse throws XmlException. Whitespace is preserved on load so that text spacing
    ''' survives the trip back through ToString.
    ''' </summary>
    Private Function GetLinkTitles(ByVal keywordValue As String) As String
        Dim keywordValueWithLinkTitle As String
        Dim keywordDoc As XElement
        Dim relatedEntityID As Guid
        Dim keywordLinkInfo As KeywordLinkInfo

        If Not String.IsNullOrEmpty(keywordValue) Then

            keywordDoc = XElement.Parse(keywordValue, LoadOptions.PreserveWhitespace)

            ' Descendants finds RlEnt at any depth, but only in the empty namespace; elements in
            ' any other namespace are left as they are.
            For Each keywordXElem In keywordDoc.Descendants(XName.Get("RlEnt", String.Empty))
                relatedEntityID = Guid.Empty
                ' A missing or malformed id attribute leaves relatedEntityID as Guid.Empty, and
                ' the cache lookup still runs with that value.
                Guid.TryParse(keywordXElem.@id, relatedEntityID)

                ' The cache key comes from GetEntityKey over this keyword's ID and the linked
                ' entity's ID. ParentSpec must be set here, or the cache access fails with
                ' NullReferenceException.
                Dim id As Integer = GetEntityKey(Of KeywordLinkInfo)(KeywordID, relatedEntityID)

                keywordLinkInfo = ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo)(id)

                ' When a cached link exists, every Txt under this RlEnt, at any depth, is removed,
                ' and one new Txt holding LinkTitle is appended as its last child. For example, an
                ' RlEnt containing Txt "Old" with a cached title "New" ends up containing Txt
                ' "New". Without a cached link, the element keeps its existing Txt.
                If keywordLinkInfo IsNot Nothing Then

                    'remove the Text element value
                    keywordXElem.Descendants(XName.Get("Txt", String.Empty)).Remove()

                    'add a new Text element value
                    keywordXElem.Add(<Txt><%= keywordLinkInfo.LinkTitle %></Txt>)
                End If
            Next

            ' The modified tree is serialized again, so the caller gets freshly written markup
            ' rather than the stored string.
            keywordValueWithLinkTitle = keywordDoc.ToString
        Else
            keywordValueWithLinkTitle = keywordValue
        End If


        Return keywordValueWithLinkTitle
    End Function

    ''' <summary>
    ''' Joins every text node of the stored XML, link text included, and returns an empty string
    ''' when nothing is stored.
    ''' </summary>
    Public ReadOnly Property KeywordValueInnerText() As String
        Get
            Dim keywordDoc As XElement
            KeywordValueInnerText = String.Empty
            If Not String.IsNullOrEmpty(UncleanedKeywordValue) Then
                ' Parse runs without PreserveWhitespace, so whitespace-only text nodes between
                ' elements are dropped. Malformed XML throws XmlException.
                keywordDoc = XElement.Parse(UncleanedKeywordValue)

                ' XElement.Value joins all descendant text in document order; for example, <V>A
                ' <B>b</B></V> gives "A b".
                KeywordValueInnerText = keywordDoc.Value
            End If
        End Get
    End Property

    ''' <summary>
    ''' This property reads the value of a keyword for indexing in search
    ''' The key difference to KeywordValueInnerText is that the embedded link
    ''' text is removed
    ''' </summary>
    Public ReadOnly Property ClauseItemValueForIndexing() As String
        Get
            Dim keywordDoc As XElement
            ClauseItemValueForIndexing = String.Empty
            If Not String.IsNullOrEmpty(UncleanedKeywordValue) Then
                ' Whitespace is kept here, so the indexed text keeps the spacing written between
                ' elements.
                keywordDoc = XElement.Parse(UncleanedKeywordValue, LoadOptions.PreserveWhitespace)
                ' Strips the Src, Tpe and Tpe2 children of top-level EL elements before the text
                ' is taken. For <V>See <EL><Src>s</Src><Txt>t</Txt></EL></V> the result is "See
                ' t", because the Txt child of an EL stays.
                RemoveHyperLinkElements(keywordDoc)
                ClauseItemValueForIndexing = keywordDoc.Value
            End If
        End Get
    End Property

    ''' <summary>
    ''' Works one level down only. EL elements must be direct children of the element passed in, and
    ''' only their direct Src, Tpe and Tpe2 children are removed, so an EL nested deeper keeps all
    ''' its parts. The EL list is copied with ToList before any removal, and the Remove extension
    ''' takes its own snapshot, so removing nodes does not disturb the iteration.
    ''' </summary>
    Private Sub RemoveHyperLinkElements(ByVal element As XElement)
        Dim elelemnts As List(Of XElement) = element.Elements.Where(
            Function(el As XElement) el.Name = "EL").ToList()
        For Each elelement In elelemnts

            elelement.Elements.Where(Function(el As XElement) el.Name = "Src" OrElse el.Name = "Tpe" OrElse el.Name = "Tpe2").Remove()

        Next
    End Sub

    ''' <summary>
    ''' Raw per-stage status numbers. KeywordStatus maps Status01 to the Performance stage and
    ''' Status02 to the Full stage, and otherwise only zeroes Status03 to Status05 on exclusion.
    ''' </summary>
    Private m_intStatus01 As Int32
    Private m_intStatus02 As Int32
    Private m_intStatus03 As Int32
    Private m_intStatus04 As Int32
    Private m_intStatus05 As Int32
    ''' <summary>
    ''' Held as Int32 although Excluded exposes it as Boolean. VB stores True as -1 and False as 0,
    ''' and reads any nonzero value back as True.
    ''' </summary>
    Private m_bExcluded As Int32


    ''' <summary>
    ''' Exclusion wins over stage status: when the flag is set, the stage is not even consulted.
    ''' Otherwise the stage picks the field, and any stage other than Performance or Full throws
    ''' ArgumentException.
    ''' </summary>
    Public Property KeywordStatus() As KeywordStatuses
        Get
            If Excluded Then Return KeywordStatuses.Excluded
            Dim intValue As Nullable(Of Integer)

            Select Case ParentSpec.Stage
                Case Specification.enumStages.Performance
                    intValue = Status01
                Case Specification.enumStages.Full
                    intValue = Status02
                Case Else
                    Throw New ArgumentException("Invalid document stage")
            End Select

            If intValue Is Nothing Then
                Return KeywordStatuses.Visible
            Else
                ' Enum.Parse turns the stored number into a KeywordStatuses value, including
                ' numbers that match no named member.
                Return CType([Enum].Parse(GetType(KeywordStatuses), intValue), KeywordStatuses)
            End If
        End Get
        Set(ByVal value As KeywordStatuses)
            ' The current status is read first, so with the flag clear and an unsupported stage,
            ' the getter throws before anything is written.
            Dim kwdCur As KeywordStatuses = KeywordStatus
            ' Exclusion sets the flag and clears all five stage fields. If the flag is later
            ' cleared on its own, KeywordStatus reads the status number 0, not the status held
            ' before exclusion.
            If value = KeywordStatuses.Excluded Then
                Excluded = True
                Status01 = 0
                Status02 = 0
                Status03 = 0
                Status04 = 0
                Status05 = 0
                Return
            End If
            ' Any other status clears the flag and writes only the field for the current stage.
            ' The other stage's field keeps its value, so Performance and Full can hold different
            ' statuses.
            Excluded = False
            Select Case ParentSpec.Stage
                Case Specification.enumStages.Performance
                    Status01 = value
                Case Specification.enumStages.Full
                    Status02 = value
                Case Else
                    Throw New ArgumentException("Invalid document stage")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The checkout fields are plain stores: their setters skip equal values but raise no
    ''' OnPropertyChanged.
    ''' </summary>
    Private m_strCheckedOutUserId As String
    <DataOnly()>
    Public Overridable Property CheckedOutUserId() As String
        Get
            Return m_strCheckedOutUserId
        End Get
        Set(ByVal AccountId As String)
            If AccountId <> m_strCheckedOutUserId Then
                Dim lastStatus As String = m_strCheckedOutUserId

                m_strCheckedOutUserId = AccountId

            End If
        End Set
    End Property
    Private m_objCheckedOutTime As Nullable(Of Date)
    <DataOnly()>
    Public Overridable Property CheckedOutTime() As Nullable(Of Date)
        Get
            Return m_objCheckedOutTime
        End Get
        Set(ByVal PublishedTime As Nullable(Of Date))
            ' Nullable Equals treats two Nothing values as equal and otherwise compares the
            ' values, so only a real change is stored.
            If m_objCheckedOutTime.Equals(PublishedTime) = False Then
                Dim lastTime As Nullable(Of Date) = m_objCheckedOutTime

                m_objCheckedOutTime = PublishedTime

            End If
        End Set
    End Property
    Private m_strCheckedOutMachine As String
    <DataOnly()>
    Public Overridable Property CheckedOutMachine() As String
        Get
            Return m_strCheckedOutMachine
        End Get
        Set(ByVal MachineId As String)
            If MachineId <> m_strCheckedOutMachine Then
                Dim lastVersionNo As String = m_strCheckedOutMachine

                m_strCheckedOutMachine = MachineId

            End If
        End Set
    End Property

    Private m_intCheckedOutLockCount As Nullable(Of Integer)
    <DataOnly()>
    Public Overridable Property CheckedOutLockCount() As Nullable(Of Integer)
        Get
            Return m_intCheckedOutLockCount
        End Get
        Set(ByVal LockCount As Nullable(Of Integer))
            If m_intCheckedOutLockCount.Equals(LockCount) = False Then
                Dim lastIt As Nullable(Of Integer) = m_intCheckedOutLockCount

                m_intCheckedOutLockCount = LockCount

            End If
        End Set
    End Property

    ''' <summary>
    ''' Expose the raw status fields. Quite how to go about exposing status for combined versions?
    ''' </summary>
    Friend Property Status01() As Int32
        Get
            Return m_intStatus01
        End Get
        Set(ByVal value As Int32)
            ' The status setters report the raw field name, such as Status01, not KeywordStatus.
            If value <> m_intStatus01 Then
                Dim prevStatus As Int32 = m_intStatus01
                m_intStatus01 = value
                OnPropertyChanged("Status01", prevStatus)
            End If
        End Set
    End Property
    Friend Property Status02() As Int32
        Get
            Return m_intStatus02
        End Get
        Set(ByVal value As Int32)
            If value <> m_intStatus02 Then
                Dim prevStatus As Int32 = m_intStatus02
                m_intStatus02 = value
                OnPropertyChanged("Status02", prevStatus)
            End If
        End Set
    End Property
    Friend Property Status03() As Int32
        Get
            Return m_intStatus03
        End Get
        Set(ByVal value As Int32)
            If value <> m_intStatus03 Then
                Dim prevStatus As Int32 = m_intStatus03
                m_intStatus03 = value
                OnPropertyChanged("Status03", prevStatus)
            End If
        End Set
    End Property
    Friend Property Status04() As Int32
        Get
            Return m_intStatus04
        End Get
        Set(ByVal value As Int32)
            If value <> m_intStatus04 Then
                Dim prevStatus As Int32 = m_intStatus04
                m_intStatus04 = value
                OnPropertyChanged("Status04", prevStatus)
            End If
        End Set
    End Property
    Friend Property Status05() As Int32
        Get
            Return m_intStatus05
        End Get
        Set(ByVal value As Int32)
            If value <> m_intStatus05 Then
                Dim prevStatus As Int32 = m_intStatus05
                m_intStatus05 = value
                OnPropertyChanged("Status05", prevStatus)
            End If
        End Set
    End Property

    Friend Property Excluded() As Boolean
        Get
            ' Any nonzero stored value reads as True.
            Return m_bExcluded
        End Get
        Set(ByVal bExcluded As Boolean)
            If bExcluded <> Me.m_bExcluded Then
                ' The previous value is reported as the raw integer. A notification after setting
                ' True carries 0, and one after clearing the flag carries -1.
                Dim prevExcluded As Int32 = m_bExcluded
                m_bExcluded = bExcluded
                OnPropertyChanged("Excluded", prevExcluded)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads true for OverridenByQUAVOVEXPlus as well as Excluded. Setting False only clears the
    ''' flag, so an overridden keyword still reads as excluded.
    ''' </summary>
    Public Overrides Property IsExcluded As Boolean
        Get
            Select Case KeywordStatus
                Case KeywordStatuses.Excluded, KeywordStatuses.OverridenByQUAVOVEXPlus

                    Return True
                Case Else
                    Return False
            End Select
        End Get
        Set(value As Boolean)
            ' Only the exclusion flag changes here. The status fields are left as they are, unlike
            ' the Excluded branch of the KeywordStatus setter.
            Excluded = value
        End Set
    End Property

    ''' <summary>
    ''' Only the Visible status counts as visible.
    ''' </summary>
    Public ReadOnly Property IsVisible() As Boolean
        Get
            ' Like IsExcluded and IsParked, this reads KeywordStatus, so it throws
            ' ArgumentException for an unsupported stage unless the exclusion flag is set.
            Select Case KeywordStatus
                Case KeywordStatuses.Visible
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public ReadOnly Property IsParked As Boolean
        Get
            Select Case KeywordStatus
                Case KeywordStatuses.Parked
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public ReadOnly Property IsTypeKeyword As Boolean
        Get
            ' True only when GuidanceID equals the literal; a Nothing GuidanceID gives False.
            Select Case GuidanceID
                Case "U_Tpe"
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property


    ''' <summary>
    ''' SortOrder and the other Nullable DataOnly setters below use Nullable Equals, so setting
    ''' Nothing over Nothing, or a value over the same value, raises no notification.
    ''' </summary>
    Private m_intSortOrder As Nullable(Of Integer)
    <DataOnly()>
    Public Property SortOrder() As Nullable(Of Integer)
        Get
            Return m_intSortOrder
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            If m_intSortOrder.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Integer) = m_intSortOrder

                m_intSortOrder = Value
                OnPropertyChanged("SortOrder", lastValue)
            End If
        End Set
    End Property

    Private m_intSelectionMode As Nullable(Of Integer)
    <DataOnly()>
    Public Property SelectionMode() As Nullable(Of Integer)
        Get
            Return m_intSelectionMode
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            If m_intSelectionMode.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Integer) = m_intSelectionMode

                m_intSelectionMode = Value
                OnPropertyChanged("SelectionMode", lastValue)

            End If
        End Set
    End Property


    Private m_bIsEditableByDefault As Nullable(Of Boolean)
    <DataOnly()>
    Public Property IsEditableByDefault() As Nullable(Of Boolean)
        Get
            Return m_bIsEditableByDefault
        End Get
        Set(ByVal Value As Nullable(Of Boolean))
            If m_bIsEditableByDefault.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Boolean) = m_bIsEditableByDefault

                m_bIsEditableByDefault = Value
                OnPropertyChanged("IsEditableByDefault", lastValue)

            End If
        End Set
    End Property


    Private m_objGuidanceID As String
    Public Property GuidanceID() As String
        Get
            Return m_objGuidanceID
        End Get
        Set(ByVal value As String)
            If value <> m_objGuidanceID Then
                Dim objPreviousValue As String
                objPreviousValue = m_objGuidanceID
                m_objGuidanceID = value
                OnPropertyChanged("GuidanceID", objPreviousValue)
            End If
        End Set
    End Property



    Private m_intConstraint As Nullable(Of Integer)
    <DataOnly()>
    Public Property Constraint() As Nullable(Of Integer)
        Get
            Return m_intConstraint
        End Get
        Set(ByVal Value As Nullable(Of Integer))
            If m_intConstraint.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Integer) = m_intConstraint

                m_intConstraint = Value
                OnPropertyChanged("Constraint", lastValue)

            End If
        End Set
    End Property


    Private m_bHasSuggestedValues As Nullable(Of Boolean)
    ''' <summary>
    ''' A tri-state indicator
    ''' </summary>
    <DataOnly()>
    Public Property HasSVals() As Nullable(Of Boolean)
        Get
            ' Only Universal keywords report the stored tri-state value; every other type reads as
            ' True whatever was stored. HasSVals is therefore Nothing only for a Universal keyword
            ' whose field is unset or set to Nothing.
            If KeywordType = KeywordTypes.Universal Then
                Return m_bHasSuggestedValues
            End If
            Return True

        End Get
        Set(value As Nullable(Of Boolean))
            ' The setter stores and notifies regardless of KeywordType, so a value set on a
            ' non-Universal keyword shows up once its type becomes Universal.
            If m_bHasSuggestedValues.Equals(value) = False Then
                Dim lastValue As Nullable(Of Boolean) = m_bHasSuggestedValues

                m_bHasSuggestedValues = value
                OnPropertyChanged("HasSVals", lastValue)

            End If
        End Set
    End Property

    Public ReadOnly Property IsSpecialKeyword As Boolean
        Get
            ' True for the Universal and Relational keyword types only.
            If m_objKeywordType = KeywordTypes.Universal OrElse m_objKeywordType = KeywordTypes.Relational Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private m_bIsComponent As Nullable(Of Boolean)
    <DataOnly()>
    Public Property IsComponent() As Nullable(Of Boolean)
        Get
            Return m_bIsComponent
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            If m_bIsComponent.Equals(value) = False Then
                Dim lastValue As Nullable(Of Boolean) = m_bIsComponent

                m_bIsComponent = value
                OnPropertyChanged("IsComponent", lastValue)
            End If
        End Set
    End Property


    Private m_objKeywordType As KeywordTypes
    Public Property KeywordType() As KeywordTypes
        Get
            Return m_objKeywordType
        End Get
        Set(ByVal value As KeywordTypes)
            If value <> m_objKeywordType Then
                Dim objPreviousValue As KeywordTypes
                objPreviousValue = m_objKeywordType
                m_objKeywordType = value
                OnPropertyChanged("KeywordType", objPreviousValue)
            End If
        End Set
    End Property

    Private m_strLastModifiedQUAVOVEXAuthorID As String
    Public Property LastModifiedQUAVOVEXAuthorID() As String
        Get
            Return m_strLastModifiedQUAVOVEXAuthorID
        End Get
        Set(ByVal value As String)
            If value <> m_strLastModifiedQUAVOVEXAuthorID Then
                Dim strPrevValue As String = m_strLastModifiedQUAVOVEXAuthorID
                m_strLastModifiedQUAVOVEXAuthorID = value
                OnPropertyChanged("LastModifiedQUAVOVEXAuthorID", strPrevValue)
            End If
        End Set
    End Property

    Private m_strLastModifiedQUAVOVEXEditorID As String
    Public Property LastModifiedQUAVOVEXEditorID() As String
        Get
            Return m_strLastModifiedQUAVOVEXEditorID
        End Get
        Set(ByVal value As String)
            If value <> m_strLastModifiedQUAVOVEXEditorID Then
                Dim strPrevValue As String = m_strLastModifiedQUAVOVEXEditorID
                m_strLastModifiedQUAVOVEXEditorID = value
                OnPropertyChanged("LastModifiedQUAVOVEXEditorID", strPrevValue)
            End If
        End Set
    End Property

    Private m_strLastModifiedUserID As String
    Public Property LastModifiedUserID() As String
        Get
            Return m_strLastModifiedUserID
        End Get
        Set(ByVal value As String)
            If value <> m_strLastModifiedUserID Then
                Dim strPrevValue As String = m_strLastModifiedUserID
                m_strLastModifiedUserID = value
                OnPropertyChanged("LastModifiedUserID", strPrevValue)
            End If
        End Set
    End Property

    Private m_objLastModifiedDate As Nullable(Of DateTime)
    Public Property LastModifiedDate() As Nullable(Of DateTime)
        Get
            Return m_objLastModifiedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            If m_objLastModifiedDate.Equals(value) = False Then
                Dim objPreviousValue As Nullable(Of DateTime) = m_objLastModifiedDate
                m_objLastModifiedDate = value
                OnPropertyChanged("LastModifiedDate", objPreviousValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Short form of KeywordType used for storage. The getter never yields Nothing, and
    ''' Convert.ToInt16 throws OverflowException if the enum holds a number outside the Short range.
    ''' </summary>
    Friend Property InternalKeywordType() As Short?
        Get
            Return Convert.ToInt16(m_objKeywordType)
        End Get
        Set(ByVal value As Short?)
            ' Null or an unparseable value falls back to QUAVOVEXAuthored. Enum.TryParse also
            ' accepts numbers with no defined member, which are stored as given. This path writes
            ' the field directly and raises no OnPropertyChanged.
            If (Not value.HasValue) OrElse [Enum].TryParse(CStr(value.Value), m_objKeywordType) = False Then
                m_objKeywordType = KeywordTypes.QUAVOVEXAuthored
            End If
        End Set
    End Property

    ''' <summary>
    ''' NumericValue and DateValue store any assignment directly, with no equality check and no
    ''' change notification.
    ''' </summary>
    Private m_decNumericValue As Nullable(Of Decimal)
    <DataOnly()>
    Public Property NumericValue() As Nullable(Of Decimal)
        Get
            Return m_decNumericValue
        End Get
        Set(ByVal Value As Nullable(Of Decimal))
            m_decNumericValue = Value
        End Set
    End Property

    Private m_objDateValue As Nullable(Of Date)
    <DataOnly()>
    Public Property DateValue() As Nullable(Of Date)
        Get
            Return m_objDateValue
        End Get
        Set(ByVal Value As Nullable(Of Date))
            m_objDateValue = Value
        End Set
    End Property

    Private m_bIsIdentifier As Nullable(Of Boolean)
    <DataOnly()>
    Public Property IsIdentifier() As Nullable(Of Boolean)
        Get
            Return m_bIsIdentifier
        End Get
        Set(ByVal Value As Nullable(Of Boolean))
            If m_bIsIdentifier.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Boolean) = m_bIsIdentifier

                m_bIsIdentifier = Value
                OnPropertyChanged("IsIdentifier", lastValue)

            End If
        End Set
    End Property


    ' This is called GuidanceId in QUAVOVEX Create
    Private m_strAuthEnvID As String
    ''' <summary>
    ''' The IsProductReference, IsSystemReference, IsManufacturer, IsSystemManufacturer and
    ''' IsSuppliedBy checks compare this value with the *_KEYWORD_ID constants.
    ''' </summary>
    Public Property AuthEnvID() As String
        Get
            Return m_strAuthEnvID
        End Get
        Set(ByVal value As String)
            If value <> m_strAuthEnvID Then
                Dim strPrevValue As String = m_strAuthEnvID
                m_strAuthEnvID = value
                OnPropertyChanged("AuthEnvID", strPrevValue)
            End If
        End Set
    End Property

    Private m_bIsTemporaryValidate As Nullable(Of Boolean)
    <DataOnly()>
    Public Property IsTemporaryValidate() As Nullable(Of Boolean)
        Get
            Return m_bIsTemporaryValidate
        End Get
        Set(ByVal Value As Nullable(Of Boolean))
            If m_bIsTemporaryValidate.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Boolean) = m_bIsTemporaryValidate

                m_bIsTemporaryValidate = Value
                OnPropertyChanged("IsTemporaryValidate", lastValue)

            End If
        End Set
    End Property

    Private m_objValidatePollingID As Nullable(Of Guid)
    <DataOnly()>
    Public Property ValidatePollingID() As Nullable(Of Guid)
        Get
            Return m_objValidatePollingID
        End Get
        Set(ByVal Value As Nullable(Of Guid))
            If m_objValidatePollingID.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Guid) = m_objValidatePollingID

                m_objValidatePollingID = Value
                OnPropertyChanged("ValidatePollingID", lastValue)

            End If
        End Set
    End Property

    Private m_objOfficeMasterID As Nullable(Of Guid)
    <DataOnly()>
    Public Property OfficeMasterID() As Nullable(Of Guid)
        Get
            Return m_objOfficeMasterID
        End Get
        Set(ByVal Value As Nullable(Of Guid))
            If m_objOfficeMasterID.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Guid) = m_objOfficeMasterID

                m_objOfficeMasterID = Value
                OnPropertyChanged("OfficeMasterID", lastValue)
            End If
        End Set
    End Property

    Private m_objCreatedDate As Nullable(Of DateTime)
    Public Property CreatedDate() As Nullable(Of DateTime)
        Get
            Return m_objCreatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            If m_objCreatedDate.Equals(value) = False Then
                Dim objPreviousValue As Nullable(Of DateTime) = m_objCreatedDate
                m_objCreatedDate = value
                OnPropertyChanged("CreatedDate", objPreviousValue)
            End If
        End Set
    End Property

    Private m_strCompilerID As String
    Public Property CompilerID() As String
        Get
            Return m_strCompilerID
        End Get
        Set(ByVal value As String)
            If value <> m_strCompilerID Then
                Dim strPrevValue As String = m_strCompilerID
                m_strCompilerID = value
                OnPropertyChanged("CompilerID", strPrevValue)
            End If
        End Set
    End Property

    Private m_objLastQUAVOVEXValidatedDate As Nullable(Of DateTime)
    Public Property LastQUAVOVEXValidatedDate() As Nullable(Of DateTime)
        Get
            Return m_objLastQUAVOVEXValidatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            If m_objLastQUAVOVEXValidatedDate.Equals(value) = False Then
                Dim objPreviousValue As Nullable(Of DateTime) = m_objLastQUAVOVEXValidatedDate
                m_objLastQUAVOVEXValidatedDate = value
                OnPropertyChanged("LastQUAVOVEXValidatedDate", objPreviousValue)
            End If
        End Set
    End Property

    Private m_objLastOMValidatedDate As Nullable(Of DateTime)
    Public Property LastOMValidatedDate() As Nullable(Of DateTime)
        Get
            Return m_objLastOMValidatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            If m_objLastOMValidatedDate.Equals(value) = False Then
                Dim objPreviousValue As Nullable(Of DateTime) = m_objLastOMValidatedDate
                m_objLastOMValidatedDate = value
                OnPropertyChanged("LastOMValidatedDate", objPreviousValue)
            End If
        End Set
    End Property

    Private m_objParentEntityID As Nullable(Of Guid)
    Public Property ParentEntityID() As Nullable(Of Guid)
        Get
            Return m_objParentEntityID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If m_objParentEntityID.Equals(value) = False Then
                Dim objPreviousValue As Nullable(Of Guid)
                objPreviousValue = m_objParentEntityID
                m_objParentEntityID = value
                OnPropertyChanged("ParentEntityID", objPreviousValue)
            End If
        End Set
    End Property

    Private m_objParentKeywordID As Nullable(Of Guid)
    Public Property ParentKeywordID() As Nullable(Of Guid)
        Get
            Return m_objParentKeywordID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If m_objParentKeywordID.Equals(value) = False Then
                Dim objPreviousValue As Nullable(Of Guid)
                objPreviousValue = m_objParentKeywordID
                m_objParentKeywordID = value
                OnPropertyChanged("ParentKeywordID", objPreviousValue)
            End If
        End Set
    End Property


    Private m_objPrimarySourceDocumentID As Nullable(Of Guid)
    Public Property PrimarySourceDocumentID() As Nullable(Of Guid)
        Get
            Return m_objPrimarySourceDocumentID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If m_objPrimarySourceDocumentID.Equals(value) = False Then
                Dim lastValue As Nullable(Of Guid) = m_objPrimarySourceDocumentID
                m_objPrimarySourceDocumentID = value
                OnPropertyChanged("PrimarySourceDocumentID", lastValue)
            End If
        End Set
    End Property

    Private m_objSourceKeywordID As Nullable(Of Guid)
    Public Overridable Property SourceKeywordID() As Nullable(Of Guid)
        Get
            Return m_objSourceKeywordID
        End Get
        Set(ByVal Value As Nullable(Of Guid))
            If m_objSourceKeywordID.Equals(Value) = False Then
                Dim lastValue As Nullable(Of Guid) = m_objSourceKeywordID

                m_objSourceKeywordID = Value
                OnPropertyChanged("SourceKeywordID", lastValue)

            End If
        End Set
    End Property
    ''' <summary>
    ''' Builds the last-modified caption. It is empty when there is no LastModifiedDate, the date
    ''' alone when no user ID is set, and otherwise the date, a newline and the user ID. In the
    ''' format string, / stands for the current culture's date separator, so the output can differ
    ''' between cultures.
    ''' </summary>
    Public ReadOnly Property UpdateInfoText As String
        Get
            Dim envInfo As String = String.Empty
            If Me.LastModifiedDate.HasValue Then
                If Not String.IsNullOrEmpty(Me.LastModifiedUserID) Then
                    envInfo = Me.LastModifiedDate.GetValueOrDefault.ToString("dd/MM/yyyy") & System.Environment.NewLine & Me.LastModifiedUserID
                Else
                    envInfo = Me.LastModifiedDate.GetValueOrDefault.ToString("dd/MM/yyyy")
                End If
            End If

            Return envInfo

        End Get
    End Property

    ''' <summary>
    ''' Each read builds a new list from the parent entity's system links and skips links with no
    ''' SystemLink. ParentEntity must be set, or this throws.
    ''' </summary>
    Public ReadOnly Property ParentSystemIDs As List(Of Guid)
        Get
            Dim systemIDs As List(Of Guid) = Me.ParentEntity.GetParentSystemLinks.Where(Function(f) f.SystemLink IsNot Nothing).Select(Function(f) f.SystemLink.EntityID).ToList()

            ' With no system links, a PreliminaryEntity falls back to the parent ID of its primary
            ' classification item, if there is one, so the list can still be empty. Any other
            ' entity type falls back to its own EntityID, giving exactly one item.
            If Not systemIDs.Any Then
                If TypeOf Me.ParentEntity Is PreliminaryEntity Then
                    If Me.ParentEntity.PrimaryClassificationItem IsNot Nothing Then
                        If Me.ParentEntity.PrimaryClassificationItem.ParentClassificationItemID.HasValue Then
                            systemIDs.Add(Me.ParentEntity.PrimaryClassificationItem.ParentClassificationItemID.Value)
                        End If
                    End If
                Else
                    systemIDs.Add(Me.ParentEntity.EntityID)
                End If

            End If

            Return systemIDs

        End Get
    End Property

    Private _IncludeValidateInfo As Boolean
    Public Property IncludeValidateInfo As Boolean
        Get
            Return Me._IncludeValidateInfo
        End Get
        Set(value As Boolean)
            Me._IncludeValidateInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Counts at most three levels: a keyword whose ParentKeyword itself has a ParentKeyword is
    ''' level 3, however deep the chain goes.
    ''' </summary>
    Public ReadOnly Property KeywordLevel() As Integer
        Get
            Dim level As Integer = 1

            If ParentKeyword IsNot Nothing AndAlso ParentKeyword.ParentKeyword IsNot Nothing Then
                level = 3
            ElseIf ParentKeyword IsNot Nothing Then
                level = 2
            Else
                level = 1
            End If

            Return level

        End Get
    End Property

    ''' <summary>
    ''' String.Compare returns 0 only on a match. A Nothing AuthEnvID compares lower than any of the
    ''' ID strings, so these checks are False for it.
    ''' </summary>
    Public ReadOnly Property IsProductReference As Boolean
        Get
            Return String.Compare(AuthEnvID, PRODUCT_REFERENCE_KEYWORD_ID) = 0
        End Get
    End Property
    Public ReadOnly Property IsSystemReference As Boolean
        Get
            Return String.Compare(AuthEnvID, SYSTEM_REFERENCE_KEYWORD_ID) = 0
        End Get
    End Property
    Public ReadOnly Property IsManufacturer As Boolean
        Get
            Return String.Compare(AuthEnvID, MANUFACTURER_KEYWORD_ID) = 0
        End Get
    End Property
    Public ReadOnly Property IsSystemManufacturer As Boolean
        Get
            Return String.Compare(AuthEnvID, SYSTEM_MANUFACTURER_KEYWORD_ID) = 0
        End Get
    End Property
    Public ReadOnly Property IsSuppliedBy As Boolean
        Get
            Return String.Compare(AuthEnvID, SUPPLIED_BY_KEYWORD_ID) = 0
        End Get
    End Property
    Public ReadOnly Property IsLocationKeyword As Boolean
        Get
            ' Exact match on GuidanceID; a Nothing GuidanceID gives False.
            Return Me.GuidanceID = "U_Loc"
        End Get
    End Property

    Public ReadOnly Property HasLinkToEntity As Boolean
        Get
            ' Tests the rewritten KeywordValue, so each call parses the XML and reads the cache
            ' twice, once for the null check and once for Contains. The match is a plain substring
            ' test on the markup.
            Return Me.KeywordValue IsNot Nothing AndAlso Me.KeywordValue.Contains("<RlEnt")
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Both wrappers forward to the three-argument GetXML, whose parameters are the XML type, the
    ''' revision flag and the keywords, in that order. Full output can be a revision; scope output
    ''' never is.
    ''' </summary>
    Public Function GetXML(Optional ByVal clauseItems As Keyword() = Nothing, Optional ByVal isRevision As Boolean = False) As XElement

        Return GetXML(XMLTypes.Full, isRevision, clauseItems)
    End Function

    Public Function GetScopeXML(Optional ByVal objKeywords As Keyword() = Nothing) As XElement

        Return GetXML(XMLTypes.Scope, False, objKeywords)
    End Function

#End Region
End Class
