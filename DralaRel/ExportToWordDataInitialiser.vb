' Chooses, from the export settings on ContentManager.SharedManager, which XML data and appendix
' objects a Word export builds. Each data method returns Nothing when its section is not included.
' Otherwise a BySelection setting picks between the provider overload that takes the selected
' GUIDs and the one that does not. InitAppendix also writes back to the shared manager.
Imports System.Xml.Linq
Imports DorvaBex
Imports SollaZa

Public Class ExportToWordDataInitialiser

#Region "Public Methods"
	''' <summary>
	''' Returns Nothing rather than an empty document when the outline spec is excluded, so callers
	''' must test for Nothing.
	''' </summary>
	Public Function InitOutlineSpecData(dataProvider As QuavovexXmlProvider, spec As Specification, listener As ICacheProgress) As XDocument

		If ContentManager.SharedManager.OutlineSpecIncluded Then
			If ContentManager.SharedManager.OutlineSpecBySelection Then
				Return dataProvider.GetOutlineSpecXmlForPrinting(spec, listener, ContentManager.SharedManager.OutlineSpecSelectedGUIDs)
			Else
				Return dataProvider.GetOutlineSpecXmlForPrinting(spec, listener)
			End If
		Else
			Return Nothing
		End If

	End Function

	Public Function InitProjectManagementData(dataProvider As QuavovexXmlProvider,
											  spec As Specification,
											  listener As ICacheProgress) As List(Of XDocument)


		If ContentManager.SharedManager.ProjectManagementIncluded Then
			If ContentManager.SharedManager.ProjectManagementBySelection Then
				Return dataProvider.GetProjectManagementXmlForPrinting(spec, listener, ContentManager.SharedManager.ProjectManagementSelectedGUIDs)
			Else
				Return dataProvider.GetProjectManagementXmlForPrinting(spec, listener)
			End If
		Else
			Return Nothing
		End If

	End Function

	Public Function InitSystemData(dataProvider As QuavovexXmlProvider,
								   spec As Specification,
								   listener As ICacheProgress) As List(Of XDocument)


		' Two settings choose among four provider calls: by system or by worksection, each with or
		' without GUIDs. Example: included, not ordered by system, by selection gives
		' GetSpecXMLByWorksectionForPrinting with the GUIDs.
		If ContentManager.SharedManager.SpecificationIncluded Then
			If ContentManager.SharedManager.SpecificationOrderedBySystem Then
				If ContentManager.SharedManager.SpecificationBySelection Then
					Return dataProvider.GetSpecXMLBySystemForPrinting(spec, listener, ContentManager.SharedManager.SpecifactionSelectedGUIDs)
				Else
					Return dataProvider.GetSpecXMLBySystemForPrinting(spec, listener)
				End If

			Else

				If ContentManager.SharedManager.SpecificationBySelection Then
					Return dataProvider.GetSpecXMLByWorksectionForPrinting(spec, listener, ContentManager.SharedManager.SpecifactionSelectedGUIDs)
				Else
					Return dataProvider.GetSpecXMLByWorksectionForPrinting(spec, listener)
				End If
			End If

		Else
			Return Nothing
		End If

	End Function

	Public Function InitScheduleData(dataProvider As QuavovexXmlProvider,
									 spec As Specification,
									 listener As ICacheProgress) As List(Of XDocument)

		If ContentManager.SharedManager.SchedulesIncluded Then
			If ContentManager.SharedManager.SchedulesBySelection Then
				' The switch here is SchedulesBySelection, but the GUID list passed is
				' SpecifactionSelectedGUIDs, the same one the specification section uses.
				Return dataProvider.GetSchedulesXmlForPrinting(spec, listener, ContentManager.SharedManager.SpecifactionSelectedGUIDs)
			Else
				Return dataProvider.GetSchedulesXmlForPrinting(spec, listener)
			End If
		Else
			Return Nothing
		End If

	End Function

	''' <summary>
	''' Adds one appendix per enabled flag in a fixed order, from contractors to empty values, each
	''' given the same spec and content.
	''' </summary>
	Public Function InitAppendix(spec As Specification, content As ReportContent) As List(Of oxAppendix)

		Dim result As New List(Of oxAppendix)

		If ContentManager.SharedManager.IncludeContractorsReport Then
			result.Add(New oxContractorsAppendix(spec, content))
		End If

		If ContentManager.SharedManager.IncludeExternalRefrencesReport Then
			result.Add(New oxExternalReferencesAppendix(spec, content))
		End If

		If ContentManager.SharedManager.IncludeDocsAndDrawingsReport Then
			result.Add(New oxDrawingsAppendix(spec, content))
		End If

		If ContentManager.SharedManager.IncludeManufacturersReport Then
			result.Add(New oxManufacturerAppendix(spec, content))
		End If

		If ContentManager.SharedManager.IncludeUserNotesReport Then
			result.Add(New oxNotesAppendix(spec, content))
		End If

		If ContentManager.SharedManager.IncludeSpecialValuesReport Then
			result.Add(New oxSpecialValuesAppendix(spec, content))
		End If

		If ContentManager.SharedManager.IncludeEmptyValuesReport Then
			result.Add(New oxEmptyValuesAppendix(spec, content))
		End If

		' Only ever sets True. An empty result leaves IncludeAppendices at whatever value it
		' already held.
		If result.Any Then
			ContentManager.SharedManager.IncludeAppendices = True
		End If

		Return result

	End Function

#End Region

End Class
