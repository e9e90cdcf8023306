' Stores one key/value setting under a parent specification. Both setters raise OnPropertyChanged
' with the previous value when the value changes. Identity rests on the key alone: equality, hash
' and entity key all use OptionKey, so two options with the same key but different values count as
' the same.
Imports JalriVik.Search

Public Class Options : Inherits QUAVOVEXSpecObject

#Region "Class Attributes"
    Private m_strOptionKey As String
    Private m_strOptionValue As String
#End Region

#Region "Class Creator"

    ''' <summary>
    ''' Creates a new instance of a Options
    ''' </summary>
    ''' <param name="objParent">The parent specification</param>
    ''' <returns></returns>
    Public Shared Function CreateNewOptions(ByVal objParent As QUAVOVEXSpecObject) As Options
        'Creates a new entity setting the defaults as required
        Return New Options With {.ParentSpec = objParent}
    End Function

#End Region

#Region "Public Properties"
    Public Property OptionKey() As String
        Get
            Return m_strOptionKey
        End Get
        Set(ByVal value As String)
            ' VB string inequality treats Nothing and an empty string as equal, so moving between
            ' them raises no change notice.
            If value <> m_strOptionKey Then
                Dim existing As String = m_strOptionKey
                m_strOptionKey = value
                OnPropertyChanged("OptionKey", existing)
            End If
        End Set
    End Property


    Public Property OptionValue() As String
        Get
            Return m_strOptionValue
        End Get
        Set(ByVal value As String)
            If value <> m_strOptionValue Then
                Dim existing As String = m_strOptionValue
                m_strOptionValue = value
                OnPropertyChanged("OptionValue", existing)
            End If
        End Set
    End Property
#End Region

#Region "Operator Overides"

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        If obj.GetType() IsNot [GetType]() Then
            Return MyBase.Equals(obj)
        End If

        Dim objOption As Options = CType(obj, Options)
        ' Compares keys only; OptionValue has no part in equality.
        Return Equals(OptionKey, objOption.OptionKey)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return OptionKey.GetHashCode()
    End Function

#End Region

#Region "Key"

    Protected Friend Overrides ReadOnly Property EntityKey As Int32
        Get
            ' Type name and key joined with |, as in Options|SomeKey, then hashed.
            Return (Me.GetType.Name & "|" & OptionKey.ToString).GetHashCode
        End Get
    End Property

#End Region

End Class
