Imports System.Threading
Imports System.Windows.Forms
Imports DevComponents.AdvTree
Imports DorvaBex
Imports ElteNex.QUAVOVEXOnlineService
Imports NorleZo
Imports SyvoNo

''' <summary>
''' 020's office-master dialogs through their own code, against the office-master store of the
''' servers' stand-in on 127.0.0.1.
''' </summary>
<Collection("DorvaBex job files")>
Public Class OfficeMasterDialogTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' One read-only licence serves every dialog in the class. The tests show the dialogs still
    ''' read from and write to the service with it.
    ''' </summary>
    Private ReadOnly m_objLicence As LicenceInfo = LicenceInfo.GetReadOnlyLicence()

    Public Sub New(objServer As StandInServer)
        ' The service calls wait on their replies on this thread: no message loop to post them to.
        SynchronizationContext.SetSynchronizationContext(Nothing)
    End Sub

    ''' <summary>
    ''' A new client is made for each call, from the configured endpoint name, so each assertion
    ''' reads what the service holds now and not anything a dialog kept.
    ''' </summary>
    Private Shared Function Client() As OfficeMastersClient
        Return New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
    End Function

    ''' <summary>A draft office master on the service, as a saved editor leaves it.</summary>
    Private Shared Function SaveDraft(strClassification As String, strNumber As String, strTitle As String) As Guid
        ' Each draft gets a fresh GUID. The GUID is returned so the test can fetch, link or delete
        ' that draft later.
        Dim id = Guid.NewGuid()
        Client().SaveToDraft2({New OfficeMasterInfoCompressed With {._OfficeMaster_ID = id, ._Classification = strClassification,
                                ._Clause_Number = strNumber, ._Title = strTitle}}, "", False)
        Return id
    End Function

    ''' <summary>
    ''' Polls every 20 ms and runs DoEvents, so completions posted to this thread's message queue
    ''' get to run. It gives up after 20 seconds. The condition is then checked once more, so a
    ''' timeout fails the test here and not in a later step.
    ''' </summary>
    Private Shared Sub PumpUntil(condition As Func(Of Boolean))
        Dim dtEnd = Now.AddSeconds(20)
        Do Until condition() OrElse Now > dtEnd
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Assert.True(condition())
    End Sub

    ''' <summary>
    ''' The search covers every descendant control. Single throws when the name matches no control
    ''' or more than one, so a renamed or duplicated control fails the test at the lookup itself.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(objForm As Form, strName As String) As T
        Return CType(objForm.Controls.Find(strName, True).Single(), T)
    End Function

    <Fact>
    Public Sub TagManagementAddsATagToTheServiceAndDeletesIt()
        ' "tm" plus 8 hex digits of a new GUID keeps each run's tag apart from tags that earlier
        ' runs left in the store.
        Dim strTag = "tm" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using f As New frmTagManagement(m_objLicence)
            f.Show()
            Dim lv = Find(Of ListView)(f, "lvValues")
            Dim progress = Find(Of Control)(f, "CircularProgress1")
            ' Waiting until the progress control hides means the dialog's first load of tags has
            ' finished before the test types or clicks.
            PumpUntil(Function() Not progress.Visible)

            Find(Of Control)(f, "tbTag").Text = strTag
            Find(Of Button)(f, "btnAdd").PerformClick()
            ' The tag is checked in two places: in the dialog's list once it appears there, and
            ' straight from the service.
            PumpUntil(Function() lv.Items.Cast(Of ListViewItem).Any(Function(i) i.Text = strTag))
            Assert.Contains(strTag, Client().GetAllTags(""))

            ' Delete acts on the selected row, so the row holding the tag is selected first.
            ' Single fails if that tag appears twice.
            lv.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = strTag).Selected = True
            Find(Of Button)(f, "btnDelete").PerformClick()
            ' Both conditions are needed: the progress control must hide again and the row must be
            ' gone before the service is checked.
            PumpUntil(Function() Not progress.Visible AndAlso Not lv.Items.Cast(Of ListViewItem).Any(Function(i) i.Text = strTag))
            Assert.DoesNotContain(strTag, Client().GetAllTags(""))
        End Using
    End Sub

    <Fact>
    Public Sub TaggingAnOfficeMasterClauseSavesItsTagsAndReturnsThem()
        Dim id = SaveDraft("T-1-" & Guid.NewGuid().ToString("N").Substring(0, 6), "10", "Tagged clause")
        ' The dialog finds the clause on the service by the GUID SaveDraft returned.
        Dim dlg As New frmOMClauseTag(m_objLicence, False, "T-1", "10", "Tagged clause", Nothing, id)
        dlg.Show()
        PumpUntil(Function() Not Find(Of Control)(dlg, "CircularProgress1").Visible)
        ' The one text box holds both tags separated by "; ". The expected result is two tags
        ' without the separator or spaces, compared after sorting because their order is not
        ' checked.
        Find(Of Control)(dlg, "tbTag").Text = "roofing; steel"
        Find(Of Button)(dlg, "btnOK").PerformClick()

        Assert.Equal(DialogResult.OK, dlg.DialogResult)
        Assert.Equal({"roofing", "steel"}, dlg.Tags.OrderBy(Function(t) t).ToArray())
        ' The tags are read back from the service as well as from the dialog, proving OK saved
        ' them.
        Assert.Equal({"roofing", "steel"}, Client().GetOfficeMasterByID2(id, "")._Tags.Select(Function(t) t._Tag).OrderBy(Function(t) t).ToArray())
    End Sub

    <Fact>
    Public Sub DeleteOfficeMasterOffersItsChildAndReturnsTheChosenIDs()
        Dim strClassification = "D-1-" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim parentID = SaveDraft(strClassification, "05", "Parent system")
        Dim childID = SaveDraft(strClassification, "10", "Child clause")
        ' The link makes childID a child of parentID, with _IsOM set.
        Client().LinkEntites({New OfficeMasterLinkInfo With {._Parent_ID = parentID, ._OM_ID = childID, ._IsOM = True}}, "")
        ' The dialog is given the cache item for the parent only. Single requires the service to
        ' return exactly one record for that ID.
        Dim item As New OMCacheItem(Client().GetOfficeMastersLite("", {parentID}, True, True).Single())

        Using dlg As New frmDeleteOfficeMaster(item, m_objLicence)
            Dim tree = Find(Of AdvTree)(dlg, "AdvTree1")
            ' The tree is expected to hold one node, the child. Its check box is ticked before the
            ' dialog is shown.
            Dim node = tree.Nodes.Cast(Of Node).Single()
            Assert.True(node.CheckBoxVisible)
            node.Checked = True
            dlg.Show()
            Find(Of Button)(dlg, "btnOK").PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            ' With the child ticked, the chosen IDs are the parent and then the child, in that
            ' order.
            Assert.Equal({parentID, childID}, dlg.GuidsToDelete.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AddingFromAJobFlagsADuplicateAndSavesTheChosenTagsInTheJob()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        ' A run that stopped half way may have left its duplicate in a store that outlives it.
        For Each leftover In Client().GetDuplicateOMLites("A-B-C", "10", "")
            Client().DeleteDraftOfficeMaster(leftover._OfficeMaster_ID, False, "")
        Next

        Using dlg As New frmAddOfficeMasterFromJob(clause, m_objLicence)
            ' The list is filled with the clause itself. OK starting out enabled is the sign that
            ' no duplicate was found.
            dlg.InitChildList({CType(clause, Entity)})
            Assert.True(Find(Of Button)(dlg, "btnOK").Enabled)

            dlg.Show()
            Find(Of ListView)(dlg, "ListViewEx1").Items(0).Selected = True
            ' The answer is registered before btnAddTags is clicked, because the tag dialog opens
            ' during that click. The answer fills in the tag and presses OK. The Using block keeps
            ' the answer in force only for that one click.
            Using objAnswers As New FormAnswers
                objAnswers.Answer(Of frmOMClauseTag)(
                    Sub(t)
                        Find(Of Control)(t, "tbTag").Text = "job-tag"
                        Find(Of Button)(t, "btnOK").PerformClick()
                    End Sub)
                Find(Of Button)(dlg, "btnAddTags").PerformClick()
            End Using
            Find(Of Button)(dlg, "btnOK").PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
        ' After OK, the chosen tag is kept in the job as one of the clause's reports, of the
        ' OFFICE_MASTER_TAG type, named by the tag.
        Assert.Equal({"job-tag"}, clause.GetReports().Where(Function(r) r.ReportEnum = Report.enumReportTypes.OFFICE_MASTER_TAG).Select(Function(r) r.ReportName).ToArray())

        ' The same clause already stored as an office master: the row is flagged and OK is refused.
        Dim duplicateID = SaveDraft("A-B-C", "10", clause.Title)
        ' Finally deletes the duplicate even when the assertion fails, so the draft does not stay
        ' in the store for later runs.
        Try
            Using dlg As New frmAddOfficeMasterFromJob(clause, m_objLicence)
                dlg.InitChildList({CType(clause, Entity)})
                Assert.False(Find(Of Button)(dlg, "btnOK").Enabled)
            End Using
        Finally
            Client().DeleteDraftOfficeMaster(duplicateID, False, "")
        End Try
    End Sub

    <Fact>
    Public Sub EditOfficeValuesHandsTheAddedValueToTheUpload()
        ' Under Mono, System.Web's encoder swaps the process's configuration for a web one, after which
        ' the service clients find no endpoints: the dialog runs in an application domain of its own.
        Dim sent As String() = ElteNexTests.ConfiguredDomain.Run(File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile), AddressOf AddOfficeValue)
        ' The value typed as "Red & white" reaches the upload XML-escaped as "&amp;". It is marked
        ' Added and carries the keyword's QUAVOVEXKeywordID as its classification ID.
        Assert.Equal({"OK", "Added", "A_B_C_10_U_Colour", "<Txt>Red &amp; white</Txt>"}, sent)
    End Sub

    ''' <summary>
    ''' Runs inside the other application domain and returns plain strings, which can be handed back
    ''' across the domain boundary.
    ''' </summary>
    Private Shared Function AddOfficeValue() As String()
        Dim objKeyword As New Keyword With {.QUAVOVEXKeywordID = "A_B_C_10_U_Colour"}
        Dim lstSent As List(Of clsValueWrapper) = Nothing
        ' The delegate stands in for the upload: it keeps the values the dialog hands over and
        ' returns True as success, so nothing reaches the service.
        Dim upload As frmEditOfficeValues.UpdateValues =
            Function(kw, values, priorities)
                lstSent = values
                Return True
            End Function
        Using dlg As New frmEditOfficeValues("", objKeyword, New List(Of clsOfficeValue), upload)
            dlg.Show()
            Find(Of Control)(dlg, "txtNewValue").Text = "Red & white"
            Find(Of Button)(dlg, "btnAdd").PerformClick()
            Find(Of Button)(dlg, "btnOK").PerformClick()
            ' Single requires the dialog to hand over exactly one value, the one just added.
            Dim sent = lstSent.Single()
            Return {dlg.DialogResult.ToString(), sent.ValueStatus.ToString(), sent.ValueObject._ClassificationID, sent.ValueObject._ValueXML}
        End Using
    End Function

    <Fact>
    Public Sub EditOfficeValuesMovesAValuePastTheNextAfterOneIsDeleted()
        Dim sent As String() = ElteNexTests.ConfiguredDomain.Run(File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile), AddressOf MoveOfficeValueAfterADelete)
        ' Trace: the values are stored as Brick, Stone and Timber with priorities 0, 1 and 2.
        ' Deleting row 0 removes Brick, which leaves Stone and Timber. Moving row 0 down swaps
        ' them. The upload gets the deleted Brick and then Timber and Stone, both marked
        ' Unchanged.
        Assert.Equal({"Brick Deleted", "Timber Unchanged", "Stone Unchanged"}, sent)
    End Sub

    ''' <summary>The keyword's values as the office-values job fetches them: the first is deleted, then the next moved down.</summary>
    Private Shared Function MoveOfficeValueAfterADelete() As String()
        ' A fresh KeywordID keeps this keyword's values apart from any that earlier runs stored.
        Dim objKeyword As New Keyword With {.KeywordID = Guid.NewGuid(), .QUAVOVEXKeywordID = "A_B_C_10_U_Facing"}
        Dim objClient As New OfficeValuesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)
        For Each strValue In {"Brick", "Stone", "Timber"}
            ' Each value's priority is the count of values already stored for the keyword, which
            ' gives 0, 1 and 2 in insertion order.
            objClient.InsertOfficeValue(New clsOfficeValue With {._KeywordID = objKeyword.KeywordID, ._ClassificationID = objKeyword.QUAVOVEXKeywordID,
                                        ._Priority = objClient.GetOfficeValuesByKeywordID2(objKeyword.KeywordID, "").Length, ._ValueXML = "<Txt>" & strValue & "</Txt>"}, "")
        Next
        ' The values are read back from the service, as the dialog would get them, including the
        ' priorities the service stored.
        Dim lstValues = objClient.GetOfficeValuesByKeywordID2(objKeyword.KeywordID, "").ToList()
        Dim lstSent As List(Of clsValueWrapper) = Nothing
        Dim upload As frmEditOfficeValues.UpdateValues =
            Function(kw, values, priorities)
                lstSent = values
                Return True
            End Function
        Using dlg As New frmEditOfficeValues("", objKeyword, lstValues, upload)
            dlg.Show()
            Dim lv = Find(Of ListView)(dlg, "lvValues")
            Using objAnswers As New FormAnswers
                ' "Are you sure...?" is answered Yes (Mono's message box is a form of its own).
                GetType(FormAnswers).GetMethod("Answer").MakeGenericMethod(GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)).
                    Invoke(objAnswers, {New Action(Of Form)(Sub(box) box.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick())})
                ' The answer is registered first because the confirmation opens during the delete
                ' click. The Yes button is found by its text with the "&" accelerator marker
                ' removed.
                lv.Items(0).Selected = True
                Find(Of Button)(dlg, "btnDelete").PerformClick()
            End Using
            ' After the delete, row 0 holds Stone, so this moves Stone past Timber.
            lv.Items(0).Selected = True
            Find(Of Button)(dlg, "btnDown").PerformClick()
            Find(Of Button)(dlg, "btnOK").PerformClick()
            ' The inner text of each value's XML is paired with its status, e.g.
            ' "<Txt>Brick</Txt>" and Deleted give "Brick Deleted".
            Return lstSent.Select(Function(w) XElement.Parse(w.ValueObject._ValueXML).Value & " " & w.ValueStatus.ToString()).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub MessageDialogsReturnTheButtonChosen()
        ' The one-editor message reports a page view: its telemetry needs a key from configuration.
        Assert.Equal(DialogResult.OK, ElteNexTests.ConfiguredDomain.Run(ElteNexTests.ConfiguredDomain.TelemetryConfig, AddressOf CloseOneEditorMessage))
        ' This dialog runs in the test's own domain, with no telemetry configuration, and Close is
        ' expected to give OK.
        Using dlg As New frmCantCreateDuplicateOM(New List(Of String) From {"A-B-C/10 Roof performance"})
            dlg.Show()
            Find(Of Button)(dlg, "btnClose").PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub CantEnableEditOffersRefreshOnlyWhenThePublishedClausesChanged()
        Dim clause = AddSystemWithClause(NewJob())
        ' The one cache item has the clause's classification, number and title, and no tags.
        Dim cacheItems As New List(Of OMCacheItem) From {New OMCacheItem(New OfficeMasterInfoLite With {._OfficeMaster_ID = Guid.NewGuid(),
            ._Classification = "A-B-C", ._Clause_Number = "10", ._Title = clause.Title, ._Tags = {}})}
        ' RefreshRequired shows the refresh button, which closes the dialog with Yes.
        ' ExistingDrafts hides that button, and Close gives Cancel.
        Using dlg As New frmCantEnableEdit(frmCantEnableEdit.CantEnableEditTypes.RefreshRequired, clause, cacheItems)
            dlg.Show()
            Find(Of Button)(dlg, "btnRefreshEditor").PerformClick()
            Assert.Equal(DialogResult.Yes, dlg.DialogResult)
        End Using
        Using dlg As New frmCantEnableEdit(frmCantEnableEdit.CantEnableEditTypes.ExistingDrafts, clause, cacheItems)
            dlg.Show()
            Assert.False(Find(Of Button)(dlg, "btnRefreshEditor").Visible)
            Find(Of Button)(dlg, "btnClose").PerformClick()
            Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
        End Using
    End Sub

    ''' <summary>
    ''' Runs in the domain set up with the telemetry configuration. It returns only the
    ''' DialogResult, an enum value that can cross back.
    ''' </summary>
    Private Shared Function CloseOneEditorMessage() As DialogResult
        Using dlg As New frmOneOfficeMasterEditor("Roof system", "A_B_C_05", frmOneOfficeMasterEditor.MessageType.Open)
            dlg.Show()
            Find(Of Button)(dlg, "btnClose").PerformClick()
            Return dlg.DialogResult
        End Using
    End Function

End Class
