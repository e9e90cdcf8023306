Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro

''' <summary>
''' Content updates on an open job in the program's main window: the job's clause was taken from the
''' library before the stand-in's content was published, so the poll on opening finds it changed.
''' </summary>
<Collection("DorvaBex job files")>
Public Class ContentUpdateJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    ''' <summary>A job of 2025 whose clause came from the library's "00_10_10_110" (its ID as the library gives it).</summary>
    Private Function OldJob(ByRef clause As Entity, Optional name As String = "job.spex") As Specification
        Dim spec = NewJob(name)
        clause = AddSystemWithClause(spec)
        Using md5 = Security.Cryptography.MD5.Create()
            clause.SourceEntityID = New Guid(md5.ComputeHash(Text.Encoding.UTF8.GetBytes("00_10_10_110")))
        End Using
        clause.CreatedDate = #2025-06-01#
        clause.Update(True, Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)
        spec.DateCreated = #2025-06-01#
        Return spec
    End Function

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim dtEnd = Now.AddSeconds(20)
        Do Until condition() OrElse Now > dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The signed-in user may update jobs, as the licensing service hands the permissions on (its PermissionsChanged).</summary>
    Private Shared Sub GrantUpdates(controller As QUAVOVEXFatController)
        NorleZo.PermissionsManager.SharedManager.UpdateUserPermissions(NorleZo.PermissionsManager.Actions.UpdateSpec Or NorleZo.PermissionsManager.Actions.UpdateRecieveUpdates)
        GetType(QUAVOVEXFatController).GetMethod("m_objLicensingManager_PermissionsChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(controller, Nothing)
    End Sub

    Private Shared Function OutOfDate(frm As frmMain) As Func(Of Boolean)
        Return Function() frm.biValidateStatus.Text.Contains("Out of date")
    End Function

    <Fact>
    Public Sub ThePollOnOpeningFindsTheChangedClauseTheStatusBarSaysSoAndTheReportListsIt()
        Dim clause As Entity = Nothing
        Dim spec = OldJob(clause)
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                Dim strStatus = String.Join("|", frm.biValidateStatus.Visible, frm.biValidateStatus.Text,
                                            spec.CacheAccessor.Read(Of ValidateAction)().Count(Function(a) a.ItemID = clause.EntityID))
                Return strStatus & "|" & Click(frm.biUpdatesReport) & controller.GetAllDockTabs().Last().Text
            End Function)
        Assert.True(strResult = "True| Out of date with QUAVOVEX|1|Update report: Test job", strResult)
    End Sub

    ''' <summary>
    ''' Accepts or rejects the clause's update with the ribbon's Accept change / Reject change, once the poll
    ''' has found it and the clause is selected in its system editor (as the editor's page reports it).
    ''' </summary>
    Private Shared Function Answer(frm As frmMain, controller As QUAVOVEXFatController, spec As Specification, clause As Entity, bAccept As Boolean) As String
        WaitFor(OutOfDate(frm))
        Dim system = spec.CacheAccessor.Read(Of SystemEntity)().Single()
        controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = system}, EventArgs.Empty)
        Dim editor = controller.GetAllDockTabs().Last().Control
        Dim tAccept = GetType(QuataLix.ucSpecificationEditor).GetNestedType("ValidateActionAcceptType", Reflection.BindingFlags.NonPublic)
        GetType(QuataLix.ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(editor, {clause.EntityID.ToString(), "", "", [Enum].Parse(tAccept, "AcceptOrReject"), False})
        Dim strClicked = Click(If(bAccept, frm.biUpdatesAcceptChange, frm.biUpdatesRejectChange))
        Return strClicked & String.Join("|", spec.GetEntityByID(clause.EntityID).Title, spec.GetEntityByID(clause.EntityID).HasOutstandingValidateActions(), frm.biValidateStatus.Text)
    End Function

    <Fact>
    Public Sub AnAcceptedUpdateBringsTheLibrarysTitleIntoTheJobAndARejectedOneKeepsTheJobsOwn()
        Dim clause As Entity = Nothing
        Dim spec = OldJob(clause)
        Dim strAccepted = NavigatorJobTests.InMainWindow(spec, Function(frm, controller, answers) Answer(frm, controller, spec, clause, True))
        Dim kept = Reopen(spec)
        Dim strKept = kept.GetEntityByID(clause.EntityID).Title
        kept.Close()
        spec = OldJob(clause, "rejecting.spex")
        Dim strRejected = NavigatorJobTests.InMainWindow(spec, Function(frm, controller, answers) Answer(frm, controller, spec, clause, False))
        Dim strResult = String.Join(" / ", strAccepted, strKept, strRejected)
        Assert.True(strResult = "The project|False| Up to date / The project / Roof performance|False| Up to date", strResult)
    End Sub

    ''' <summary>Runs the ribbon item's command, as the user clicks it (the DotNetBar stand-in does not enable the item itself).</summary>
    Private Shared Function Click(item As ButtonItem) As String
        Dim cmd = DirectCast(item.Command, Command)
        If Not cmd.Enabled Then Return item.Name & " is disabled. "
        cmd.Execute(item)
        Return ""
    End Function

    <Fact>
    Public Sub UpdatesHiddenAndStoppedForAJobStaySoWhenItIsOpenedAgain()
        Dim clause As Entity = Nothing
        Dim spec = OldJob(clause)
        Dim strStopped = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                WaitFor(OutOfDate(frm))
                GrantUpdates(controller)
                Return Click(frm.biUpdatesHideValidate) & Click(frm.biUpdatesSuppressValidate) & frm.biValidateStatus.Text
            End Function)
        Dim reopened = Reopen(spec)
        reopened.DateCreated = #2025-06-01#
        Dim strReopened = NavigatorJobTests.InMainWindow(reopened,
            Function(frm, controller, answers)
                WaitFor(Function() frm.biValidateStatus.Text.Contains("Out of date") OrElse frm.biValidateStatus.Text.Contains("stopped"))
                GrantUpdates(controller)
                Return String.Join("|", frm.biValidateStatus.Text, DirectCast(frm.biUpdatesUnSuppressValidate.Command, Command).Enabled,
                                   DirectCast(frm.biUpdatesUnHideValidate.Command, Command).Enabled)
            End Function)
        Assert.True(strStopped & " / " & strReopened = " Updates stopped /  Updates stopped|True|True", strStopped & " / " & strReopened)
    End Sub

End Class
