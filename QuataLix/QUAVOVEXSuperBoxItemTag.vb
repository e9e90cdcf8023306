Public MustInherit Class QUAVOVEXSuperBoxItemTag
    ''' <summary>
    ''' Members take implicit values from 0 in order; inserting or reordering them changes the
    ''' number of each later member.
    ''' </summary>
    Enum TagTypes As Integer
        SuggestedValue
        SuggestedClause
        QUAVOVEXPlus
        QUAVOVEXSpecialItem
        ExistingClause
        OfficeValue
        DrawingAndDocument
        Spaces
    End Enum
    Public MustOverride ReadOnly Property TagType As TagTypes
    Public MustOverride Property DisplayTitle As String
    ''' <summary>
    ''' Most items will return Just an QUAVOVEXXind Element. Only Support and Office values will require more information
    ''' </summary>
    Public MustOverride ReadOnly Property QUAVOVEXPageXML As XElement
End Class
