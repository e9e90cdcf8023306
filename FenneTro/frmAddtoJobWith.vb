' A dialog that lets the user pick the parent system a child clause is added with or added to. The
' constructor used sets the mode: the first lists candidate systems from the online resources, and
' the second lists matching entities already in the job's specification. On Load, a
' BackgroundWorker runs GetParentSystems off the UI thread and stores its list in
' m_objAllDialogSystems. The completion handler for the mode then fills the list view through one
' of the PopulateListView overloads. Selecting an item that has service level enables OK and sets
' Result, and ListViewItemComparer orders the rows.
Imports ElteNex
Imports DorvaBex
Imports NorleZo

Public Class frmAddtoJobWith
    ''' <summary>
    ''' Starts as Nothing and is set only when the user selects an item whose wrapper has service
    ''' level.
    ''' </summary>
    Public Result As KeywordToSystemWrapper
    Private m_objAllDialogSystems As List(Of KeywordToSystemWrapper)
    ''' <summary>
    ''' True only when the dialog is built with the constructor that takes a Specification. It picks
    ''' the populate overload, the completion handler and the help page suffix.
    ''' </summary>
    Private m_AnySystemsAlreadyInJob As Boolean
    Private m_objSystemsAlreadyInJob As List(Of Entity)
    Private m_objSpec As Specification
    ''' <summary>
    ''' Sent to the online service in GetParentSystems to fetch the parents of this clause.
    ''' </summary>
    Private m_objChildClauseID As System.Guid
    Private m_objLicenceInfo As LicenceInfo

    ''' <summary>
    ''' Sorts list view rows. Column 1 holds the formatted notation, which is compared numerically
    ''' where possible.
    ''' </summary>
    Private Class ListViewItemComparer
        Implements IComparer
        Public ReadOnly Col As Integer
        Public ReadOnly order As SortOrder
        Public Sub New()
            Col = 1
            order = SortOrder.Ascending
        End Sub
        Public Sub New(column As Integer, order As SortOrder)
            Col = column
            Me.order = order
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer = -1
            Dim strTextX As String = DirectCast(x, ListViewItem).SubItems(Col).Text
            Dim strTextY As String = DirectCast(y, ListViewItem).SubItems(Col).Text
            ' For column 1, the raw notation in the Tag is used instead of the displayed text.
            ' Underscores are stripped and the rest is parsed as Int32, so "10_20" becomes 1020
            ' and sorts after "9_30", which becomes 930. If either side is not numeric or
            ' overflows Int32, TryParse fails and the displayed text is compared as a string.
            If Col = 1 Then
                Dim objSystemX As KeywordToSystemWrapper = DirectCast(DirectCast(x, ListViewItem).Tag, KeywordToSystemWrapper)
                Dim objSystemY As KeywordToSystemWrapper = DirectCast(DirectCast(y, ListViewItem).Tag, KeywordToSystemWrapper)
                Dim intNotationX As Integer
                Dim intNotationY As Integer
                If Int32.TryParse(objSystemX.QUAVOVEXSystemNotation.Replace("_", ""), intNotationX) AndAlso Int32.TryParse(objSystemY.QUAVOVEXSystemNotation.Replace("_", ""), intNotationY) Then
                    returnVal = intNotationX.CompareTo(intNotationY)
                Else
                    returnVal = [String].Compare(strTextX, strTextY)
                End If
            Else
                returnVal = [String].Compare(strTextX, strTextY)
            End If
            ' Determine whether the sort order is descending.
            If order = SortOrder.Descending Then
                ' Invert the value returned by String.Compare.
                returnVal = returnVal * -1
            End If
            Return returnVal
        End Function
    End Class

    ''' <summary>
    ''' New-system mode. No Specification is kept, so only the first PopulateListView overload may
    ''' run.
    ''' </summary>
    Public Sub New(objChildClauseID As System.Guid, LicenceInfo As LicenceInfo)
        InitializeComponent()
        Result = Nothing
        m_AnySystemsAlreadyInJob = False
        m_objChildClauseID = objChildClauseID
        m_objLicenceInfo = LicenceInfo
        Me.Text = "Add With New System From Resources"
        lblChooseSystem.Text = "Which Resources system do you want to add this clause with?"
        lblHelpLink.Text = "Why must I choose?"
    End Sub

    ''' <summary>
    ''' In-job mode. objSpec is required, because PopulateListView(True) looks up job entities
    ''' through it.
    ''' </summary>
    Public Sub New(objChildClauseID As System.Guid, LicenseInfo As LicenceInfo, ByRef objSpec As Specification)
        InitializeComponent()
        Result = Nothing
        m_AnySystemsAlreadyInJob = True
        m_objChildClauseID = objChildClauseID
        m_objLicenceInfo = LicenseInfo
        m_objSpec = objSpec
        Me.Text = "Add To System Already In My Job"
        lblChooseSystem.Text = "Which job system do you want to add this clause to?"
        lblChooseSystemInfo2.Text = "Choose from these systems from your job most commonly associated with this clause:"
        lblHelpLink.Text = "Why are some systems not listed?"
    End Sub

    Private Sub lstViewParents_DoubleClick(Sender As Object, e As EventArgs) Handles lstViewParents.DoubleClick
        ' A double-click acts as OK only when the current selection has already enabled the
        ' button.
        If btnOK.Enabled = True Then
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub lstViewParents_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstViewParents.ColumnClick

        ' Clicking the sorted column again flips the direction, and clicking another column starts
        ' ascending. This relies on PopulateListView having already installed a
        ' ListViewItemComparer.
        If e.Column <> DirectCast(lstViewParents.ListViewItemSorter, ListViewItemComparer).Col Then
            lstViewParents.Sorting = SortOrder.Ascending
        Else
            If lstViewParents.Sorting = SortOrder.Ascending Then
                lstViewParents.Sorting = SortOrder.Descending
            Else
                lstViewParents.Sorting = SortOrder.Ascending
            End If
        End If
        lstViewParents.Sort()
        lstViewParents.ListViewItemSorter = New ListViewItemComparer(e.Column, lstViewParents.Sorting)

    End Sub

    Private Sub lstViewParents_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lstViewParents.ItemSelectionChanged
        ' This event also fires on deselection, so an empty selection disables OK.
        If lstViewParents.SelectedItems.Count < 1 Then
            btnOK.Enabled = False
            Return
        End If
        ' Every Tag holds a KeywordToSystemWrapper in both populate overloads. A greyed item
        ' without service level keeps OK disabled and leaves Result unchanged.
        If TryCast(lstViewParents.SelectedItems(0).Tag, KeywordToSystemWrapper).HasServiceLevel = False Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
            Result = TryCast(lstViewParents.SelectedItems(0).Tag, KeywordToSystemWrapper)
        End If
    End Sub

    Private Sub frmAddtoJobWith_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F1 opens the same help page as the link label: the form name followed by "New" or
        ' "Existing", depending on the mode.
        If e.KeyCode = Keys.F1 Then
            Dim strHelpPageID As String
            If m_AnySystemsAlreadyInJob = False Then
                strHelpPageID = Me.Name & "New"
            Else
                strHelpPageID = Me.Name & "Existing"
            End If
            ElteNex.Help.HelpManager.ShowSupportWebsite(strHelpPageID)
        End If
    End Sub

    Private Sub frmAddtoJobWith_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblHelpLink.ForeColor = ColorTranslator.FromHtml("#0066CC")
        Me.Cursor = Cursors.WaitCursor

        ' The service calls in GetParentSystems run on the worker so the form stays responsive.
        ' The wait cursor set above is reset in the completion handler.
        Dim bw As New System.ComponentModel.BackgroundWorker()
        With bw
            .WorkerSupportsCancellation = False
            .WorkerReportsProgress = False
            AddHandler .DoWork, AddressOf bw_DoWork
            ' The completion handler chosen here decides which PopulateListView overload reads the
            ' list built in DoWork.
            If m_AnySystemsAlreadyInJob = False Then
                AddHandler .RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
                .RunWorkerAsync()
            Else
                AddHandler .RunWorkerCompleted, AddressOf bw_RunWorkerCompletedInJob
                .RunWorkerAsync()
            End If
        End With
    End Sub

    Private Sub bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on the worker thread. The completion handlers read this field only after DoWork has
        ' finished.
        m_objAllDialogSystems = GetParentSystems(m_objLicenceInfo)
    End Sub

    Private Sub bw_RunWorkerCompleted()
        PopulateListView()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub bw_RunWorkerCompletedInJob()
        PopulateListView(True)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds one row per wrapper. The row name joins the system ID and keyword ID with "*", plus
    ''' the office master ID when there is one. Image indexes 0 and 1 mark selectable plain and
    ''' office master rows, and 2 and 3 mark their greyed forms.
    ''' </summary>
    Private Sub PopulateListView()
        lstViewParents.BeginUpdate()
        Cursor.Current = Cursors.WaitCursor

        Dim items As New List(Of ListViewItem)()

        For Each objKeywordSystem As KeywordToSystemWrapper In m_objAllDialogSystems
            Dim lvi As New ListViewItem()
            ' Guid.Empty marks a wrapper with no office master, which gets the plain icons.
            If objKeywordSystem.OfficeMasterID = Guid.Empty Then
                lvi.Name = objKeywordSystem.QUAVOVEXSystemID.ToString() & "*" & objKeywordSystem.KeywordID.ToString()
                lvi.Tag = objKeywordSystem
                lvi.Text = objKeywordSystem.QUAVOVEXSystemTitle

                If objKeywordSystem.HasServiceLevel Then
                    lvi.ForeColor = Color.Black
                    lvi.ImageIndex = 0
                Else
                    lvi.ForeColor = Color.LightGray
                    lvi.ImageIndex = 2
                End If
            Else
                lvi.Name = objKeywordSystem.QUAVOVEXSystemID.ToString() & "*" & objKeywordSystem.KeywordID.ToString() & "*" & objKeywordSystem.OfficeMasterID.ToString()
                lvi.Text = objKeywordSystem.QUAVOVEXSystemTitle
                lvi.Tag = objKeywordSystem

                If objKeywordSystem.HasServiceLevel Then
                    lvi.ForeColor = Color.Black
                    lvi.ImageIndex = 1
                Else
                    lvi.ForeColor = Color.LightGray
                    lvi.ImageIndex = 3
                End If
            End If
            ' Subitem 1 is the formatted notation, which is the column ListViewItemComparer treats
            ' numerically.
            lvi.SubItems.Add(FormatNotation(objKeywordSystem.QUAVOVEXSystemNotation))
            items.Add(lvi)
        Next

        lstViewParents.Items.AddRange(items.ToArray)
        lstViewParents.EndUpdate()
        lstViewParents.Sort()
        ' Only the first population finds no sorter. It installs the ascending notation comparer
        ' that the column-click handler later casts and reads.
        If lstViewParents.ListViewItemSorter Is Nothing Then
            lstViewParents.Sorting = SortOrder.Ascending
            lstViewParents.ListViewItemSorter = New ListViewItemComparer(1, SortOrder.Ascending)
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' In-job mode. Each distinct notation is queried once against the specification, and every
    ''' non-excluded job entity with that notation becomes a row. Office master entries that share a
    ''' notation with a plain system add no extra rows.
    ''' </summary>
    Private Sub PopulateListView(UseItemsInJob As Boolean)
        lstViewParents.BeginUpdate()
        Cursor.Current = Cursors.WaitCursor

        Dim items As New List(Of ListViewItem)()

        Dim lstUsedSystems As New List(Of String)


        For Each objSystem As KeywordToSystemWrapper In m_objAllDialogSystems
            If lstUsedSystems.Contains(objSystem.QUAVOVEXSystemNotation) = False Then
                lstUsedSystems.Add(objSystem.QUAVOVEXSystemNotation)
                Dim lstJobEntities As List(Of Entity) = m_objSpec.GetEntitiesByCawsNotation(objSystem.QUAVOVEXSystemNotation)
                For Each objEntity As Entity In lstJobEntities
                    If objEntity.IsExcluded Then
                        Continue For
                    End If
                    Dim lvi As New ListViewItem()
                    If Not objEntity.OfficeMasterID.HasValue Then
                        ' Service level is a bitwise AND of the entity's total level and the
                        ' licence's technical content. For example, 5 And 4 = 4 > 0 gives a
                        ' selectable row, while 2 And 4 = 0 gives a greyed one.
                        If ((objEntity.GetTotalServiceLevel And m_objLicenceInfo.TechnicalContent) > 0) Then
                            lvi.ForeColor = Color.Black
                            lvi.ImageIndex = 0
                        Else
                            lvi.ForeColor = Color.LightGray
                            lvi.ImageIndex = 2
                        End If
                        lvi.Name = objEntity.EntityID.ToString() & "*" & objSystem.KeywordID.ToString()
                    Else
                        If ((objEntity.GetTotalServiceLevel And m_objLicenceInfo.TechnicalContent) > 0) Then
                            lvi.ForeColor = Color.Black
                            lvi.ImageIndex = 1
                        Else
                            lvi.ForeColor = Color.LightGray
                            lvi.ImageIndex = 3
                        End If
                        lvi.Name = objEntity.EntityID.ToString() & "*" & objSystem.KeywordID.ToString() & "*" & objSystem.OfficeMasterID.ToString()
                    End If
                    ' Here the second constructor argument is the job entity's ID, not the clause
                    ' ID used in GetParentSystems, so Result identifies the entity to add to.
                    lvi.Tag = New KeywordToSystemWrapper(objSystem.KeywordID, objEntity.EntityID, objSystem.QUAVOVEXSystemTitle, objSystem.QUAVOVEXSystemNotation, ((objEntity.GetTotalServiceLevel And m_objLicenceInfo.TechnicalContent) > 0))
                    lvi.Text = objEntity.ClauseTitleFull
                    lvi.SubItems.Add(FormatNotation(objSystem.QUAVOVEXSystemNotation))
                    items.Add(lvi)
                Next
            End If
        Next
        lstViewParents.Items.AddRange(items.ToArray)
        lstViewParents.Sort()
        If lstViewParents.ListViewItemSorter Is Nothing Then
            lstViewParents.Sorting = SortOrder.Ascending
            lstViewParents.ListViewItemSorter = New ListViewItemComparer(1, SortOrder.Ascending)
        End If
        lstViewParents.EndUpdate()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub lblHelpLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblHelpLink.LinkClicked
        Dim strHelpPageID As String
        If m_AnySystemsAlreadyInJob = True Then
            strHelpPageID = Me.Name & "Existing"
        Else
            strHelpPageID = Me.Name & "New"
        End If
        ElteNex.Help.HelpManager.ShowSupportWebsite(strHelpPageID)
    End Sub

    ''' <summary>
    ''' Turns underscores into hyphens, then puts a slash in place of the character at index 8. For
    ''' example, "1234_678_9_10" becomes "1234-678/9-10". The notation must be at least 9 characters
    ''' long, or Substring throws.
    ''' </summary>
    Private Function FormatNotation(strNotation As String) As String
        Dim strUnderscoresReplaceSeparators As String = strNotation.Replace("_", "-")
        Dim strSystemNumber As String = strUnderscoresReplaceSeparators.Substring(0, 8)
        Dim strSystemNotation As String = strUnderscoresReplaceSeparators.Substring(9)
        Return strSystemNumber & "/" & strSystemNotation
    End Function

    ''' <summary>
    ''' Builds the candidate list in two passes. Plain systems come from the clause's parents, then
    ''' office master entries come from the office masters that match those parents' notations. A
    ''' failure in the second pass is logged, and whatever has been added so far is returned.
    ''' </summary>
    Private Function GetParentSystems(objLicenceInfo As NorleZo.LicenceInfo) As List(Of KeywordToSystemWrapper)
        Dim objService As New ElteNex.QUAVOVEXOnlineService.CAWSServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
        Dim keywords As Dictionary(Of Guid, ElteNex.QUAVOVEXOnlineService.EntityClassificationItem) = objService.GetParentsForAddToJobWith(m_objChildClauseID)
        Dim parentcodes = New Dictionary(Of String, String)
        Dim parentnode As QUAVOVEXNavigatorNodeTag
        Dim parents As New List(Of KeywordToSystemWrapper)()

        For Each keyword In keywords

            Dim caws As New KeyValuePair(Of String, String)(keyword.Value.Notation, keyword.Value.Title)
            parentnode = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(keyword.Value)

            ' Skips a parent whose notation and title pair has already been added, so duplicate
            ' keywords give one row.
            If Not parentcodes.Contains(caws) Then


                Dim HasServiceLevel As Boolean = HasServiceLevelToAddNode(parentnode, objLicenceInfo)
                parents.Add(New KeywordToSystemWrapper(keyword.Key, keyword.Value.ClauseID, keyword.Value.Title, keyword.Value.Notation, HasServiceLevel))
                parentcodes.Add(caws.Key, caws.Value)
            End If
        Next


        Try

            ' Office master lookup needs a web service token derived from the licence.
            Dim objOfficeMastersClient As New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim strObfuscatedWebServiceToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(objLicenceInfo)
            Dim OfficeMasters As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() = objOfficeMastersClient.GetAllOfficeMastersLite(strObfuscatedWebServiceToken, False)

            For Each OfficeMaster As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite In OfficeMasters

                ' Builds the office master's notation in the keyword format. For example,
                ' classification "A-1" and clause number "2" give "A-1_2", which becomes "A_1_2".
                Dim caws As String = OfficeMaster._Classification & "_" & OfficeMaster._Clause_Number
                caws = caws.Replace("-", "_")
                ' Drafts never match. Only the first keyword with an equal notation is used, so
                ' each office master adds at most one entry.
                Dim objMatchingSystem = (keywords.Where(Function(objSystem) (objSystem.Value.Notation = caws) And OfficeMaster._IsDraft = False)).Select(Function(objSystem) objSystem.Value).FirstOrDefault()

                'Office Masters
                If objMatchingSystem IsNot Nothing Then
                    ' Sets the flag on the item held in the keywords dictionary returned by the
                    ' service.
                    objMatchingSystem.IsOfficeMaster = True
                    Dim objSystemID As System.Guid
                    ' objMatchingSystem came from keywords, so a key is found. If several entries share
                    ' the clause ID, the first one's key is used.
                    For Each objSystem As KeyValuePair(Of Guid, ElteNex.QUAVOVEXOnlineService.EntityClassificationItem) In keywords
                        If objSystem.Value.ClauseID = objMatchingSystem.ClauseID Then
                            objSystemID = objSystem.Key
                            Exit For
                        End If
                    Next

                    parentnode = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(objMatchingSystem)
                    Dim HasServiceLevel As Boolean = HasServiceLevelToAddNode(parentnode, objLicenceInfo)

                    ' Tags are appended to the title. For example, title "T" with tags "a" and "b"
                    ' becomes "T - a; b;".
                    Dim strTitle As String = OfficeMaster._Title
                    If OfficeMaster._Tags.Any Then
                        strTitle = strTitle & " -"
                        For Each objTag As ElteNex.QUAVOVEXOnlineService.OfficeMasterTagInfo In OfficeMaster._Tags
                            strTitle = strTitle & " " & objTag._Tag & ";"
                        Next
                    End If

                    ' The extra office master ID argument sets these entries apart from the plain
                    ' entries added in the first loop.
                    parents.Add(New KeywordToSystemWrapper(objSystemID, objMatchingSystem.ClauseID, strTitle, objMatchingSystem.Notation, OfficeMaster._OfficeMaster_ID, HasServiceLevel))
                End If
            Next

        Catch ex As Exception
            ' Office master errors are only logged, so the dialog still shows the plain systems.
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try


        Return parents
    End Function

    Private Function HasServiceLevelToAddNode(objItemTag As QUAVOVEXNavigatorNodeTag, objLicenceInfo As NorleZo.LicenceInfo) As Boolean
        ' Without licence information no node has service level, so every row is greyed and OK can
        ' never be enabled.
        If objLicenceInfo IsNot Nothing Then
            Return ServiceLevelUtil.HasServiceLevel(objLicenceInfo.TechnicalContent, objItemTag.ServiceLevel, True)
        Else
            Return False
        End If
    End Function


End Class
