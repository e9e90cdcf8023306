Imports System.Xml.Linq
Imports DorvaBex

Namespace Global.ElteNex

    ''' <summary>
    ''' What the super box, the super panel or an editor menu hands the host for one keyword: the new
    ''' page XML of its value, the keywords it goes to, and the clauses, links, spaces, documents and
    ''' QUAVOVEX Plus items to add or remove with it. The host sets Cancelled when the user backs out.
    ''' </summary>
    Public Class QUAVOVEXSuperBoxResultEventArgs
        Inherits EventArgs

        Private m_objKeyword As Keyword

        Public Sub New()
        End Sub

        Public Sub New(ByVal objKeyword As Keyword, ByVal objQUAVOVEXPageXML As XElement)
            m_objKeyword = objKeyword
            QUAVOVEXPageXML = objQUAVOVEXPageXML
            If objKeyword IsNot Nothing Then TargetKeywords = New List(Of Keyword) From {objKeyword}
        End Sub

        ''' <summary>The keyword the result was made for; else the first of the target keywords.</summary>
        Public Property Keyword As Keyword
            Get
                If m_objKeyword Is Nothing AndAlso TargetKeywords IsNot Nothing Then Return TargetKeywords.FirstOrDefault()
                Return m_objKeyword
            End Get
            Set(value As Keyword)
                m_objKeyword = value
            End Set
        End Property

        Public Property TargetKeywords As List(Of Keyword) = New List(Of Keyword)
        ''' <summary>The keyword's new value (page XML); Nothing leaves the value as it is.</summary>
        Public Property QUAVOVEXPageXML As XElement
        ''' <summary>The new selection mode of the keyword; Nothing leaves it as it is.</summary>
        Public Property KeywordSelectionMode As Integer?
        Public Property CurrentSystemOrPrelimID As Guid

        Public Property ClausesToDownload As QUAVOVEXOnlineService.EntityClassificationItem() = {}
        Public Property ClausesToRemove As String() = {}
        Public Property ClauseLinksToRemove As String() = {}
        Public Property ClausesToLinkTo As Entity() = {}
        Public Property ClauseToReset As String
        Public Property ClauseOverride As String

        Public Property Spaces As Space() = {}
        Public Property DrawingsAndDocuments As DrawingAndDocument() = {}

        Public Property QUAVOVEXPlusManufacturer As Manufacturer
        Public Property QUAVOVEXPlusProductReference As ManufacturerLinkInfo
        Public Property QUAVOVEXPlusProductReferenceXML As XElement
        Public Property QUAVOVEXPlusDataToRemove As String() = {}

        Public Property Cancelled As Boolean
        Public Property IsFromSuperboxDropdown As Boolean
        Public Property ForOfficeMasterEditor As Boolean
        Public Property AddingClauseToSchedule As Boolean
        ''' <summary>The page XML's single child is added under the keyword's value instead of replacing it.</summary>
        Public Property AppendToKeywordValue As Boolean
        ''' <summary>The progress dialog the host shows while it carries the result out.</summary>
        Public Property ProgressBarType As CacheProgressDialogType.Type

        ''' <summary>
        ''' True when the result changes the keyword's value alone: no clause, link, space, document
        ''' or QUAVOVEX Plus item comes or goes with it and its selection mode stays.
        ''' </summary>
        Public ReadOnly Property SimpleChange As Boolean
            Get
                Return IsEmpty(ClausesToDownload) AndAlso IsEmpty(ClausesToRemove) AndAlso IsEmpty(ClauseLinksToRemove) AndAlso
                    IsEmpty(ClausesToLinkTo) AndAlso String.IsNullOrEmpty(ClauseToReset) AndAlso String.IsNullOrEmpty(ClauseOverride) AndAlso
                    IsEmpty(Spaces) AndAlso IsEmpty(DrawingsAndDocuments) AndAlso IsEmpty(QUAVOVEXPlusDataToRemove) AndAlso
                    QUAVOVEXPlusManufacturer Is Nothing AndAlso QUAVOVEXPlusProductReference Is Nothing AndAlso
                    Not KeywordSelectionMode.HasValue
            End Get
        End Property

        Private Shared Function IsEmpty(ByVal items As Array) As Boolean
            Return items Is Nothing OrElse items.Length = 0
        End Function

    End Class

End Namespace
