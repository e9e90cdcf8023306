' Builds a display-ready record from an OfficeMasterInfoLite service object. The constructor
' copies its fields and turns its tag list into a dictionary keyed by tag ID. When a PMContract is
' present, the constructor also derives GuidanceNotation and then strips letters from the clause
' number. ToString formats the result as classification, clause, title and draft state.
Imports ElteNex

Public Class OMCacheItem
#Region "Properties"
    Public Property OfficeMaster_ID As Guid
    Public Property Classification As String
    Public Property Clause_Number As String
    Public Property GuidanceNotation As String = String.Empty
    Public Property Contract As String
    Public Property Title As String
    Public Property Entity_Type As Integer
    Public Property IsDraft As Boolean
    Public Property LastModifiedDate As Date?
    Public Property LastModifiedBy As String
    Public Property CheckedOutDate As Nullable(Of Date)
    Public Property CheckedOutBy As String
    Public Property IsReadOnly As Boolean
    Public Property HasParents As Integer
    Public Property HasChildren As Integer
    Public Property QuickTags As String
    Public Property Tags As Dictionary(Of Guid, String)
    Public Property NeedsValidate As Boolean
    Public Property PMContract As XElement
    Public Property ServiceLevelBitwise As Integer = 0
    Public Property IsUserCreated As Boolean
#End Region

#Region "New"
    Public Sub New(ByVal objDTO As QUAVOVEXOnlineService.OfficeMasterInfoLite)
        Me.OfficeMaster_ID = objDTO._OfficeMaster_ID
        Me.Classification = objDTO._Classification
        Me.Clause_Number = objDTO._Clause_Number
        Me.Title = objDTO._Title
        Me.Entity_Type = objDTO._Entity_Type
        Me.IsDraft = objDTO._IsDraft
        Me.LastModifiedBy = objDTO._LastModifiedBy
        Me.LastModifiedDate = objDTO._LastModifiedDate
        Me.CheckedOutDate = objDTO._CheckedOutDate
        Me.CheckedOutBy = objDTO._CheckedOutBy
        Me.IsReadOnly = objDTO._IsReadOnly
        Me.QuickTags = objDTO._QuickTags
        Me.NeedsValidate = objDTO._NeedsValidate
        Me.HasChildren = objDTO._HasChildren
        Me.HasParents = objDTO._HasParents
        ' Tags is created before the tag check, so it is never Nothing, even when the service
        ' object carries no tags.
        Me.Tags = New Dictionary(Of Guid, String)
        Me.ServiceLevelBitwise = objDTO._ServiceLevelBitwise
        Me.PMContract = objDTO._PMContract
        If Not objDTO._Tags Is Nothing Then
            For Each tag In objDTO._Tags
                ' When a tag ID repeats, the first tag text is kept, because Dictionary.Add would
                ' throw on a duplicate key.
                If Not Me.Tags.ContainsKey(tag._Tag_ID) Then
                    Me.Tags.Add(tag._Tag_ID, tag._Tag)
                End If
            Next
        End If
        ' CStr on an XElement yields its text content, so a missing contract and a contract with
        ' empty content both skip this block.
        If Not String.IsNullOrEmpty(CStr(objDTO._PMContract)) Then
            ' This must run before the next line, which removes the clause number's letters; for
            ' example, Classification "X-Y" with clause "4b" gives "X_Y_4b", and the clause then
            ' becomes "4".
            Me.GuidanceNotation = Me.Classification.Replace("-"c, "_"c) & "_" & Me.Clause_Number
            Me.Clause_Number = System.Text.RegularExpressions.Regex.Replace(Me.Clause_Number, "[A-Za-z]", "")
        End If
        Me.IsUserCreated = objDTO.IsUserCreated
    End Sub
#End Region

#Region "RenderToString"
    Public Overrides Function ToString() As String
        ' The placeholders are filled in turn; for example, "X", "4", "T" and not draft give "X 4
        ' - T - Published".
        Dim retVal As String = "%1 %2 - %3 - %4"

        ' Classification
        retVal = retVal.Replace("%1", Me.Classification)
        ' Clause Number
        retVal = retVal.Replace("%2", Me.Clause_Number)
        'Title
        retVal = retVal.Replace("%3", Me.Title)
        'IsDraft
        If Me.IsDraft Then
            retVal = retVal.Replace("%4", "Draft")
        Else
            retVal = retVal.Replace("%4", "Published")
        End If

        Return retVal
    End Function
#End Region

End Class
