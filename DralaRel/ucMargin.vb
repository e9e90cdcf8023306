''' <summary>
''' Edits the four page margins in centimetres through numeric inputs and preset buttons, and
''' previews them as marker panels on a scaled page outline. Init loads the shared PageManager's
''' margins with the suppression flag set, so the redraws this causes don't write the same values
''' back. Any numeric change goes through the custom-margin button's click, which relabels the
''' margin button and calls UpdatePageMargins.
''' </summary>
Public Class ucMargin

    Friend Sub Init()

        If PageManager.SharedManager IsNot Nothing Then
            ' Setting the inputs below fires ValueChanged, which reaches UpdatePageMargins; the
            ' flag keeps those calls from writing back to the manager.
            Me.m_boolSuppressUpdate = True

            With PageManager.SharedManager
                nudTop.Value = .MarginInCM_Top
                nudLeft.Value = .MarginInCM_Left
                nudRight.Value = .MarginInCM_Right
                nudBottom.Value = .MarginInCM_Bottom
            End With

            Me.m_boolSuppressUpdate = False
        End If

    End Sub

    Private Sub pnlEditor_Resize(sender As Object, e As EventArgs) Handles pnlEditor.Resize
        ' The page outline fills the canvas height less 20 pixels at a 7:10 width-to-height ratio,
        ' so a height of 500 gives a width of 350, and is then centred horizontally.
        pnlPageLoc.Height = Me.pnlCanvas.Height - 20
        pnlPageLoc.Width = pnlPageLoc.Height / 10 * 7
        pnlPageLoc.Left = (Me.pnlCanvas.Width - Me.pnlPageLoc.Width) \ 2
        ' Centimetres become pixels as Value*100 \ 5, so 2.54 becomes 254 \ 5 = 50. Right and
        ' bottom are measured in from the page edges, so only they move on resize.
        pnlRight.Left = pnlPageLoc.Width - Me.nudRight.Value * 100 \ 5
        pnlBottom.Top = Me.pnlPageLoc.Height - Me.nudBottom.Value * 100 \ 5
    End Sub

    Private Sub ucMargin_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            pnlPageLoc.Height = Me.pnlCanvas.Height - 20
            pnlPageLoc.Width = pnlPageLoc.Height / 10 * 7
            pnlPageLoc.Left = (Me.pnlCanvas.Width - Me.pnlPageLoc.Width) \ 2

            pnlTop.Top = Me.nudTop.Value * 100 \ 5
            pnlRight.Left = pnlPageLoc.Width - Me.nudRight.Value * 100 \ 5
            pnlBottom.Top = Me.pnlPageLoc.Height - Me.nudBottom.Value * 100 \ 5
            pnlLeft.Left = Me.nudLeft.Value * 100 \ 5
        End If
    End Sub


    Private Sub nudTop_ValueChanged(sender As Object, e As EventArgs) Handles nudTop.ValueChanged, nudBottom.ValueChanged, nudRight.ValueChanged, nudLeft.ValueChanged
        ' Any manual edit switches the label to the custom preset, whose click handler redraws and
        ' stores the margins.
        btnMarginCustom.RaiseClick()
    End Sub

    Private m_boolSuppressUpdate As Boolean
    Private Sub UpdatePageMargins()

        pnlTop.Top = Me.nudTop.Value * 100 \ 5
        pnlLeft.Left = Me.nudLeft.Value * 100 \ 5
        pnlRight.Left = pnlPageLoc.Width - Me.nudRight.Value * 100 \ 5
        pnlBottom.Top = Me.pnlPageLoc.Height - Me.nudBottom.Value * 100 \ 5

        If m_boolSuppressUpdate = False Then
            With PageManager.SharedManager
                .MarginInCM_Top = nudTop.Value
                .MarginInCM_Left = nudLeft.Value
                .MarginInCM_Right = nudRight.Value
                .MarginInCM_Bottom = nudBottom.Value
            End With
        End If


    End Sub

    Private Sub btnMarginNormal_Click(sender As Object, e As EventArgs) Handles btnMarginNormal.Click
        ' Each change here also runs the custom-button path, and the relabelling below then
        ' restores this preset's name and image.
        nudTop.Value = 2.54
        nudLeft.Value = 2.54
        nudRight.Value = 2.54
        nudBottom.Value = 2.54

        btnMargins.Image = sender.Image
        btnMargins.Text = " " & sender.Text

        UpdatePageMargins()

    End Sub

    Private Sub btnMarginNarrow_Click(sender As Object, e As EventArgs) Handles btnMarginNarrow.Click
        nudTop.Value = 1.27
        nudLeft.Value = 1.27
        nudRight.Value = 1.27
        nudBottom.Value = 1.27

        btnMargins.Image = sender.Image
        btnMargins.Text = " " & sender.Text

        UpdatePageMargins()
    End Sub

    Private Sub btnMarginWide_Click(sender As Object, e As EventArgs)
        nudTop.Value = 2.54
        nudLeft.Value = 5.08
        nudRight.Value = 5.08
        nudBottom.Value = 2.54

        btnMargins.Image = sender.Image
        btnMargins.Text = " " & sender.Text

        UpdatePageMargins()
    End Sub

    Private Sub btnMarginCustom_Click(sender As Object, e As EventArgs) Handles btnMarginCustom.Click
        btnMargins.Image = sender.Image
        btnMargins.Text = " " & sender.Text

        UpdatePageMargins()
    End Sub
End Class
