Imports ElteNex
Imports System.Windows.Forms
Imports ElteNex.Enums.modEnum

Namespace ElteNexTests

    ''' <summary>The insert/edit hyperlink dialog (frmAddGuidanceLink), driven through its buttons.</summary>
    Public Class HyperlinkDialogTests
        Implements IClassFixture(Of StandInServer)

        ''' <summary>
        ''' Controls.Find with True searches the whole control tree, so controls inside panels are
        ''' found too; Single throws when the name matches no control or more than one, so a renamed
        ''' or duplicated control fails the test at the lookup.
        ''' </summary>
        Private Shared Function Find(Of T As Control)(ByVal objForm As Form, ByVal strName As String) As T
            Return CType(objForm.Controls.Find(strName, True).Single(), T)
        End Function

        <Fact>
        Public Sub EditsAWebLinkToALocalAddress()
            ' The link is passed with an "about:" prefix, and the text box is expected to show the
            ' address without it.
            Using dlg As New frmAddGuidanceLink("about:http://127.0.0.1:8080/old", "Old page", ExternalLinkType.URL)
                ' Show, not ShowDialog, leaves the form modeless, so the test can keep driving its
                ' controls on the same thread once they are created.
                dlg.Show()
                Dim txtLink = Find(Of TextBox)(dlg, "txtLink")
                Assert.Equal("http://127.0.0.1:8080/old", txtLink.Text)

                ' An address copied from a status bar comes with angle brackets.
                txtLink.Text = "<http://127.0.0.1:8080/new>"
                ' Pressing OK is what fills LinkLocation, LinkType and DisplayText, so the asserts
                ' below can only follow the click; the display text stays as given because only
                ' the address was changed.
                Find(Of Button)(dlg, "btnOK").PerformClick()

                Assert.Equal("http://127.0.0.1:8080/new", dlg.LinkLocation)
                Assert.Equal(ExternalLinkType.URL, dlg.LinkType)
                Assert.Equal("Old page", dlg.DisplayText)
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
            End Using
        End Sub

        <Fact>
        Public Sub TestsAWebLinkFromItsButton()
            Using dlg As New frmAddGuidanceLink("about:http://127.0.0.1:8741/Guidance/caws.aspx", "Outline", ExternalLinkType.URL), answers As New FormAnswers()
                dlg.Show()
                Dim strSaid As String = Nothing
                ' The message box form is a non-public nested type of MessageBox, so Answer is
                ' made generic over it by reflection. The handler copies the box's text from a
                ' private field and closes the box so the click below can return.
                GetType(FormAnswers).GetMethod("Answer").MakeGenericMethod(GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)).
                    Invoke(answers, {New Action(Of Form)(Sub(box)
                                                             strSaid = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                                             box.Close()
                                                         End Sub)})
                ' strSaid stays Nothing if no message box appears, so the assert fails then too.
                Find(Of Button)(dlg, "btnLinkorBrowse").PerformClick()
                Assert.Equal("This link is valid.", strSaid)
            End Using
        End Sub

        <Fact>
        Public Sub AddsAnEmailLinkShowingTheAddressWhenNoTextIsGiven()
            Using dlg As New frmAddGuidanceLink("mailto:help@127.0.0.1", Nothing, ExternalLinkType.MailTo)
                dlg.Show()
                ' The test-link button is hidden for e-mail links.
                Assert.False(Find(Of Button)(dlg, "btnLinkorBrowse").Visible)
                Find(Of Button)(dlg, "btnOK").PerformClick()

                ' The "mailto:" prefix is dropped, and the display text falls back to the address
                ' because Nothing was passed for it.
                Assert.Equal("help@127.0.0.1", dlg.LinkLocation)
                Assert.Equal(ExternalLinkType.MailTo, dlg.LinkType)
                Assert.Equal("help@127.0.0.1", dlg.DisplayText)
            End Using
        End Sub

    End Class

End Namespace
