' Dialog for editing one financial summary item. The constructor fills the boxes and locks fields
' by item type, OK checks the title and cost before closing, and GetEditedItem writes the boxes
' back onto the same item. GetEditedItem does not repeat the checks, so it should follow an OK
' result. An empty cost box and a stored cost equal to one fixed value stand for each other in
' both directions.
Imports SyvoNo.clsOfMastFSItem

Friend Class frmEditFSItm

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim dCost As Double = 0
        Dim strCost As String = String.Empty
        Dim strCaption As String = "Unable to add item"
        Dim strMessage As String = String.Empty
        Dim strTitle As String = tbTitle.Text
        strCost = tbCost.Text
        Dim bTitleOK As Boolean = ucFinancialSummary.ValidateTitle(strTitle)
        Dim bCostOK As Boolean = False
        If bTitleOK Then
            ' Cost is checked only once the title passes, so the user sees one message at a time.
            bCostOK = ucFinancialSummary.ValidateCost(strCost, dCost)
            If bCostOK Then
                ' Zero is accepted, and only negative costs are refused.
                If dCost >= 0 Then
                    ' The checked cost is written back unformatted, so GetEditedItem parses this
                    ' text rather than what the user typed.
                    tbCost.Text = dCost.ToString()
                    DialogResult = DialogResult.OK
                    Me.Close()
                Else
                    MessageBox.Show("Item cost must be a positive value", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    tbCost.Focus()
                    tbCost.SelectAll()
                End If
            Else
                MessageBox.Show("Item cost must be a numerical value", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                tbCost.Focus()
                tbCost.SelectAll()
            End If
        Else
            MessageBox.Show("Item title cannot be blank", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            tbTitle.Focus()
        End If
    End Sub

    Private m_EditingFSItem As clsFSItem

    Friend Sub New(ByVal fsItem As clsFSItem)
        InitializeComponent()
        m_EditingFSItem = fsItem
        ' QUAVOVEX items allow only the cost to change. User items start unchecked. Any other type
        ' starts checked as a title.
        Select Case fsItem.Type
            Case clsFSItem.fsItemType.QUAVOVEX
                tbCode.Enabled = False
                tbTitle.Enabled = False
                cbisTitle.Enabled = False
            Case clsFSItem.fsItemType.User

            Case Else
                cbisTitle.Checked = True
        End Select
        tbCode.Text = fsItem.DisplayCode
        tbTitle.Text = fsItem.DisplayTitle
        Dim dCost As Double = fsItem.Cost

        ' A stored cost within 0.001 of the value that GetEditedItem stores for an empty box shows
        ' as blank, so the empty state survives an edit.
        If Math.Abs(dCost - 2.718281828459045) <= 0.001 AndAlso Math.Abs(dCost - 2.718281828459045) >= -0.001 Then
            tbCost.Text = ""
        Else
            ' Shows the cost as a grouped number with the currency's decimal digits and no symbol,
            ' so 1234.5 shows as 1,234.50.
            tbCost.Text = dCost.ToString("N" & System.Globalization.NumberFormatInfo.CurrentInfo.CurrencyDecimalDigits.ToString())
        End If


    End Sub

    Friend Function GetEditedItem() As clsFSItem
        Dim dOldCostValue As Double = 0
        m_EditingFSItem.DisplayCode = tbCode.Text
        m_EditingFSItem.DisplayTitle = tbTitle.Text
        ' If parsing fails the value stays 0, so text that is not a number becomes a cost of zero.
        Double.TryParse(tbCost.Text, dOldCostValue)
        If tbCost.Text = String.Empty Then
            dOldCostValue = 2.718281828459045
        End If
        ' The item passed to the constructor is changed in place, and the returned reference is
        ' that same object.
        m_EditingFSItem.Cost = dOldCostValue

        If cbisTitle.Checked = True Then
            m_EditingFSItem.Type = clsFSItem.fsItemType.Title
        Else
            ' Unchecking demotes only Title items; QUAVOVEX and User keep their type.
            If m_EditingFSItem.Type = clsFSItem.fsItemType.Title Then
                m_EditingFSItem.Type = clsFSItem.fsItemType.User
            End If
        End If
        Return m_EditingFSItem
    End Function
End Class
