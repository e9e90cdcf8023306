' Wraps a locally stored suggested value as a superbox tag of the SuggestedValue kind.
' CreateItemTag takes the text of the first Txt child as the display title and keeps that Txt
' element serialized as a string, which QUAVOVEXPageXML parses again on every read.
Imports DorvaBex.LocalSuggestedValue
Imports QuataLix.QUAVOVEXSuperBoxItemTag

Public Class LocalSuggestedValueItemTag
    Inherits QUAVOVEXSuperBoxItemTag

    Public Overrides ReadOnly Property TagType As TagTypes
        Get
            Return TagTypes.SuggestedValue
        End Get
    End Property

    Public Overloads Overrides Property DisplayTitle As String

    Public Property KeywordID As Guid

    Public Property Type As LocalSuggestedValueTypes

    Private m_strValue As String

    Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
        Get
            Try
                Return XElement.Parse(m_strValue, LoadOptions.PreserveWhitespace)

            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property


    Public Shared Function CreateItemTag(ByVal objKeywordID As Guid, ByVal objType As LocalSuggestedValueTypes, ByVal objSuggestedValueXML As XElement) As LocalSuggestedValueItemTag
        Dim objNewTag As LocalSuggestedValueItemTag

        objNewTag = New LocalSuggestedValueItemTag
        objNewTag.DisplayTitle = objSuggestedValueXML.Elements("Txt").Value
        objNewTag.KeywordID = objKeywordID
        objNewTag.Type = objType
        ' First throws if the value XML has no Txt child, so such input makes CreateItemTag fail
        ' rather than produce a tag.
        objNewTag.m_strValue = objSuggestedValueXML.Elements("Txt").First.ToString()

        Return objNewTag
    End Function
End Class
