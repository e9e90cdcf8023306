''' <summary>
''' Reads a keyword's position from an XML string: the previous keyword's ID, its sort order and its
''' parent's ID, all taken from children of a PrevKeyword element. Missing or unparsable values
''' become Guid.Empty or 0 instead of raising errors. The previous source keyword ID is not read
''' from the XML; it stays Guid.Empty until SetPreviousSourceKeywordID is called.
''' </summary>
Public Class AdditionalInfo
    Private _previousKeywordID As Guid = Guid.Empty
    Private _previousSourceKeywordID As Guid = Guid.Empty
    Private _previousKeywordSortOrder As Integer = 0
    Private _parentKeywordID As Guid = Guid.Empty

    Public Sub New(ByVal additionalInfo As String)
        ' XElement.Parse throws on text that is not well-formed XML, so bad input fails the
        ' constructor.
        Dim addInfoXEle As XElement = XElement.Parse(additionalInfo)

        If addInfoXEle IsNot Nothing Then
            ' An absent child yields Nothing, which becomes Guid.Empty; for example,
            ' <PrevKeyword><SO>7</SO></PrevKeyword> gives sort order 7 and two empty IDs.
            _previousKeywordID = ToGuid(CStr(addInfoXEle.<PrevKeyword>.<ID>.FirstOrDefault))
            _previousKeywordSortOrder = ToInteger(CStr(addInfoXEle.<PrevKeyword>.<SO>.FirstOrDefault))
            _parentKeywordID = ToGuid(CStr(addInfoXEle.<PrevKeyword>.<PK>.FirstOrDefault))
        End If
    End Sub

    Public ReadOnly Property PreviousKeywordID As Guid
        Get
            Return _previousKeywordID
        End Get
    End Property

    Public ReadOnly Property PreviousSourceKeywordID As Guid
        Get
            Return _previousSourceKeywordID
        End Get
    End Property

    Public ReadOnly Property PreviousKeywordSortOrder As Integer
        Get
            Return _previousKeywordSortOrder
        End Get
    End Property

    Public ReadOnly Property ParentKeywordID As Guid
        Get
            Return _parentKeywordID
        End Get
    End Property


    Public Sub SetPreviousSourceKeywordID(ByVal value As String)
        _previousSourceKeywordID = ToGuid(value)
    End Sub

    Private Function ToGuid(ByVal value As String) As Guid
        Dim g As Guid = Guid.Empty
        ' On failure, TryParse sets g to Guid.Empty, so its Boolean result can be ignored.
        Guid.TryParse(value, g)
        Return g
    End Function

    Private Function ToInteger(ByVal value As String) As Integer
        Dim i As Integer = 0
        ' Text that is not an integer or is out of range, such as "99999999999", leaves i at 0.
        Integer.TryParse(value, i)
        Return i
    End Function

End Class
