' Builds the XML documents that make up a printed specification: worksections, systems, the
' outline, project-management worksections and schedules. Each method picks which items of a
' specification to include, filters out excluded, prelim or unselected ones, and leaves the XML
' itself to the domain objects. Progress messages go through listener.Worker.ReportProgress as the
' items are walked. Each overload that takes selectedIds narrows the output to those IDs. The
' loops that have a Try log a failing item through WriteLogEntry and carry on with the rest. The
' class keeps no state between calls.
Imports QUAVOVEXLogging.Logging

''' <summary>
''' Holds no fields, so one instance can serve any number of specifications; every method works only
''' on its arguments.
''' </summary>
Public Class QuavovexXmlProvider
    Implements IXmlProvider

#Region "Constructor"
    Public Sub New()
    End Sub
#End Region

    ''' <summary>
    ''' Rejects a null entity, then leaves building the XML to the entity itself.
    ''' </summary>
    Public Function GetSystemXml(system As Entity) As XDocument Implements IXmlProvider.GetSystemXml
        If system Is Nothing Then
            Throw New ArgumentNullException(NameOf(system))
        End If

        Return system.GetSystemXML()
    End Function

    ''' <summary>
    ''' Most worksection paths below go through this guard, so a null item raises
    ''' ArgumentNullException here.
    ''' </summary>
    Public Function GetWorkSectionXml(classificationItem As ClassificationItem) As XDocument Implements IXmlProvider.GetWorkSectionXml
        If classificationItem Is Nothing Then
            Throw New ArgumentNullException(NameOf(classificationItem))
        End If

        Return classificationItem.GetWorksectionXML()
    End Function

    ''' <summary>
    ''' Although Private, it is still reachable through an IXmlProvider reference because it
    ''' implements the interface member; inside the class it serves the by-system overloads.
    ''' </summary>
    Private Function GetSystemXmlForPrinting(entity As Entity) As XDocument Implements IXmlProvider.GetSystemXmlForPrinting
        If entity Is Nothing Then
            Throw New ArgumentNullException(NameOf(entity))
        End If

        Return entity.GetSystemXMLForPrinting()
    End Function

    ''' <summary>
    ''' Output order is fixed: first the editable, non-prelim worksections in group, subgroup and
    ''' worksection order, then every non-excluded system. There is no Try here, so any failure
    ''' aborts the whole call.
    ''' </summary>
    Public Function GetSpecXMLBySystemForPrinting(spec As Specification, listener As ICacheProgress) As List(Of XDocument) Implements IXmlProvider.GetSpecXMLBySystemForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        ' Progress always uses percent 0; the payload is a two-slot string array with the first
        ' slot left Nothing and the message in the second.
        listener?.Worker.ReportProgress(0, New String() {Nothing, "Processing specification content"})

        Dim specContentList As New List(Of XDocument)
        Dim groups = spec.GetGroups()

        For Each group In groups
            Dim subGroups = group.GetSubGroups(True)
            For Each subGroup In subGroups
                Dim workSections = subGroup.GetWorkSections(True)
                For Each workSection In workSections

                    listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {workSection.FormatedNotation} {workSection.Title}"})

                    'Exclude prelim Worksections from print package
                    If workSection.IsEditableWorksection AndAlso Not workSection.IsPrelim Then
                        ' Both tests must pass, so an editable prelim worksection is left out, and
                        ' so is any non-editable one. Worksections here are not checked against
                        ' Excluded.
                        specContentList.Add(GetWorkSectionXml(workSection))
                    End If
                Next
            Next
        Next

        ' Systems are added only after all worksections, so consumers see the worksection
        ' documents first in the list.
        Dim systems = spec.GetSystems()
        For Each system As Entity In systems
            If Not system.IsExcluded Then
                listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {system.FormatedNotation} {system.ClauseTitleFull}"})
                specContentList.Add(GetSystemXmlForPrinting(system))
            End If
        Next

        Return specContentList

    End Function

    ''' <summary>
    ''' Each ID is tried first as a GUID, which means an entity, and otherwise as a notation, which
    ''' means a worksection. Output follows the order of selectedIds, and a repeated ID yields a
    ''' repeated document. A failure on one ID is logged and skipped, so the rest still print.
    ''' </summary>
    Public Function GetSpecXMLBySystemForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As List(Of XDocument) Implements IXmlProvider.GetSpecXMLBySystemForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        If selectedIds Is Nothing Then
            Throw New ArgumentNullException(NameOf(selectedIds))
        End If

        listener?.Worker.ReportProgress(0, New String() {Nothing, "Processing specification content"})

        Dim specContentList As New List(Of XDocument)

        For Each selectedId In selectedIds
            Try

                Dim entityGuid As Guid

                ' A string in Guid format goes down the entity path; any other string fails
                ' TryParse and goes down the worksection path.
                If Guid.TryParse(selectedId, entityGuid) Then

                    ' Entities chosen by ID skip the IsExcluded test that the full overload
                    ' applies, so an excluded entity that was selected is still printed.
                    Dim entity = spec.GetEntityByID(entityGuid)

                    listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {entity.FormatedNotation} {entity.ClauseTitleFull}"})

                    specContentList.Add(GetSystemXmlForPrinting(entity))
                Else

                    ' When this lookup gives Nothing, the ID is dropped without a log entry.
                    Dim workSection = spec.GetClassificationItemByCawsNotation(selectedId)

                    If workSection IsNot Nothing Then

                        'Exclude prelim Worksections from print package
                        If workSection.IsEditableWorksection AndAlso Not workSection.IsPrelim Then
                            specContentList.Add(GetWorkSectionXml(workSection))
                        End If

                    End If

                End If

            Catch ex As Exception
                ' Only the exception message is logged, not the ID that failed.
                WriteLogEntry(enumItemSeverity.ErrorSeverity, ex.Message)
            End Try
        Next

        Return specContentList

    End Function

    ''' <summary>
    ''' Unlike the by-system path, only Excluded is tested here, so prelim and non-editable
    ''' worksections are included. Each worksection has its own Try, so one failure is logged and
    ''' the loop goes on.
    ''' </summary>
    Public Function GetSpecXMLByWorksectionForPrinting(spec As Specification, listener As ICacheProgress) As List(Of XDocument) Implements IXmlProvider.GetSpecXMLByWorksectionForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        listener?.Worker.ReportProgress(0, New String() {Nothing, "Processing specification content"})

        Dim specContentList As New List(Of XDocument)

        Dim groups = spec.GetGroups()

        For Each group In groups
            Dim subGroups = group.GetSubGroups(True)
            For Each subGroup In subGroups
                Dim workSections = subGroup.GetWorkSections(True)
                For Each workSection In workSections
                    If Not workSection.Excluded Then
                        Try

                            listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {workSection.Title}"})

                            specContentList.Add(GetWorkSectionXml(workSection))

                        Catch ex As Exception
                            WriteLogEntry(enumItemSeverity.ErrorSeverity, ex.Message)
                        End Try
                    End If
                Next
            Next
        Next

        Return specContentList

    End Function

    ''' <summary>
    ''' Every ID is treated as a notation, and no Excluded, prelim or editable test is applied. The
    ''' output follows the order of selectedIds.
    ''' </summary>
    Public Function GetSpecXMLByWorksectionForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As List(Of XDocument) Implements IXmlProvider.GetSpecXMLByWorksectionForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        If selectedIds Is Nothing Then
            Throw New ArgumentNullException(NameOf(selectedIds))
        End If

        listener?.Worker.ReportProgress(0, New String() {Nothing, "Processing specification content"})

        Dim specContentList As New List(Of XDocument)

        If selectedIds IsNot Nothing AndAlso selectedIds.Any Then

            For Each selectedId In selectedIds
                Try

                    ' If the lookup returns Nothing, the next line throws and the Catch logs it,
                    ' so that ID contributes nothing.
                    Dim worksection = spec.GetClassificationItemByCawsNotation(selectedId)

                    listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {worksection.Title}"})

                    specContentList.Add(worksection.GetWorksectionXML())
                Catch ex As Exception
                    WriteLogEntry(enumItemSeverity.ErrorSeverity, ex.Message)
                End Try
            Next

        End If

        Return specContentList

    End Function

    ''' <summary>
    ''' The listener is only checked for null and gets no progress; the whole outline comes from the
    ''' view model in one call.
    ''' </summary>
    Public Function GetOutlineSpecXmlForPrinting(spec As Specification, listener As ICacheProgress) As XDocument Implements IXmlProvider.GetOutlineSpecXmlForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        Return spec.OutlineSpecViewModel().XML
    End Function

    ''' <summary>
    ''' Prunes a full outline in two passes: first Ent elements whose ID is not selected, then Ents
    ''' groups left with no Ent beneath them.
    ''' </summary>
    Public Function GetOutlineSpecXmlForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As XDocument Implements IXmlProvider.GetOutlineSpecXmlForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        If selectedIds Is Nothing Then
            Throw New ArgumentNullException(NameOf(selectedIds))
        End If

        Dim outlineSpecXml As XDocument = GetOutlineSpecXmlForPrinting(spec, listener)
        ' Removal is deferred to a list because detaching nodes while enumerating Descendants
        ' would disturb the sequence being walked.
        Dim toRemove As New List(Of XElement)

        For Each ent As XElement In outlineSpecXml.Descendants("Ent")
            ' Value reads the text of the first ID child; an Ent with no ID gives Nothing, which
            ' is never in the list, so that Ent is removed. Matching is exact and case-sensitive:
            ' with selectedIds {"A"}, an Ent with ID "A" stays and one with "a" goes.
            If Not selectedIds.Contains(ent.Elements("ID").Value) Then
                toRemove.Add(ent)
            End If
        Next

        For Each removeItem In toRemove
            removeItem.Remove()
        Next

        ' Cleared so the same list can collect the empty groups in the second pass.
        toRemove.Clear()

        ' Descendants looks through nested levels, so a group whose only Ent sits inside an inner
        ' group is kept. A group whose every Ent was removed is dropped.
        For Each systemGroup As XElement In outlineSpecXml.Descendants("Ents")
            If Not systemGroup.Descendants("Ent").Any Then
                toRemove.Add(systemGroup)
            End If
        Next

        For Each removeItem In toRemove
            removeItem.Remove()
        Next

        Return outlineSpecXml
    End Function

    ''' <summary>
    ''' Only groups whose CAWSNotation is "00" are walked, and Excluded worksections are skipped.
    ''' There is no Try, so a failure ends the call.
    ''' </summary>
    Public Function GetProjectManagementXmlForPrinting(spec As Specification, listener As ICacheProgress) As List(Of XDocument) Implements IXmlProvider.GetProjectManagementXmlForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        listener?.Worker.ReportProgress(0, New String() {Nothing, "Processing project management content"})

        Dim listDocumentsForProjectManagement As New List(Of XDocument)

        'This block of code (which selects all the worksections) was modified to allow the creation of project management xml for an entire spec (not just UIFormat)

        For Each classificationItemGroup In From classItem In spec.GetGroups() Where classItem.CAWSNotation = "00"
            For Each classificationItemSubgroup In classificationItemGroup.GetSubGroups(True)
                For Each worksection In classificationItemSubgroup.GetWorkSections(True)

                    ' Reported before the Excluded test, so excluded worksections still appear in
                    ' progress messages.
                    listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {worksection.CAWSNotation} {worksection.Title}"})

                    If Not worksection.Excluded Then
                        listDocumentsForProjectManagement.Add(GetWorkSectionXml(worksection))
                    End If
                Next
            Next
        Next

        Return listDocumentsForProjectManagement

    End Function

    ''' <summary>
    ''' Looks each ID up by notation with no "00" group restriction, so any worksection named in the
    ''' list is printed unless excluded. A failed lookup is logged and skipped.
    ''' </summary>
    Public Function GetProjectManagementXmlForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As List(Of XDocument) Implements IXmlProvider.GetProjectManagementXmlForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        If selectedIds Is Nothing Then
            Throw New ArgumentNullException(NameOf(selectedIds))
        End If

        listener?.Worker.ReportProgress(0, New String() {Nothing, "Processing project management content"})

        Dim listDocumentsForProjectManagement As New List(Of XDocument)

        For Each selectedId In selectedIds
            Try

                Dim worksection = spec.GetClassificationItemByCawsNotation(selectedId)
                If Not worksection.Excluded Then

                    listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {worksection.CAWSNotation} {worksection.Title}"})

                    listDocumentsForProjectManagement.Add(GetWorkSectionXml(worksection))
                End If
            Catch ex As Exception
                WriteLogEntry(enumItemSeverity.ErrorSeverity, ex.Message)
            End Try
        Next

        Return listDocumentsForProjectManagement

    End Function

    ''' <summary>
    ''' No opening progress message is sent here; there is one message per included schedule.
    ''' </summary>
    Public Function GetSchedulesXmlForPrinting(spec As Specification, listener As ICacheProgress) As List(Of XDocument) Implements IXmlProvider.GetSchedulesXmlForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        Dim listOfScheduleDocuments As New List(Of XDocument)

        For Each schedule In spec.GetSchedules()
            If Not schedule.IsExcluded Then

                listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {schedule.CAWSNotation} {schedule.Title} schedule"})

                listOfScheduleDocuments.Add(schedule.ScheduleXML)
            End If
        Next

        Return listOfScheduleDocuments
    End Function

    ''' <summary>
    ''' Walks the schedules in specification order and keeps those whose ID is selected. The output
    ''' therefore follows specification order, not selection order, and an ID listed twice still
    ''' yields one document.
    ''' </summary>
    Public Function GetSchedulesXmlForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As List(Of XDocument) Implements IXmlProvider.GetSchedulesXmlForPrinting
        If spec Is Nothing Then
            Throw New ArgumentNullException(NameOf(spec))
        End If

        If listener Is Nothing Then
            Throw New ArgumentNullException(NameOf(listener))
        End If

        If selectedIds Is Nothing Then
            Throw New ArgumentNullException(NameOf(selectedIds))
        End If

        Dim listOfScheduleDocuments As New List(Of XDocument)

        For Each schedule In spec.GetSchedules()
            If Not schedule.IsExcluded Then
                ' Compares against ScheduleID's string form, case-sensitively, so IDs must be
                ' passed in exactly the format ToString produces.
                If selectedIds.Contains(schedule.ScheduleID.ToString) Then

                    listener?.Worker.ReportProgress(0, New String() {Nothing, $"Processing {schedule.CAWSNotation} {schedule.Title} schedule"})

                    listOfScheduleDocuments.Add(schedule.ScheduleXML)
                End If
            End If
        Next

        Return listOfScheduleDocuments
    End Function

End Class
