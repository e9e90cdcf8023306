' Wraps calls to the CAWS web service. The endpoint name is read once from settings in the
' constructor, and each method opens a new client, makes one call and disposes of it.
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService

Namespace Services

    Public Class QuavovexCawsServiceProvider

        Private ReadOnly _cawsEndpoint As String

        Public Sub New()
            _cawsEndpoint = Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService
        End Sub

        ''' <summary>
        ''' There is no catch here, so exceptions from the client reach the caller.
        ''' </summary>
        Public Function GetSourceIdForNotation(notation As String) As Guid
            Using cawsClient As New CAWSServiceClient(_cawsEndpoint)
                Return cawsClient.GetNBSIDFromNotation(notation)
            End Using
        End Function

        Public Function CheckForParentSystems(clauseId As Guid) As Boolean
            Using cawsClient As New CAWSServiceClient(_cawsEndpoint)
                Return cawsClient.HasParentSystems(clauseId)
            End Using
        End Function

    End Class

End Namespace
