''' <summary>
''' Attaches a file extension and a file-dialog filter string to enum members through two
''' attributes, and reads them back by reflection. EnumExtensions finds the enum member named by the
''' value's ToString and returns the first attribute of the requested type on it, ignoring inherited
''' ones. ToExtension and ToFilter fall back to the member name when no such attribute is found.
''' </summary>
Public Class ExtensionAttribute
    Inherits Attribute

#Region "Fields"

    Private _extension As String

#End Region

#Region "Constructors"

    Public Sub New(extension As String)
        _extension = extension
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Extension As String
        Get
            Return _extension
        End Get
    End Property

#End Region

End Class

Public Class FilterAttribute
    Inherits Attribute

#Region "Fields"

    Private _filter As String

#End Region

#Region "Constructors"

    Public Sub New(filter As String)
        _filter = filter
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Filter As String
        Get
            Return _filter
        End Get
    End Property

#End Region

End Class

Public Class EnumExtensions

    Public Shared Function GetAttribute(Of T As Attribute)(value As [Enum]) As T
        Dim type As Type = value.GetType
        ' An undefined value formats as its number, so GetMember finds no member and Nothing is
        ' returned, which makes ToExtension and ToFilter return that number as text.
        Dim memberInfo = type.GetMember(value.ToString).FirstOrDefault

        If memberInfo Is Nothing Then
            Return Nothing
        End If

        Return CType(memberInfo.GetCustomAttributes(GetType(T), False).FirstOrDefault, T)
    End Function

    Public Shared Function ToExtension(value As [Enum]) As String
        Dim extension As ExtensionAttribute = GetAttribute(Of ExtensionAttribute)(value)

        If extension Is Nothing Then
            Return value.ToString()
        End If

        Return extension.Extension
    End Function

    Public Shared Function ToFilter(value As [Enum]) As String
        Dim filter As FilterAttribute = GetAttribute(Of FilterAttribute)(value)

        If filter Is Nothing Then
            Return value.ToString()
        End If

        Return filter.Filter
    End Function

End Class
