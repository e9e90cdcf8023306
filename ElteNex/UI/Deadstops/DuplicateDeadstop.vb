' Builds an error dialog saying that a clause cannot be duplicated while Update decisions are
' outstanding. The constructor passes the title and the error icon to the base dialog, writes the
' messages from the item list, fills the list and adds a help link. The main message counts all
' items, and the secondary message adds a note about parked items when any are parked. The column
' and button overrides match the Office Master dialog.
Imports DorvaBex.Models

Namespace UI.Deadstops
    Public Class DuplicateDeadstop
        Inherits BaseDialog

        Private Const HelpLinkText As String = "More about duplicating clauses"
        Private Const FormTitle = "Duplicate Clause"
        Private Const HelpPageName = "DuplicateClause"

        Public Sub New(parentSystemTitle As String, clauseItems As List(Of ClauseItemDialog))
            MyBase.New(FormTitle, SystemIcons.Error)
            SetMainMessage(parentSystemTitle, clauseItems)
            AddListViewItems(clauseItems)
            InitHelpLink(HelpLinkText, HelpPageName)
        End Sub

        Protected Sub SetMainMessage(parentSystemTitle As String, clauseItems As List(Of ClauseItemDialog))
            Dim totalCount As Integer = clauseItems.Count
            ' Only this count filters on IsParked, and it is used only to decide whether the
            ' parked note is added.
            Dim parkedCount As Integer = clauseItems.Where(Function(f) f.IsParked).Count
            ' The count sits on its own line and picks the singular or plural word; 1 item gives
            ' "1 outstanding Update decision".
            lblMainMsg.Text = String.Format("Can't duplicate clause because there are {0}{1} outstanding Update {2}", Environment.NewLine, totalCount, GetPluralText(totalCount))
            lblSecondaryMsg.Text = String.Format("Accept or reject updates to {0}{1}", Environment.NewLine, AddEllipsis(parentSystemTitle))

            If parkedCount > 0 Then
                ' Two newlines leave a blank line before the note, for example "2 updates are in
                ' parked clause items."
                lblSecondaryMsg.Text &= String.Format("{0}{1}{2} updates are in parked clause items.", Environment.NewLine, Environment.NewLine, parkedCount)
            End If
        End Sub

        Private Function GetPluralText(count As Integer) As String
            ' Zero also takes the singular form, so an empty list reads "0 outstanding Update
            ' decision".
            If count <= 1 Then Return "decision"
            Return "decisions"
        End Function

        Protected Overrides Sub SetColumns()
            listView.Columns.Add("Clause item", 140)
            listView.Columns.Add("In clause", 140)
            listView.Columns.Add("Classification", 72)
            listView.Columns.Add("Number", 46)
            listView.Columns.Add("Suffix", 50)
            listView.Columns.Add("Parked", 60)
        End Sub

        Protected Overrides Sub SetButtonItems()
            Button1.Visible = True
            Button1.Text = "Close"
            Button1.DialogResult = DialogResult.Cancel
            Button1.TabIndex = 0
        End Sub

    End Class
End Namespace
