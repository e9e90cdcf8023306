Imports System.Runtime.CompilerServices
Imports DorvaBex
Imports ElteNex.Util
Imports QUAVOVEXLogging


Partial Public MustInherit Class RevisionComparer

#Region "Constants"

    ''' <summary>
    ''' These strings are both written to and counted from the Change elements, so renaming one
    ''' changes the report and the summary.
    ''' </summary>
    Private Const CHANGE_CHANGED_TEXT As String = "changed"
    Private Const CHANGE_ADDED_TEXT As String = "added"
    Private Const CHANGE_REMOVED_TEXT As String = "removed"
    Private Const CHANGE_PARKED_TEXT As String = "parked"
    Private Const CHANGE_UNPARKED_TEXT As String = "unparked"
    Private Const CHANGE_EDITED_TITLE_TEXT As String = "editedtitle"
    Private Const CHANGE_UNCHANGED_TEXT As String = "unchanged"
    ''' <summary>
    ''' The change marks of a keyword (property) and of its value; the same words as a clause's.
    ''' </summary>
    Private Const PROPERTY_CHANGE_ADDED_TEXT As String = CHANGE_ADDED_TEXT
    Private Const PROPERTY_CHANGE_CHANGED_TEXT As String = CHANGE_CHANGED_TEXT
    Private Const PROPERTY_CHANGE_DELETED_TEXT As String = CHANGE_REMOVED_TEXT
    Private Const PROPERTY_CHANGE_PARKED_TEXT As String = CHANGE_PARKED_TEXT
    Private Const PROPERTY_CHANGE_UNPARKED_TEXT As String = CHANGE_UNPARKED_TEXT
    ''' <summary>
    ''' Label text used for the current state.
    ''' </summary>
    Private Const TODAY_LABEL_TEXT As String = "Today"

#End Region

#Region "ComparisonFunctions - OK"

    ''' <summary>
    ''' Create an XML document with information about a project between 2 Milestones, including project information, rev history
    ''' </summary>
    ''' <param name="objFirstLabel">The first label</param>
    ''' <param name="objSecondLabel">The second label</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CompareProjectBetweenLabels(ByVal objSpecification As Specification, ByVal objFirstLabel As Label, ByVal objSecondLabel As Label, ByVal bIncludeSystemRevisionInfo As Boolean, ByVal progress As ICompareMilestoneProgress) As XElement

        Try

            Dim lstCurrentPrelims As List(Of ClassificationItem) = GetPrelims(objSpecification)
            Dim lstCurrentSystems As List(Of SystemEntity) = (From ent In objSpecification.GetAllEntities Where TypeOf (ent) Is SystemEntity Select CType(ent, SystemEntity)).ToList
            ' Total number of steps in this process
            progress.StartComparison(lstCurrentPrelims.Count + lstCurrentSystems.Count)

            Dim xProject As XElement = New XElement("Comparison")
            ' Adding empty text keeps the element from being written as self-closing when it
            ' has no other content.
            xProject.Add("")

            With xProject
                ' Labels info
                .Add(GetLabelInfoXML(objFirstLabel, objSecondLabel))

                ' Find Prelims changes between labels
                .Add(ComparePrelims(objSpecification, objFirstLabel, objSecondLabel, False, lstCurrentPrelims, progress))
                ' Returns Nothing rather than a partial report. CompareSystems also returns
                ' Nothing on cancel, and adding Nothing adds no content.
                If progress.CancellationPending Then Return Nothing

                ' Find Systems changes between labels
                .Add(CompareSystems(objSpecification, objFirstLabel, objSecondLabel, False, lstCurrentSystems, progress))
                If progress.CancellationPending Then Return Nothing

                ' Add Change summary
                AddProjectChangeSummary(xProject)

            End With
            Return xProject

        Catch ex As Exception
            ' Rethrows with the original stack trace; nothing is caught or changed here.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Create an XML document with information about a project between the current set and a Milestone, including project information, rev history
    ''' </summary>
    ''' <param name="objLabel">The label</param>
    ''' <param name="bIncludeEntities">Specifies if the individual entities will be included in the output</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CompareProjectBetweenCurrentAndLabel(ByVal objSpecification As Specification, ByVal objLabel As Label, ByVal progress As ICompareMilestoneProgress, Optional bIncludeEntities As Boolean = False) As XElement

        Try
            Dim lstCurrentPrelims As List(Of ClassificationItem) = GetPrelims(objSpecification)
            Dim lstCurrentSystems As List(Of SystemEntity) = (From ent In objSpecification.GetAllEntities Where TypeOf (ent) Is SystemEntity Select CType(ent, SystemEntity)).ToList
            Dim lstCurrentWorksections As List(Of ClassificationItem) = GetWorksections(objSpecification)

            ' Total number of steps in this process
            progress.StartComparison(lstCurrentPrelims.Count + lstCurrentSystems.Count + lstCurrentWorksections.Count)

            Dim xProject As XElement = New XElement("Comparison")
            xProject.Add("")

            With xProject
                ' Labels info
                .Add(GetLabelInfoXML(objLabel, Nothing))

                ' Find Prelims changes between labels
                .Add(ComparePrelims(objSpecification, objLabel, Nothing, False, lstCurrentPrelims, progress))
                If progress.CancellationPending Then Return Nothing

                ' Find Systems changes between labels
                .Add(CompareSystems(objSpecification, objLabel, Nothing, bIncludeEntities, lstCurrentSystems, progress))
                If progress.CancellationPending Then Return Nothing

                ' Find Worksections changes between labels
                .Add(CompareWorksections(objSpecification, objLabel, Nothing, False, lstCurrentWorksections, progress))
                If progress.CancellationPending Then Return Nothing

                ' Add Change summary
                AddProjectChangeSummary(xProject)
            End With

            Return xProject

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Appends a Summary element to the given comparison; ByRef has no effect because the
    ''' element itself is modified.
    ''' </summary>
    Private Shared Sub AddProjectChangeSummary(ByRef xComparison As XElement)

        ' Add Change summary - Systems
        Dim iSysAdded As Integer = (From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_ADDED_TEXT).Count
        ' Each count reads only the Change element of System entries, so the value text must
        ' match the CHANGE_* constants exactly.
        Dim iSysChanged As Integer = (From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_CHANGED_TEXT).Count
        Dim iSysRemoved As Integer = (From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_REMOVED_TEXT).Count
        Dim iSysParked As Integer = (From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_PARKED_TEXT).Count
        Dim iSysUnparked As Integer = (From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_UNPARKED_TEXT).Count

        ' Add Change summary - Prelims
        Dim iPrelAdded As Integer = iSysAdded + (From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_ADDED_TEXT).Count
        Dim iPrelChanged As Integer = iSysChanged + (From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_CHANGED_TEXT).Count
        Dim iPrelRemoved As Integer = iSysRemoved + (From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_REMOVED_TEXT).Count
        Dim iPrelParked As Integer = iSysParked + (From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_PARKED_TEXT).Count
        Dim iPrelUnparked As Integer = iSysUnparked + (From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_UNPARKED_TEXT).Count

        ' Add the summary
        Dim xSummary As XElement = New XElement("Summary")
        xSummary.Add("")
        With xSummary

            ' A summary element is written only when its total is above zero, so a comparison
            ' with no changes gives an empty Summary.
            If iPrelAdded > 0 Then
                .Add(New XElement("Added", iPrelAdded))
            End If
            If iPrelChanged > 0 Then
                .Add(New XElement("Changed", iPrelChanged))
            End If
            If iPrelRemoved > 0 Then
                .Add(New XElement("Removed", iPrelRemoved))
            End If
            If iPrelParked > 0 Then
                .Add(New XElement("Parked", iPrelParked))
            End If
            If iPrelUnparked > 0 Then
                .Add(New XElement("Unparked", iPrelUnparked))
            End If

        End With
        xComparison.Add(xSummary)

    End Sub

#End Region

#Region "Systems"

    ''' <summary>
    ''' Compare a Systems classification between 2 Labels.
    ''' This includes both the prelim classification and each system
    ''' </summary>
    ''' <param name="objFirstLabel"></param>
    ''' <param name="objSecondLabel"></param>
    ''' <param name="lstCurrentSystems">The list of systems that are in the current set (including disabled entities)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CompareSystems(ByVal objSpecification As Specification, ByVal objFirstLabel As Label, objSecondLabel As Label, bIncludeEntityContent As Boolean, ByVal lstCurrentSystems As List(Of SystemEntity), ByVal progress As ICompareMilestoneProgress) As XElement

        Dim xSystems As XElement = New XElement("Systems")
        xSystems.Add("")
        With xSystems

            ' ** OUR STRATEGY HERE **
            ' We loop through each system in the whole specification, starting with the CURRENT system and checking its content from both labels
            ' This reveals any deletions or changes

            ' Get the entities on each label
            Dim lstFirstLabelSystems As List(Of LabelLinkInfo) = (From s As LabelLinkInfo In objFirstLabel.Entities Where s.EntityLink IsNot Nothing AndAlso s.EntityLink.Type = Entity.enumEntityType.System).ToList
            Dim lstSecondLabelSystems As List(Of LabelLinkInfo) = Nothing
            ' Left as Nothing when comparing against the current state, and later code tests
            ' this list rather than the label.
            If objSecondLabel IsNot Nothing Then lstSecondLabelSystems = (From s As LabelLinkInfo In objSecondLabel.Entities Where s.EntityLink IsNot Nothing AndAlso s.EntityLink.Type = Entity.enumEntityType.System).ToList

            ' Iterate the whole specification (notation order) NOT considering classifications at this point
            For Each objSystem As Entity In lstCurrentSystems.OrderBy(Function(x) x.Notation).ThenBy(Function(x) x.Suffix)

                Dim objEntityID As Guid = objSystem.EntityID

                ' Get the System XML
                Dim xFirstLabelSystem As XElement = Nothing
                ' Look for this program in the label system list
                Dim objFirstLabelCache As LabelLinkInfo = (From s As LabelLinkInfo In lstFirstLabelSystems Where s.EntityID = objEntityID).FirstOrDefault
                If objFirstLabelCache IsNot Nothing Then
                    ' Label bodies are stored compressed and must be decompressed before
                    ' parsing.
                    xFirstLabelSystem = XElement.Parse(Compression.DecompressRepectEncoding(objFirstLabelCache.BodyXML))     ' Get the XML from here
                End If
                Dim xSecondLabelSystem As XElement = Nothing
                ' Look for this program in the label system list
                If lstSecondLabelSystems IsNot Nothing Then
                    Dim objSecondLabelCache As LabelLinkInfo = (From s As LabelLinkInfo In lstSecondLabelSystems Where s.EntityID = objEntityID).FirstOrDefault
                    If objSecondLabelCache IsNot Nothing Then
                        xSecondLabelSystem = XElement.Parse(Compression.DecompressRepectEncoding(objSecondLabelCache.BodyXML))     ' Get the XML from here
                    End If
                Else
                    ' With no second label, time 2 is the live system. Its Ent is found by
                    ' matching the id attribute against this entity's ID.
                    xSecondLabelSystem = (From x In objSystem.GetSystemXMLForRevision.Root.Elements("Ents").Elements("Ents").Elements("Ent") Where x.Attribute("id").Value = objEntityID.ToString).FirstOrDefault
                End If

                Dim xSysChanges As XElement = CompareSystemEntityXML(objEntityID, xFirstLabelSystem, xSecondLabelSystem)


                ' Content changes are looked up only for systems whose entity-level state
                ' produced a change.
                If xSysChanges IsNot Nothing Then

                    Dim xChangedCAWS As XElement = Nothing
                    ' lstSecondLabelSystems is Nothing only when objSecondLabel is Nothing, so
                    ' this picks label-to-label or label-to-current content comparison.
                    If lstSecondLabelSystems IsNot Nothing Then
                        xChangedCAWS = CompareSystemRevisionLabels(objSpecification, CType(objSystem, SystemEntity), objFirstLabel, objSecondLabel)
                    Else
                        xChangedCAWS = CompareSystemToRevisionLabel(objSpecification, CType(objSystem, SystemEntity), objFirstLabel)
                    End If
                    ' Adding Nothing here is ignored, so a system with no content changes
                    ' still keeps its entry.
                    xSysChanges.Add(xChangedCAWS)
                    ' Add it in
                    xSystems.Add(xSysChanges)
                End If


                ' Annotate the parent ClassificationItem with change info
                SetSystemChangedStatus(xSystems, objEntityID)

                ' Remove entity info
                If bIncludeEntityContent = False Then
                    ' This runs on the whole Systems element on every pass, so Entities
                    ' already added by earlier systems are stripped again.
                    xSystems.Descendants("Entities").Remove()
                End If

                ' Cancellation is checked before progress is reported, so a cancelled system
                ' is never counted as done.
                If progress.CancellationPending Then Return Nothing
                progress.CompareSystem(objSystem)
            Next
        End With

        Return xSystems

    End Function

    ''' <summary>
    ''' Returns Nothing when there is nothing to report. This covers a system absent from both
    ''' sides, excluded on both sides, present only at time 1, or present only at time 2 but
    ''' excluded.
    ''' </summary>
    Private Shared Function CompareSystemEntityXML(objEntityID As Guid, xFirstLabelSystem As XElement, xSecondLabelSystem As XElement) As XElement

        Dim xChanges As XElement = Nothing

        If xFirstLabelSystem Is Nothing And xSecondLabelSystem Is Nothing Then
            ' Doesn't exist in either
            Return Nothing
        ElseIf xFirstLabelSystem Is Nothing And xSecondLabelSystem IsNot Nothing AndAlso Not CBool(xSecondLabelSystem.<isExcluded>.Value) Then
            ' There was no program at time 1 but there is one at time 2
            ' this program has been added
            xChanges = GetSystemAddedXML(objEntityID, xSecondLabelSystem)
        End If

        ' A system present at time 1 but missing at time 2 falls through both branches and is
        ' not reported.
        If xFirstLabelSystem IsNot Nothing And xSecondLabelSystem IsNot Nothing Then

            Dim bSys1Ex As Boolean = CBool(xFirstLabelSystem.<isExcluded>.Value)
            ' A true value on both sides means the system counts as absent on both, so no
            ' change is reported.
            Dim bSys2Ex As Boolean = CBool(xSecondLabelSystem.<isExcluded>.Value)   ' Are it's contents excluded in label 2

            If bSys1Ex And bSys2Ex Then
                ' no change
                Return Nothing

            ElseIf bSys1Ex And Not bSys2Ex Then
                ' this program has been added
                xChanges = GetSystemAddedXML(objEntityID, xSecondLabelSystem)

            ElseIf Not bSys1Ex And bSys2Ex Then
                ' this program has been deleted
                xChanges = GetSystemDeletedXML(objEntityID, xFirstLabelSystem)

            ElseIf Not bSys1Ex And Not bSys2Ex Then
                ' both programs exist, now check for changes

                xChanges = GetSystemComparisonXML(xFirstLabelSystem, xSecondLabelSystem)

            End If

        End If

        Return xChanges
    End Function

    Private Shared Function GetSystemAddedXML(ByVal objEntityID As Guid, ByVal xSecondLabelSystem As XElement) As XElement

        Dim xSysChanges As XElement = New XElement("System")
        ' The id ties this entry back to the entity for later status marking.
        xSysChanges.Add(New XAttribute("id", objEntityID.ToString))

        With xSysChanges
            .Add(New XElement("Change", CHANGE_ADDED_TEXT))
            ' pos 2 marks the later snapshot; an added system has no earlier version to list.
            .Add(New XElement("Version",
                              New XAttribute("pos", "2"),
                              New XElement("Notation", xSecondLabelSystem.<CawsNot>.Value),
                              New XElement("Title", xSecondLabelSystem.<PInf>.<FullClauseTitle>.Value),
                              New XElement("LastModifiedDate", xSecondLabelSystem.<lastModifiedDate>.Value),
                              New XElement("LastModifiedUser", xSecondLabelSystem.<lastModifiedUserID>.Value)))
        End With

        Return xSysChanges
    End Function

#End Region


End Class
