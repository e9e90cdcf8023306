' Builds the Uniclass 2015 mapping list for a specification by asking a web service to map its
' codes, then appending an entry for each user-created clause. GetExceptionMappings groups that
' list by relationship. It reads the field that GetUniclassMappings stores, so it should be called
' after it. Service failures are reported through ServerErrors and leave the list as Nothing.
Imports DorvaBex

Public Class Uniclass2015MappingManager

	Private _uniclassCodeMappings As List(Of Uniclass2015MappedItem)
	Private _exceptionDetails As MappingExceptionDetails
	Private _nbsCodesFromSpec As String()
	Private _spec As Specification

	Sub New(uniClassCodeMappings As List(Of Uniclass2015MappedItem), exceptionDetails As MappingExceptionDetails, nbsCodesFromSpec As String(), spec As Specification)
		_uniclassCodeMappings = uniClassCodeMappings
		_exceptionDetails = exceptionDetails
		_nbsCodesFromSpec = nbsCodesFromSpec
		_spec = spec
	End Sub

	''' <summary>
	''' Replaces the list given to the constructor. If the service call fails, the list is Nothing
	''' and no user-created items are added.
	''' </summary>
	Public Function GetUniclassMappings(licenceToken As String) As List(Of Uniclass2015MappedItem)

		' get the mappings from the web api
		_uniclassCodeMappings = GetMappingsFromAPI(_nbsCodesFromSpec, licenceToken)

		' add the user created ones from the spec
		If _uniclassCodeMappings IsNot Nothing Then
			_uniclassCodeMappings.AddRange(GetUserCreated())
		End If

		Return _uniclassCodeMappings

	End Function

	Private Function GetUserCreated() As List(Of Uniclass2015MappedItem)
		Dim userCreated = _spec.GetUserCreatedClauses

		' Each user clause becomes an UnrecognisedCode item whose Target is its CAWSNotation.
		Return userCreated.Select(Function(c) New Uniclass2015MappedItem With {.Relationship = MappingRelationship.UnrecognisedCode, .Target = c.CAWSNotation}).ToList

	End Function


	''' <summary>
	''' Declared as Object, but returns a MappingExceptionDetails, or Nothing when no list is held.
	''' </summary>
	Public Function GetExceptionMappings() As Object

		If _uniclassCodeMappings IsNot Nothing Then
			Return GetExceptionDetails(_uniclassCodeMappings)
		End If

		Return Nothing

	End Function

	Private Function GetExceptionDetails(uniclasscCodeMappings As List(Of Uniclass2015MappedItem)) As MappingExceptionDetails
		Dim exceptionDetails As New MappingExceptionDetails

		' These are deferred LINQ queries over the shared list, so they reflect later changes to
		' it. A relationship outside these four values falls in no group.
		exceptionDetails.OneToOne = uniclasscCodeMappings.Where(Function(m) m.Relationship = MappingRelationship.OneToOne)
		exceptionDetails.OneToMany = uniclasscCodeMappings.Where(Function(m) m.Relationship = MappingRelationship.OneToMany)
		exceptionDetails.ValidQUAVOVEX = uniclasscCodeMappings.Where(Function(m) m.Relationship = MappingRelationship.None)
		exceptionDetails.Unrecognised = uniclasscCodeMappings.Where(Function(m) m.Relationship = MappingRelationship.UnrecognisedCode)

		Return exceptionDetails

	End Function

	Private Function GetMappingsFromAPI(nbsCodesFromSpec() As String, licenceToken As String) As List(Of Uniclass2015MappedItem)
		Try
			Using client As New TallaRex.Transport.ServiceClient.Uniclass2015ServiceClient(licenceToken, ElteNex.Settings.OnlineResourceSettings.MappingWebAPI)
				' Blocks until the asynchronous call completes, and Using disposes the client on
				' every path.
				Dim mappings = client.GetMappings(nbsCodesFromSpec).GetAwaiter().GetResult()
				Return MapDTOObjectToUniclass2015MappedItem(mappings)
			End Using

		Catch timeOutEx As TimeoutException
			' Timeouts and cancellations report a timeout. Endpoint and HTTP failures report the
			' server as unreachable, and anything else reports a general error. All of them fall
			' through to return Nothing.
			ServerErrors.ServerTimout()
		Catch canceled As TaskCanceledException
			ServerErrors.ServerTimout()
		Catch endpoint As ServiceModel.EndpointNotFoundException
			ServerErrors.ServerNotReached()
		Catch unreached As Net.Http.HttpRequestException
			ServerErrors.ServerNotReached()
		Catch ex As Exception
			ServerErrors.OtherServerError()
		End Try

		Return Nothing
	End Function

	Private Function MapDTOObjectToUniclass2015MappedItem(apiResults As List(Of TallaRex.Transport.Models.Uniclass2015Dto)) As List(Of Uniclass2015MappedItem)

		Dim transportMapper = New Uniclass2015TransportMapper
		Dim results = New List(Of Uniclass2015MappedItem)
		' Runs inside the Try of GetMappingsFromAPI, so a Nothing result from the service throws
		' here and is reported as a general error.
		results.AddRange(apiResults.Select(Function(x) transportMapper.Map(x)))

		Return results
	End Function


End Class
