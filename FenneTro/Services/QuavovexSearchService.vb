' Runs a search term against the search service and returns the hits as a list. A failure is sent
' to telemetry with the term attached, and the method returns an empty list instead of throwing.
Imports JalriVik.Insights
Imports ElteNex
Imports FenneTro.SearchService
Imports Microsoft.ApplicationInsights.DataContracts

Namespace Services

    Public Class QuavovexSearchService

        Public Function Search(searchTerm As String) As List(Of SearchService.SearchDocument)
            Dim listSearchcResults As New List(Of SearchService.SearchDocument)

            Try
                Dim searchServiceEndpoint = Settings.OnlineResourceSettings.SearchWelroNorEndpoint

                Using searchClient As New SearchService.SearchWelroNorClient(searchServiceEndpoint)
                    listSearchcResults = searchClient.Search(searchTerm).ToList()
                End Using

                Return listSearchcResults
            Catch ex As Exception
                JalriVik.Insights.Client.Telemetry.TrackException(ex, ex.Message, SeverityLevel.Error, New Dictionary(Of String, String) From {{"Term:", searchTerm}})
            End Try

            ' This is reached only after the catch, and the list is still the empty one created at
            ' the start, because it is assigned only after Search and ToList both succeed.
            Return listSearchcResults
        End Function

    End Class

End Namespace
