Imports DorvaBex

''' <summary>
''' Renumbers a user-created clause whose number an accepted content update is about to take:
''' the user gives the clause a new number (the last part of its notation) and closes with OK.
''' </summary>
Public Class frmRenumberClause
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds its controls in code rather than through the designer. The constructor shows the
    ''' clause's current notation and title and puts the last underscore-separated part of its
    ''' primary classification notation in the box. On OK the form swaps that last part for the
    ''' typed number and rejects numbers already used by another clause in the job's cache. If the
    ''' number is free, it writes the notation, marks the clause dirty and closes with OK. Cancel
    ''' closes through the button's own DialogResult.
    ''' </summary>
    Private ReadOnly m_objSpec As Specification
    Private ReadOnly m_objEntity As Entity
    Private ReadOnly m_objLicenceInfo As NorleZo.LicenceInfo

    Private ReadOnly lblCurrent As New System.Windows.Forms.Label With {.AutoSize = True, .Location = New Point(12, 15)}
    Private ReadOnly lblNew As New System.Windows.Forms.Label With {.AutoSize = True, .Location = New Point(12, 45), .Text = "New clause number:"}
    Private ReadOnly txtNumber As New TextBox With {.Location = New Point(140, 42), .Width = 80}
    Private ReadOnly btnOK As New Button With {.Text = "OK", .Location = New Point(145, 80)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .Location = New Point(225, 80), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal objSpec As Specification, ByVal objEntity As Entity, ByVal objLicenceInfo As NorleZo.LicenceInfo)
        m_objSpec = objSpec
        m_objEntity = objEntity
        m_objLicenceInfo = objLicenceInfo

        Text = "Renumber clause"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(315, 115)
        lblCurrent.Text = String.Format("{0} {1}", objEntity.CAWSNotation, objEntity.Title)
        ' When the clause has no classification notation, NotationParts is empty, so LastOrDefault
        ' gives Nothing and the box starts blank.
        txtNumber.Text = NotationParts().LastOrDefault()
        Controls.AddRange(New Control() {lblCurrent, lblNew, txtNumber, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' btnOK has no DialogResult of its own, so a failed check leaves the dialog open. Only
        ' btnOK_Click closes it, and only after every check passes.
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    Private Function NotationParts() As String()
        Dim item As ClassificationItem = m_objEntity.PrimaryClassificationItem
        ' An empty array here makes btnOK_Click refuse the number through its Length < 2 test.
        If item Is Nothing OrElse String.IsNullOrEmpty(item.Notation) Then Return New String() {}
        Return item.Notation.Split("_"c)
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        Dim strNumber As String = txtNumber.Text.Trim()
        Dim parts As String() = NotationParts()
        ' A notation needs a prefix to keep, so a one-part notation such as "A10" is refused. An
        ' underscore in the number is refused because it would add parts. For example, "Z10_120"
        ' with "130" typed becomes "Z10_130".
        If strNumber = String.Empty OrElse strNumber.Contains("_") OrElse parts.Length < 2 Then
            MessageBox.Show(Me, "Enter a clause number.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        parts(parts.Length - 1) = strNumber
        Dim strNotation As String = String.Join("_", parts)
        ' The new number must be free among the job's other clauses.
        Dim bTaken As Boolean = m_objSpec.CacheAccessor.Read(Of Entity)().Any(
            Function(ent) ent IsNot m_objEntity AndAlso ent.PrimaryClassificationItem IsNot Nothing AndAlso ent.PrimaryClassificationItem.Notation = strNotation)
        If bTaken Then
            MessageBox.Show(Me, "A clause with this number already exists.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' PrimaryClassificationItem is not Nothing here, since the Length check above needed at
        ' least two notation parts.
        m_objEntity.PrimaryClassificationItem.Notation = strNotation
        m_objEntity.IsDirty = True
        DialogResult = DialogResult.OK
    End Sub

End Class
