''' <summary>
''' Holds one tag's identifier, name, creation time, creator and usage count as settable properties,
''' and the constructor fills them in one step from a tag record returned by the online service.
''' </summary>
Class TagItem
    Private _TagGUID As Guid
    Public Property TagGUID() As Guid
        Get
            Return _TagGUID
        End Get
        Set(ByVal value As Guid)
            _TagGUID = value
        End Set
    End Property
    Private _TagName As String
    Public Property TagName() As String
        Get
            Return _TagName
        End Get
        Set(ByVal value As String)
            _TagName = value
        End Set
    End Property
    Private _TagDate As DateTime
    Public Property TagDate() As DateTime
        Get
            Return _TagDate
        End Get
        Set(ByVal value As DateTime)
            _TagDate = value
        End Set
    End Property
    Private _TagCreator As String
    Public Property TagCreator() As String
        Get
            Return _TagCreator
        End Get
        Set(ByVal value As String)
            _TagCreator = value
        End Set
    End Property
    Private _Useage As Integer
    Public Property Useage() As Integer
        Get
            Return _Useage
        End Get
        Set(ByVal value As Integer)
            _Useage = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the service record's fields one to one into the properties; objTagInfo is used
    ''' without a check, so passing Nothing fails on its first access.
    ''' </summary>
    Public Sub New(ByVal objTagInfo As ElteNex.QUAVOVEXOnlineService.OfficeMasterTagInfo)
        Me.TagGUID = objTagInfo._Tag_ID
        Me.TagName = objTagInfo._Tag
        Me.TagDate = objTagInfo._CreatedDate
        Me.TagCreator = objTagInfo._CreatedBy
        ' Unlike the other fields, the count is read through its Value member rather than assigned
        ' directly.
        Me.Useage = objTagInfo._UsedByCount.Value
    End Sub


End Class
