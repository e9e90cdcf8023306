' Wraps an office value as a superbox tag. CreateItemTag keeps its raw _ValueXML string and uses
' the combined text of all its elements as the display title. QUAVOVEXPageXML parses the stored
' string on every read and returns Nothing when it is not well-formed.
Imports QuataLix.QUAVOVEXSuperBoxItemTag
Imports ElteNex.QUAVOVEXOnlineService

Public Class SuggestedOfficeValueItemTag
    Inherits QUAVOVEXSuperBoxItemTag

    Private m_strQUAVOVEXPageXML As String

    Public Overrides ReadOnly Property TagType As TagTypes
        Get
            Return TagTypes.OfficeValue
        End Get
    End Property

    Public Overloads Overrides Property DisplayTitle As String

    Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
        Get
            Try
                Return XElement.Parse(m_strQUAVOVEXPageXML)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared Function CreateItemTag(ByVal objOfficeValue As clsOfficeValue) As SuggestedOfficeValueItemTag
        Dim objNewTag As SuggestedOfficeValueItemTag
        Dim strDisplay As String

        strDisplay = ""
        ' A parse failure is swallowed, leaving an empty display title while the raw string is
        ' still stored.
        Try
            strDisplay = XElement.Parse(objOfficeValue._ValueXML).Value
        Catch ex As Exception
        End Try

        objNewTag = New SuggestedOfficeValueItemTag With
            {.DisplayTitle = strDisplay,
            .m_strQUAVOVEXPageXML = objOfficeValue._ValueXML
            }
        Return objNewTag
    End Function

End Class
