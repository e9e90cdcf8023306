Imports System.Reflection
Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports ElteNex.Util
Imports NorleZo
Imports LibraryInfo = NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfo
Imports LibraryType = NorleZo.QUAVOVEXSpecLicensingWebService.LibraryType

''' <summary>
''' Sign-in, licence and permissions through NorleZo's own code, against the licence server's
''' stand-in on 127.0.0.1, which refuses everything.
''' </summary>
Public Class NorleZoTests
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' xUnit makes a new instance for each test, so saved credentials are cleared before every test
    ''' and no remembered sign-in from an earlier test skips the form.
    ''' </summary>
    Public Sub New(objServer As StandInServer)
        LicensingSettings.ClearSavedEmailAndPassword()
    End Sub

    ''' <summary>As the program does at start, before it signs in.</summary>
    Private Shared Sub CheckTheLicensingServiceIsThere()
        ' This fails early if the licensing service cannot be reached, since the refusals checked
        ' later would otherwise mean nothing.
        Assert.True(LicensingManager.IsLicensingServiceAvailable())
    End Sub

    <Fact>
    Public Sub SignInRefusedSaysIncorrectAndKeepsTheFormUntilReadOnlyIsChosen()
        CheckTheLicensingServiceIsThere()
        Dim blnErrorShown As Boolean, strError As String = Nothing, blnStillOpen As Boolean
        Dim objLicence As LicenceInfo
        Using objAnswers As New FormAnswers
            ' The answer must be registered before DoSignInAndLicenceCheck, which shows the
            ' sign-in form itself.
            objAnswers.Answer(Of frmQUAVOVEXAccSignIn)(
                Sub(f)
                    f.Email = "user@example.com"
                    FormAnswers.Find(Of Control)(f, "txtPassword").Text = "wrong"
                    FormAnswers.Click(f, "btnSignIn")
                    Dim lblError = FormAnswers.Find(Of LabelX)(f, "lblErrorUsernameAndPassword")
                    blnErrorShown = lblError.Visible
                    strError = lblError.Text
                    ' Open means visible with no DialogResult set, so a refused sign-in leaves the
                    ' form up for another try.
                    blnStillOpen = f.Visible AndAlso f.DialogResult = DialogResult.None
                    ' Choosing read-only is what ends the form here, and it gives the ReadOnlyMode
                    ' result number.
                    FormAnswers.Click(f, "btnReadOnly")
                End Sub)
            objLicence = New LicensingManager(Nothing).DoSignInAndLicenceCheck()
        End Using

        Assert.True(blnErrorShown)
        Assert.Contains("incorrect", strError)
        Assert.True(blnStillOpen)
        Assert.False(objLicence.Result_Success)
        Assert.Equal(LicenceInfo.ResultNumers.ReadOnlyMode, objLicence.Result_Number)

        ' What the program then runs on, as it does when sign-in fails.
        Dim objReadOnly As LicenceInfo = LicenceInfo.GetReadOnlyLicence()
        ' The read-only licence has zero technical content and the default permissions are 0, so
        ' it has no service level and no permissions.
        PermissionsManager.SharedManager.SetDefaultPermissions()
        Assert.True(objReadOnly.ReadOnlyMode)
        Assert.Equal(0, objReadOnly.TechnicalContent)
        Assert.Equal(0, PermissionsManager.SharedManager.UserPermissions)
        Assert.False(ServiceLevelUtil.HasServiceLevel(objReadOnly.TechnicalContent, ServiceLevelUtil.ServiceLevel.Services))
    End Sub

    <Fact>
    Public Sub ARefusedRememberedSignInOpensTheFormWithTheSavedEmailsWhereCancelEndsIt()
        CheckTheLicensingServiceIsThere()
        ' The settings hold encrypted text, so the values are encrypted before they are stored.
        LicensingSettings.Email = QUAVOVEXEncrypt.Encrypt("user@example.com")
        LicensingSettings.Password = QUAVOVEXEncrypt.Encrypt("remembered")
        ' The two addresses differ only in case, and the suggestions hold a single lower-case
        ' entry that leaves out the remembered email.
        LicensingSettings.AddToEmailCollection("earlier@example.com")
        LicensingSettings.AddToEmailCollection("Earlier@example.com")
        Dim arrSuggested() As String = Nothing
        Dim objLicence As LicenceInfo
        Using objAnswers As New FormAnswers
            objAnswers.Answer(Of frmQUAVOVEXAccSignIn)(
                Sub(f)
                    arrSuggested = FormAnswers.Find(Of Controls.TextBoxDropDown)(f, "txtEmail").AutoCompleteCustomSource.Cast(Of String).ToArray()
                    ' Cancel on the reopened form gives CancelLogin rather than read-only.
                    FormAnswers.Click(f, "btnCancel")
                End Sub)
            objLicence = New LicensingManager(Nothing).DoSignInAndLicenceCheck()
        End Using

        Assert.Equal({"earlier@example.com"}, arrSuggested)

        Assert.False(objLicence.Result_Success)
        Assert.Equal(LicenceInfo.ResultNumers.CancelLogin, objLicence.Result_Number)
    End Sub

    <Fact>
    Public Sub ARefusedLicenceCodeIsReportedAndAskedForAgainUntilCancelled()
        CheckTheLicensingServiceIsThere()
        Dim strReport As String = Nothing
        ' The licence carries the user whose code is checked; PromptForLicenceCode writes its
        ' result into this same object.
        Dim objLicence As New LicenceInfo With {.CurrentUser = New SeatInfo With {.EmailAddress = "user@example.com", .Pass = "pw"}}
        Using objAnswers As New FormAnswers
            objAnswers.Answer(Of frmLicenceInput)(
                Sub(f)
                    For Each strBox In {"txtLicencePart1", "txtLicencePart2", "txtLicencePart3"}
                        FormAnswers.Find(Of TextBox)(f, strBox).Text = "ABCD"
                    Next
                    FormAnswers.Click(f, "btnUnlock")
                End Sub)
            ' The answers are used in turn: a refused code, the error dialog's retry, then a
            ' cancel on the form shown again.
            objAnswers.Answer(Of frmLicenceErrorDialog)(
                Sub(f)
                    strReport = f.InstructionText
                    FormAnswers.Click(f, "btnClose") ' "Try again"
                End Sub)
            objAnswers.Answer(Of frmLicenceInput)(Sub(f) FormAnswers.Click(f, "btnCancel"))
            ' Reached from sign-in when the service knows the account but not its licence.
            GetType(LicensingManager).GetMethod("PromptForLicenceCode", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New LicensingManager(Nothing), {Nothing, objLicence})
            ' All three answers being used shows that the form was shown again after the error.
            Assert.True(objAnswers.AllAnswered)
        End Using

        Assert.Equal("This licence key could not be found", strReport)
        Assert.False(objLicence.Result_Success)
        Assert.Equal(LicenceInfo.ResultNumers.CancelLogin, objLicence.Result_Number)
    End Sub

    <Fact>
    Public Sub AReadOnlySessionPingsAndSignsOutWithoutAServer()
        Dim objManager As New LicensingManager(Nothing)
        ' With no signed-in session the ping returns False, yet signing out of a read-only licence
        ' still succeeds.
        Assert.False(objManager.ForceTimedPing())
        Dim objResult As LicenceInfo = objManager.DoSignOutCurrentUser(LicenceInfo.GetReadOnlyLicence())
        Assert.True(objResult.Result_Success)
        Assert.Equal(LicenceInfo.ResultNumers.Success, objResult.Result_Number)
    End Sub

    <Fact>
    Public Sub ServiceLevelAndPermissionBitsAnswerFromTheLicence()
        Dim objLicence As New LicenceInfo With {.TechnicalContent = ServiceLevelUtil.ServiceLevel.ArchitectureFull Or ServiceLevelUtil.ServiceLevel.Services,
                                                .CurrentUser = New SeatInfo With {.Permissions = PermissionsManager.Actions.OfficeMaster Or PermissionsManager.Actions.UpdateSpec}}
        Assert.True(ServiceLevelUtil.HasServiceLevel(objLicence.TechnicalContent, ServiceLevelUtil.ServiceLevel.Services))
        Assert.False(ServiceLevelUtil.HasServiceLevel(objLicence.TechnicalContent, ServiceLevelUtil.ServiceLevel.Structural))
        ' With a level of 0 the check returns True by default, and it returns False when the third
        ' argument is False.
        Assert.True(ServiceLevelUtil.HasServiceLevel(objLicence.TechnicalContent, 0))
        Assert.False(ServiceLevelUtil.HasServiceLevel(objLicence.TechnicalContent, 0, False))

        Dim objPermissions As PermissionsManager = PermissionsManager.SharedManager
        ' A permission value of -1 makes the Office Masters check throw, and after that the two
        ' flags given enable exactly their two actions.
        objPermissions.UpdateUserPermissions(-1)
        Assert.Throws(Of Exception)(Function() objPermissions.CanPerformOfficeMastersActions)
        objPermissions.UpdateUserPermissions(objLicence.CurrentUser.Permissions)
        Assert.True(objPermissions.CanPerformOfficeMastersActions)
        Assert.True(objPermissions.CanUpdateSpecifications)
        Assert.False(objPermissions.CanCreateGuidanceNotes)
        Assert.False(objPermissions.CanUpdateOfficeMasters)
        Assert.False(objPermissions.CanRecieveUpdateNotifications)
    End Sub

    <Fact>
    Public Sub TheNoSeatsDialogShowsTheLibrariesAndReturnsTheChoice()
        Using objForm As New frmNoSeatsWarning, objAnswers As New FormAnswers
            ' The details are set before the dialog shows, and they appear in lblInstruction3.
            objForm.SetLibraryDetails("Architecture: 2 seats, all in use")
            objAnswers.Answer(Of frmNoSeatsWarning)(
                Sub(f)
                    Assert.Equal("Architecture: 2 seats, all in use", FormAnswers.Find(Of LabelX)(f, "lblInstruction3").Text)
                    FormAnswers.Click(f, "btnOpenReadOnly")
                End Sub)
            ' Open read-only closes the dialog with OK.
            Assert.Equal(DialogResult.OK, objForm.ShowDialog())
        End Using
    End Sub

    <Fact>
    Public Sub TheSelectLibrariesDialogOffersOnlyLibrariesWithFreeOrHeldSeats()
        ' The four libraries cover free seats, no subscription, a full library, and a full library
        ' where this user holds a seat.
        Dim lstLibraries As New List(Of LibraryInfo) From {
            New LibraryInfo With {.Name = LibraryType.CreateServices, .NumSeatsTotal = 3, .NumSeatsTaken = 1},
            New LibraryInfo With {.Name = LibraryType.CreateStructure, .NumSeatsTotal = 0, .NumSeatsTaken = 0},
            New LibraryInfo With {.Name = LibraryType.CreateArchitectureFull, .NumSeatsTotal = 2, .NumSeatsTaken = 2},
            New LibraryInfo With {.Name = LibraryType.CreateLandscape, .NumSeatsTotal = 1, .NumSeatsTaken = 1}}
        Dim lstHeld As New List(Of LibraryInfo) From {New LibraryInfo With {.Name = LibraryType.CreateLandscape}}
        Using objForm As New frmSelectLibraries(New LicenceInfo), objAnswers As New FormAnswers
            objForm.SetLibrarySeats(lstLibraries, lstHeld)
            Dim arrItems = FormAnswers.Find(Of ItemPanel)(objForm, "pnlLibraryList").Items.Cast(Of CheckBoxItem).ToArray()
            ' Items are listed by name and not in input order, and only the libraries with free
            ' seats or a held seat are enabled.
            Assert.Equal({"Architecture [No seats free]", "Landscape [You have a seat, no seats free]", "Services [2 seats free]", "Structure [Not subscribed to this library]"},
                         arrItems.Select(Function(i) i.Text))
            Assert.Equal({False, True, True, False}, arrItems.Select(Function(i) i.Enabled))
            ' Before anything is clicked, only the held library is selected.
            Assert.Equal(New LibraryType() {LibraryType.CreateLandscape}, objForm.SelectedLibraries.Select(Function(l) l.Name).ToArray())

            objAnswers.Answer(Of frmSelectLibraries)(Sub(f) FormAnswers.Click(f, "OK_Button"))
            Assert.Equal(DialogResult.OK, objForm.ShowDialog())
        End Using
    End Sub

    <Fact>
    Public Sub TheExpiredLicenceDialogShowsItsButtonsAndReportsTheOneClicked()
        ' With Nothing for the description its label stays hidden; the three button texts go to
        ' btnClose, btnManage and btnReadOnly in that order.
        Using objForm As New frmLicenceErrorDialog("Create", "Your licence has expired", Nothing, "Close", "How do I renew?", "Open Read Only"),
              objAnswers As New FormAnswers
            objAnswers.Answer(Of frmLicenceErrorDialog)(
                Sub(f)
                    Assert.False(FormAnswers.Find(Of LabelX)(f, "lblDescText1").Visible)
                    Assert.Equal("How do I renew?", FormAnswers.Find(Of Button)(f, "btnManage").Text)
                    FormAnswers.Click(f, "btnReadOnly")
                End Sub)
            objForm.ShowDialog()
            ' btnReadOnly reports Button3, the third of the button texts passed in.
            Assert.Equal(frmLicenceErrorDialog.ReturnButtonClicked.Button3, objForm.ButtonClicked)
            Assert.Equal("Your licence has expired", objForm.InstructionText)
        End Using
    End Sub

    <Fact>
    Public Sub TheDisplayNameDialogReturnsTheNameSaved()
        Using objForm As New frmInputAlias, objAnswers As New FormAnswers
            ' The alias is set before the dialog shows, and after Save the same text is read back.
            objForm.UserAlias = "Abcdefgh X"
            objAnswers.Answer(Of frmInputAlias)(Sub(f) FormAnswers.Click(f, "btnSave"))
            Assert.Equal(DialogResult.OK, objForm.ShowDialog())
            Assert.Equal("Abcdefgh X", objForm.UserAlias)
        End Using
    End Sub

End Class
