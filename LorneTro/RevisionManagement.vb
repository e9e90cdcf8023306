' Creates, edits and deletes milestone labels for a specification. CreateNewMilestone first primes
' the cache and gathers the editable worksections and system entities. It turns each "Ent" element
' in their revision XML into a compressed link record, then adds the links and the label to the
' save list and saves the structure once. DeleteMilestone and EditMilestone both check whether the
' label is already deleted, ask the user through a dialog, then change the save list and save.
' MilestoneCacheProgressFactory supplies a cache progress form owned by the main form.
Imports ElteNex
Imports ElteNex.Util
Imports QUAVOVEXLogging
Imports DorvaBex
Imports FenviTo
Imports QUAVOVEXSpecificationUtil
Imports QUAVOVEXSpecificationUtil.Benchmarker

Public Class CreateNewMilestone
    Implements ICreateNewMilestone

    Private _specification As Specification
    Private _userAccountDID As String

    Public Sub New(specification As Specification, userAccountDID As String)
        _specification = specification
        _userAccountDID = userAccountDID
    End Sub

    ''' <summary>
    ''' The Finally block always closes the benchmark opened here. Any exception from link building
    ''' or saving is logged, and the method returns Nothing, the default Guid, instead of throwing.
    ''' </summary>
    Public Function Create(viewModel As CreateNewMilestoneViewModel, progress As CreateMilestoneProgress) As Guid Implements ICreateNewMilestone.Create
        Try
            BenchMark.Create("Milestone.Revision.Create", "")
            Dim newLabel As Label = Label.CreateLabel(_specification)
            ' GetLabelLinks returns a List from ToList, so it can be passed to MapAndSaveLabel,
            ' which expects a List.
            Dim linksSummary As IEnumerable(Of LabelLinkInfo) = GetLabelLinks(newLabel, progress)
            progress.SavingMilestone()
            MapAndSaveLabel(newLabel, viewModel, linksSummary)
            ' The structure is saved once, after the label and all its links are in the save list.
            _specification.SaveListManager.SaveStructure()
            Return newLabel.LabelID
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Return Nothing
        Finally
            BenchMark.End("Milestone.Revision.Create", "")
        End Try
    End Function

    ''' <summary>
    ''' The links list is enumerated twice, once to compute Size and once to add each link, so it
    ''' must be materialized rather than lazy.
    ''' </summary>
    Private Sub MapAndSaveLabel(ByRef newLabel As Label, viewModel As CreateNewMilestoneViewModel, labelLinks As List(Of LabelLinkInfo))
        With newLabel
            .CreatedUserID = _userAccountDID
            .ForDocument = viewModel.ForDocument
            .Label = viewModel.LabelTitle
            .Prefix = viewModel.LabelCode
            .Reason = viewModel.LabelNotes
            .DateCreated = Date.Now
            .SnapshotLocation = viewModel.BackupLocation
            ' Size is the total length of the compressed bodies, and null bodies are skipped. For
            ' example, two links with compressed lengths 120 and 80 give a Size of 200.
            .Size = labelLinks.Where(Function(x) x.BodyXML IsNot Nothing).Sum(Function(x) x.BodyXML.Length())
        End With
        ' Every link is added to the save list before the label itself is added.
        For Each link As LabelLinkInfo In labelLinks
            link.Add(False, Nothing, SaveListItemType.Normal)
        Next
        newLabel.Add(False, Nothing, SaveListItemType.Normal)
    End Sub


    Private Function GetLabelLinks(newLabel As Label, progress As CreateMilestoneProgress) As IEnumerable(Of LabelLinkInfo)
        Dim labelLinks As New List(Of LabelLinkInfo)
        RePrimeTheCache()
        ' Only SystemEntity instances are kept, ordered by Notation.
        Dim entities As IOrderedEnumerable(Of Entity) = (From x In _specification.GetAllEntities Where TypeOf x Is SystemEntity Order By x.Notation)
        Dim classificationItems As IOrderedEnumerable(Of ClassificationItem) = GetClassificationItems.OrderBy(Function(x) x.Notation)
        ' Count enumerates both queries here, and they are enumerated again while links are built.
        ' The GetClassificationItems iterator therefore walks the groups twice.
        progress.SetTotalItemsToProcess(entities.Count + classificationItems.Count)

        ' Worksection links come first, so progress reports cover all classification items before
        ' any entity.
        labelLinks.AddRange(GetPrelimLinks(newLabel, classificationItems, progress))
        labelLinks.AddRange(GetEntityLinks(newLabel, entities, progress))


        ' ToList forces the lazy CreateLink iterators to run now, so every XML element is parsed
        ' and compressed before saving begins.
        Return labelLinks.Where(Function(x) x IsNot Nothing).ToList
    End Function

    Private Function GetEntityLinks(newLabel As Label, entities As IEnumerable(Of Entity), progress As CreateMilestoneProgress) As IEnumerable(Of LabelLinkInfo)
        Dim links As New List(Of LabelLinkInfo)()
        For Each entity In entities
            progress.ProcessNextItem(entity)
            ' The link records come from the root of the entity's system XML for revision.
            Dim cellLinks As IEnumerable(Of LabelLinkInfo) = CreateLink(newLabel.LabelID, entity.EntityID, entity, entity.GetSystemXMLForRevision.Root)
            links.AddRange(cellLinks)
        Next
        Return links
    End Function

    Private Function GetPrelimLinks(newLabel As Label, classificationItems As IEnumerable(Of ClassificationItem), progress As CreateMilestoneProgress) As IEnumerable(Of LabelLinkInfo)
        Dim links As New List(Of LabelLinkInfo)()
        For Each classificationItem In classificationItems
            progress.ProcessNextItem(classificationItem)
            ' Worksections use their worksection XML for revision in the same way entities use
            ' their system XML.
            Dim cellLinks As IEnumerable(Of LabelLinkInfo) = CreateLink(newLabel.LabelID, classificationItem.ClassificationItemID, classificationItem, classificationItem.GetWorksectionXMLForRevision.Root)
            links.AddRange(cellLinks)
        Next
        Return links
    End Function

    Private Sub RePrimeTheCache()
        _specification.CacheAccessor.PrimeCacheForMilestones()
    End Sub

    ''' <summary>
    ''' This iterator yields one record per Ent descendant of the root's Ents children. A root with
    ''' no Ents yields nothing. Each record's EntityID is read from the Ent's ID child, and its
    ''' BodyXML is the whole Ent element, compressed.
    ''' </summary>
    Private Iterator Function CreateLink(ByVal objLabelID As Guid, ByVal entityId As Guid, ByVal quavovexObject As QUAVOVEXSpecObject, ByVal entityXML As XElement) As IEnumerable(Of LabelLinkInfo)
        Dim objLabelLinkID As Guid
        For Each item As XElement In entityXML.Elements("Ents").Descendants("Ent")
            If item IsNot Nothing Then

                ' If the ID child is missing, Value is Nothing and Guid.Parse throws. The
                ' exception reaches Create's handler, and the whole milestone creation is
                ' abandoned and logged.
                objLabelLinkID = Guid.Parse(item.Elements("ID").Value())
                Dim refEntity As Entity = _specification.GetEntityByID(objLabelLinkID)
                Dim compressedString = Compression.CompressWithEncoding(item.ToString())
                Dim labelLinkInfo As New LabelLinkInfo
                With labelLinkInfo
                    .ParentSpec = quavovexObject.ParentSpec
                    .EntityID = objLabelLinkID
                    .LabelID = objLabelID
                    .BodyXML = compressedString
                End With
                Yield labelLinkInfo
            End If


        Next
    End Function

    ''' <summary>
    ''' Only groups flagged as prelim or editable are walked, and each yields the worksections of
    ''' its subgroups.
    ''' </summary>
    Private Iterator Function GetClassificationItems() As IEnumerable(Of ClassificationItem)
        For Each group As ClassificationItem In _specification.GetGroups
            If Not group.IsPrelimOrEditableWorksection Then Continue For
            For Each subGroup As ClassificationItem In group.GetSubGroups(True)
                For Each worksection As ClassificationItem In subGroup.GetWorkSections(True)
                    Yield worksection
                Next
            Next
        Next
    End Function

End Class

Public Class MilestoneCacheProgressFactory
    Implements IMilestoneCacheProgressFactory

    Private _mainForm As frmMain

    Public Sub New(mainForm As frmMain)
        _mainForm = mainForm
    End Sub

    ''' <summary>
    ''' Each call builds a new form configured for the milestone cache dialog type.
    ''' </summary>
    Public Function GetInstance() As IMilestoneCacheProgress Implements IMilestoneCacheProgressFactory.GetInstance
        Return New frmCacheProgress(_mainForm, New CacheProgressDialogType(CacheProgressDialogType.Type.MilestoneCache))
    End Function
End Class

Public Class DeleteMilestone
    Implements IDeleteMilestone

    Private _specification As Specification
    Private _isMilestoneDeleted As IsMilestoneDeleted

    Public Sub New(specification As Specification, isMilestoneDeleted As IsMilestoneDeleted)
        _specification = specification
        _isMilestoneDeleted = isMilestoneDeleted
    End Sub

    Public Function Delete(label As Label) As Boolean Implements IDeleteMilestone.Delete
        ' An already deleted label counts as success without prompting the user.
        If _isMilestoneDeleted.CheckWithGenericMessage(label) Then Return True
        Dim success As Boolean = False
        If MessageBox.Show($"Do you wish to delete the milestone '{label.Label}'?", "Delete milestone?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                ' The label's links are removed before the label itself.
                For Each labelLink As LabelLinkInfo In label.Entities
                    labelLink.Remove(Nothing, True, True, True)
                Next
                label.Remove(Nothing, True, True, True)
                _specification.SaveListManager.SaveStructure()
                success = True
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            End Try
        End If
        ' The result is False if the user declines or if removal or saving throws.
        Return success
    End Function
End Class

Public Class EditMilestone
    Implements IEditMilestone

    Private _specification As Specification
    Private _isMilestoneDeleted As IsMilestoneDeleted

    Public Sub New(specification As Specification, isMilestoneDeleted As IsMilestoneDeleted)
        _specification = specification
        _isMilestoneDeleted = isMilestoneDeleted
    End Sub

    Public Function Edit(label As Label) As Boolean Implements IEditMilestone.Edit
        Using editForm As New frmEditRevisionLabel(label)
        ' The check runs before the dialog is shown and again after it closes, so a deletion while
        ' the dialog was open is caught before updating.
        If _isMilestoneDeleted.CheckWithGenericMessage(label) Then Return True
        If editForm.ShowDialog() = DialogResult.OK Then
            If _isMilestoneDeleted.CheckWithGenericMessage(label) Then Return True
            Try
                ' Only the local parameter is replaced with the form's CurrentLabel, and that
                ' object is the one updated and saved.
                label = editForm.CurrentLabel
                label.Update(Nothing, SaveListItemType.Normal)
                _specification.SaveListManager.SaveStructure()
                Return True
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Return False
            End Try

        Else
            ' Cancelling the dialog returns False without saving, and Using disposes the form on
            ' every path.
            Return False
        End If
        End Using
    End Function
End Class
