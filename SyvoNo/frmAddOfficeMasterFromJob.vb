''' <summary>
''' A dialog that lists a chosen entity followed by the other given entities, lets the user attach
''' tags to any row, and writes one office-master report per tag when OK is pressed. The caller
''' constructs it, then calls InitChildList to fill the list; each tag edit stores the tags in
''' m_entityTagLookup and shows them in the fourth column. Every fill or edit reruns
''' CheckForDuplicates, which asks the online office-masters service and scans the list itself,
''' colours clashing rows red and disables OK while any clash remains. On OK, each stored tag
''' becomes a Report linked to its entity.
''' </summary>
Public Class frmAddOfficeMasterFromJob
#Region " Member declarations "
    Private m_objLicenceInfo As NorleZo.LicenceInfo
    Private m_objEntity As DorvaBex.Entity
    Private m_entities() As DorvaBex.Entity
    ''' <summary>
    ''' Keyed by EntityID; a later tag edit for the same entity replaces its whole list rather than
    ''' merging into it.
    ''' </summary>
    Private m_entityTagLookup As Dictionary(Of Guid, List(Of String)) 'dictionary of entity and its tags
    ''' <summary>
    ''' Recomputed from false on every CheckForDuplicates pass and drives whether OK is enabled.
    ''' </summary>
    Private m_boolHasDuplicates As Boolean = False

    ''' <summary>
    ''' Filled by InitChildList with every listed entity ID; this form never removes IDs from it.
    ''' </summary>
    Private _IDsToAdd As New List(Of Guid)
    Public Property IDsToAdd() As List(Of Guid)
        Get
            Return _IDsToAdd
        End Get
        Set(ByVal value As List(Of Guid))
            _IDsToAdd = value
        End Set
    End Property
#End Region

#Region " Constructor "
    Public Sub New(ByVal objEntity As DorvaBex.Entity, ByVal objLicenceInfo As NorleZo.LicenceInfo)
        InitializeComponent()

        'set our min size here so we can see items on the designer
        Me.MinimumSize = New Size(527, 375)

        'set member vars
        m_objEntity = objEntity
        m_objLicenceInfo = objLicenceInfo

        ' Starts empty, so until tags are added every service check sends an empty tag array and
        ' btnOK_Click creates no reports.
        m_entityTagLookup = New Dictionary(Of Guid, List(Of String))()
    End Sub
#End Region

#Region " Public methods "
    Public Sub InitChildList(ByRef entities() As DorvaBex.Entity)

        'order our array by notation
        Dim orderedEntities As DorvaBex.Entity() = (From e In entities _
                                                                Where e.EntityID <> m_objEntity.EntityID _
                                                                Order By e.CAWSNotation).ToArray()

        Dim items As New List(Of DorvaBex.Entity)
        items.Add(m_objEntity)
        items.AddRange(orderedEntities)

        m_entities = items.ToArray()

        'load them into the listview
        Dim lvIt As ListViewItem
        Dim boolFirst As Boolean = True
        For Each entity As DorvaBex.Entity In m_entities
            lvIt = New ListViewItem
            ' Entity types not named here leave the row without an image key.
            Select Case entity.Type
                Case DorvaBex.Entity.enumEntityType.SystemOutline
                    lvIt.ImageKey = "system-outline"
                Case DorvaBex.Entity.enumEntityType.ManufacturerProduct
                    lvIt.ImageKey = "products"
                Case DorvaBex.Entity.enumEntityType.Execution
                    lvIt.ImageKey = "execution"
                Case DorvaBex.Entity.enumEntityType.Fabrication
                    lvIt.ImageKey = "fabrication"
                Case DorvaBex.Entity.enumEntityType.FacilitiesManagement
                    lvIt.ImageKey = "facility-management"
                Case DorvaBex.Entity.enumEntityType.Generic
                    lvIt.ImageKey = "clause"
                Case DorvaBex.Entity.enumEntityType.Preliminary
                    lvIt.ImageKey = "prelims"
                Case DorvaBex.Entity.enumEntityType.SystemCompletion
                    lvIt.ImageKey = "completion"
                Case DorvaBex.Entity.enumEntityType.SystemPerformance
                    lvIt.ImageKey = "performance"
            End Select
            ' SubItems(0) is the item text, which stays empty, so notation lands at index 1, title
            ' at 2 and the tag text at 3; CheckForDuplicates and
            ' DoesListContainDuplicateOfNotation read these fixed indexes.
            lvIt.SubItems.Add(entity.CAWSNotation)
            lvIt.SubItems.Add(entity.Title)
            lvIt.SubItems.Add(String.Empty)

            ' The row keeps only the entity ID; handlers look the entity back up in m_entities by
            ' this ID.
            lvIt.Tag = entity.EntityID

            Me.ListViewEx1.Items.Add(lvIt)

            'by default, mark them all as to be added
            IDsToAdd.Add(entity.EntityID)

            'the first one will be the parent (selected) item
            If boolFirst = True Then
                boolFirst = False
            End If
        Next

        ' Runs once after all rows are added, because the in-list check compares each row against
        ' every other row.
        Me.CheckForDuplicates()

    End Sub
#End Region

#Region " Private methods "
    Private Sub CheckForDuplicates()
        m_boolHasDuplicates = False

        ' One service client serves every row in this pass and is closed after the loop, so there
        ' is one remote call per row per check.
        Dim proxy As New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim strObfuscatedToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

        Dim objEnt As DorvaBex.Entity
        Dim strHeader As String
        For Each lvIt As ListViewItem In Me.ListViewEx1.Items
            objEnt = (From e As DorvaBex.Entity In m_entities Where e.EntityID = CType(lvIt.Tag, Guid)).FirstOrDefault()
            ' The header joins the group, subgroup and worksection parts with hyphens, e.g. parts
            ' G, S and W give "G-S-W"; btnAddTags_Click builds the same header for the tag dialog.
            strHeader = String.Format("{0}-{1}-{2}", objEnt.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.Group), objEnt.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.SubGroup), objEnt.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.Worksection))
            Dim tags As List(Of String)
            ' Rows without stored tags are checked with an empty tag list.
            If m_entityTagLookup.ContainsKey(objEnt.EntityID) Then
                tags = m_entityTagLookup(objEnt.EntityID)
            Else
                tags = New List(Of String)()
            End If

            Dim res As ElteNex.QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult = proxy.DoesAddCauseDuplicate(strHeader, objEnt.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.Clause), objEnt.Title, tags.ToArray(), strObfuscatedToken, objEnt.EntityID)
            ' A server-reported conflict takes precedence; the local scan runs only when the
            ' service finds none.
            If (res = ElteNex.QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult.ConflictDuplicateFound) Then
                lvIt.SubItems(1).ForeColor = Color.Red
                lvIt.SubItems(2).ForeColor = Color.Red
                m_boolHasDuplicates = True
            ElseIf Me.DoesListContainDuplicateOfNotation(lvIt.SubItems(1).Text, lvIt.SubItems(3).Text) Then
                lvIt.SubItems(1).ForeColor = Color.Red
                lvIt.SubItems(2).ForeColor = Color.Red
                m_boolHasDuplicates = True
            Else
                lvIt.SubItems(1).ForeColor = Color.Black
                lvIt.SubItems(2).ForeColor = Color.Black
            End If

        Next

        proxy.Close()
        proxy = Nothing

        ' OK stays disabled while any row is red, so reports cannot be written until every clash
        ' is resolved by changing tags.
        If m_boolHasDuplicates = True Then
            Me.btnOK.Enabled = False
        Else
            Me.btnOK.Enabled = True
        End If

    End Sub


    Private Function DoesListContainDuplicateOfNotation(ByVal Notation As String, ByVal Tags As String) As Boolean
        ' The count includes the row being checked, so a match with itself alone gives 1; only a
        ' count above 1 means another row matches. Example: two rows with the same notation and
        ' both with empty tag text give 2, so true.
        Dim intFound As Integer = 0
        For Each lv As ListViewItem In Me.ListViewEx1.Items
            If lv.SubItems(1).Text = Notation Then
                ' Tag text is compared as the joined display string, so the same tags in a
                ' different order do not count as equal.
                If lv.SubItems(3).Text.Equals(Tags) Then
                    intFound = intFound + 1
                End If
            End If
        Next
        If intFound > 1 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " Event handlers "
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Try
            Dim objEnt As DorvaBex.Entity
            ' Only entities that received tags are visited; an entity with no tag entry gets no
            ' report.
            For Each keyValPairEntityTag As KeyValuePair(Of Guid, List(Of String)) In m_entityTagLookup
                objEnt = (From e In m_entities Where e.EntityID = keyValPairEntityTag.Key).FirstOrDefault()
                If objEnt IsNot Nothing Then
                    For Each strTag As String In keyValPairEntityTag.Value

                        'create report object for tag
                        Dim report As DorvaBex.Report = DorvaBex.Report.CreateReport(objEnt.ParentSpec)
                        report.ReportEnum = DorvaBex.Report.enumReportTypes.OfficeMaster
                        report.ReportName = strTag
                        report.Add(False, Nothing, DorvaBex.SaveListItemType.Structural)

                        'create EntityReportLinkInfo object to link tag with entity
                        Dim entityReportLinkInfo As New DorvaBex.EntityReportLinkInfo With _
                            {.EntityID = objEnt.EntityID, .ReportID = report.ReportID}
                        entityReportLinkInfo.ParentSpec = objEnt.ParentSpec
                        entityReportLinkInfo.Add(False, Nothing, DorvaBex.SaveListItemType.Structural)
                    Next
                End If
            Next

            MyBase.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.ToString)
            MyBase.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try

        ' Reached on both success and failure, so the dialog always closes after OK.
        Me.Close()

    End Sub

    Private Sub ListViewEx1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewEx1.SelectedIndexChanged
        ' The tag button needs exactly a selected row to act on, since btnAddTags_Click reads
        ' SelectedItems(0).
        If Me.ListViewEx1.SelectedItems.Count > 0 Then
            Me.btnAddTags.Enabled = True
        Else
            Me.btnAddTags.Enabled = False
        End If
    End Sub

    Private Sub btnAddTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTags.Click
        If Me.ListViewEx1.SelectedItems(0) IsNot Nothing Then
            Dim selectedEntityId As Guid = CType(Me.ListViewEx1.SelectedItems(0).Tag, Guid)
            Dim objEnt As DorvaBex.Entity = (From ent In m_entities Where ent.EntityID = selectedEntityId).FirstOrDefault()
            If objEnt IsNot Nothing Then
                Dim strHeader As String = String.Format("{0}-{1}-{2}", objEnt.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.Group), objEnt.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.SubGroup), objEnt.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.Worksection))
                Dim dlg As New frmOMClauseTag(m_objLicenceInfo, True, strHeader, objEnt.CAWSNotation(DorvaBex.ClassificationItem.enumCawsLevel.Clause), objEnt.Title, Nothing, Nothing)
                If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' A confirmed dialog with no tags leaves the stored tags, the displayed text
                    ' and the duplicate state unchanged.
                    If dlg.Tags.Count > 0 Then
                        'update tags
                        Dim tags As List(Of String) = dlg.Tags
                        If m_entityTagLookup.ContainsKey(objEnt.EntityID) Then
                            m_entityTagLookup(objEnt.EntityID) = tags
                        Else
                            m_entityTagLookup.Add(objEnt.EntityID, tags)
                        End If

                        Dim strAllTags As String = String.Empty
                        For Each tag As String In tags
                            ' Joins tags with "; " and then trims the final separator, e.g. tags a
                            ' and b give "a; b; " and then "a; b"; the trim is valid because at
                            ' least one tag exists.
                            strAllTags = strAllTags & tag & "; "
                        Next
                        strAllTags = strAllTags.Remove(strAllTags.Count - 2, 2)

                        Me.ListViewEx1.SelectedItems(0).SubItems(3).Text = strAllTags
                        ' Rechecks every row, since the new tag text can create or clear clashes
                        ' with other rows as well as this one.
                        Me.CheckForDuplicates()
                    End If
                End If
            End If
        End If
    End Sub
#End Region

End Class
