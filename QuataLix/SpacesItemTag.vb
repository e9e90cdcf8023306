' Wraps a Space as a superbox tag. CreateItemTag copies its title and SpaceID and keeps the
' object, and QUAVOVEXPageXML emits a Spa element carrying the SpaceID with the title as inner
' text.
Imports QuataLix.QUAVOVEXSuperBoxItemTag

Public Class SpacesItemTag
    Inherits QUAVOVEXSuperBoxItemTag

    Public Overrides ReadOnly Property TagType As TagTypes
        Get
            Return TagTypes.Spaces
        End Get
    End Property

    Public Overloads Overrides Property DisplayTitle As String

    Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
        Get
            Try
                Dim xelGen As XElement

                ' The Spa element's type attribute holds the SpaceID GUID as text. Any exception
                ' while building yields Nothing.
                xelGen =
                <Txt>
                        <Spa type=<%= SpaceID %>>
                            <Txt>
                                <%= DisplayTitle %>
                            </Txt>
                        </Spa>
                    </Txt>

                Return xelGen
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Property SpaceID As Guid

    Public Property Space As DorvaBex.Space


    ''' <summary>
    ''' A null Space throws at the first member access.
    ''' </summary>
    Public Shared Function CreateItemTag(ByVal objSpace As DorvaBex.Space) As SpacesItemTag
        Dim objNewTag As New SpacesItemTag

        objNewTag.DisplayTitle = objSpace.Title
        objNewTag.SpaceID = objSpace.SpaceID
        objNewTag.Space = objSpace

        Return objNewTag
    End Function

End Class
