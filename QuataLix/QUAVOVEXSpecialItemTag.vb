' Describes one special item in the super box. It is built from a special tag type and a title,
' reports itself as QUAVOVEXSpecialItem, and renders both values as a nested XML fragment.
' CreateItemTag builds an instance and sets the title in one call.
Imports ElteNex.Enums
Public Class QUAVOVEXSpecialItemTag
    Inherits QUAVOVEXSuperBoxItemTag
    Public Overrides ReadOnly Property TagType As TagTypes
        Get
            Return TagTypes.QUAVOVEXSpecialItem
        End Get
    End Property
    Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
        Get
            ' The type attribute holds the enum's integer value, so renumbering
            ' QUAVOVEXSpecialTagTypes changes the XML written. The title goes in as element text,
            ' which the XML literal escapes.
            Return <Txt>
                       <Spc type=<%= Convert.ToInt32(Me.QUAVOVEXSpecialTagType) %>>
                           <Txt><%= Me.DisplayTitle %></Txt>
                       </Spc>
                   </Txt>
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until DisplayTitle is set, for example through CreateItemTag.
    ''' </summary>
    Dim _DisplayTitle As String
    Public Overrides Property DisplayTitle As String
        Get
            Return _DisplayTitle
        End Get
        Set(ByVal value As String)
            _DisplayTitle = value
        End Set
    End Property

    Public Sub New(ByVal objQUAVOVEXSpecialTagType As modEnum.QUAVOVEXSpecialTagTypes)
        QUAVOVEXSpecialTagType = objQUAVOVEXSpecialTagType
    End Sub

    Public Shared Function CreateItemTag(ByVal objQUAVOVEXSpecialTagType As modEnum.QUAVOVEXSpecialTagTypes, ByVal strTitle As String) As QUAVOVEXSpecialItemTag
        Return New QUAVOVEXSpecialItemTag(objQUAVOVEXSpecialTagType) With {.DisplayTitle = strTitle}
    End Function
    ''' <summary>
    ''' Assigned only in the constructor, so a tag's special type cannot change after creation.
    ''' </summary>
    Public ReadOnly QUAVOVEXSpecialTagType As modEnum.QUAVOVEXSpecialTagTypes
End Class
