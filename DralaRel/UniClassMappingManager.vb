' Gets Uniclass 2015 mappings for a set of specification codes from an online mapping service,
' then sorts the returned items into four groups by their ExceptionMessage value. The constructor
' stores the codes, GetUniclassMappings calls the service and caches the list in a field, and
' GetExceptionMappings groups that cached list. GetExceptionMappings therefore returns Nothing
' until GetUniclassMappings has produced a list.
Imports ElteNex.QUAVOVEXOnlineService
Imports System.ServiceModel

Public Class UniClassMappingManager
    Dim _uniClassCodeMappings As List(Of Uniclass2015MappedItem)
    Dim _exceptionDetails As MappingExceptionDetails
    Dim _quavovexCodesFromSpec() As String

    Sub New(uniClassCodeMappings As List(Of Uniclass2015MappedItem), exceptionDetails As MappingExceptionDetails, quavovexCodesFromSpec() As String)
        _uniClassCodeMappings = uniClassCodeMappings
        _exceptionDetails = exceptionDetails
        _quavovexCodesFromSpec = quavovexCodesFromSpec
    End Sub

    Public Function GetUniclassMappings() As List(Of Uniclass2015MappedItem)
        ' This replaces any list passed to the constructor, and it becomes Nothing if the service
        ' call fails.
        _uniClassCodeMappings = GetUniclassMappings(_quavovexCodesFromSpec)
        Return _uniClassCodeMappings
    End Function

    Public Function GetExceptionMappings() As Object
        ' The result is typed as Object, but it is either Nothing or a MappingExceptionDetails.
        If _uniClassCodeMappings IsNot Nothing Then
            Return GetExceptionDetails(_uniClassCodeMappings)
        End If
        Return Nothing
    End Function

    Private Function GetExceptionDetails(uniclasscCodeMappings As List(Of Uniclass2015MappedItem)) As MappingExceptionDetails

        ' This local shadows the field, so each call builds a new object and leaves the field
        ' unchanged.
        Dim _exceptionDetails As New MappingExceptionDetails With {.OneToOne = New List(Of Uniclass2015MappedItem),
            .OneToMany = New List(Of Uniclass2015MappedItem),
            .ValidQUAVOVEX = New List(Of Uniclass2015MappedItem),
            .Unrecognised = New List(Of Uniclass2015MappedItem)}

        ' Each item lands in at most one group by its code, for example ExceptionMessage 1 goes to
        ' OneToMany, while a value outside 0 to 3 appears in no group.
        _exceptionDetails.OneToOne = (From exception In uniclasscCodeMappings
                                      Where exception.ExceptionMessage = 0).ToList
        _exceptionDetails.OneToMany = (From exception In uniclasscCodeMappings
                                       Where exception.ExceptionMessage = 1).ToList
        _exceptionDetails.ValidQUAVOVEX = (From exception In uniclasscCodeMappings
                                      Where exception.ExceptionMessage = 2).ToList
        _exceptionDetails.Unrecognised = (From exception In uniclasscCodeMappings
                                          Where exception.ExceptionMessage = 3).ToList

        Return _exceptionDetails
    End Function

    Private Function GetUniclassMappings(quavovexCodesFromSpec() As String) As List(Of Uniclass2015MappedItem)
        Dim client As Uniclass2015MappingServiceClient = Nothing
        Try
            client = New Uniclass2015MappingServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_Uniclass2015MappingService)
            Return (client.ConvertQUAVOVEXCodes(quavovexCodesFromSpec)).ToList

        Catch ex As TimeoutException
            ServerErrors.ServerTimout()
        Catch ex As EndpointNotFoundException
            ServerErrors.ServerNotReached()
        Catch ex As Exception
            ServerErrors.OtherServerError()
        Finally
            If client IsNot Nothing Then
                Try
                    ' Close can throw when the channel is faulted, and Abort then releases it
                    ' anyway.
                    client.Close()
                Catch
                    client.Abort()
                End Try
            End If
        End Try

        Return Nothing
    End Function
End Class
