' Builds a dialog saying that the given clause items block adding to Office Masters. The
' constructor sends the title to the base dialog, writes both messages, fills the list from the
' same items and adds a help link. SetColumns and SetButtonItems are overrides that supply six
' list columns and a single Close button.
Imports DorvaBex.Models

Namespace UI.Deadstops
    Public Class AddToOfficeMaster
        Inherits BaseDialog
        Private Const HelpLinkText As String = "More about parked items"
        Private Const FormTitle As String = "Add to Office Master"
        Private Const HelpPageName = "ParkKeyword"

        Public Sub New(primaryClauseTitle As String, clauseItems As List(Of ClauseItemDialog))
            MyBase.New(FormTitle)
            ' The full item count is reported as the parked total, so callers should pass only
            ' parked items.
            SetMainMessage(primaryClauseTitle, clauseItems.Count)
            AddListViewItems(clauseItems)
            InitHelpLink(HelpLinkText, HelpPageName)
        End Sub

        Protected Sub SetMainMessage(parentSystemTitle As String, parkedCount As Integer)
            ' The newline before {0} puts the count on a second line; with 3 items the text ends
            ' "contains", newline, "3 parked items".
            lblMainMsg.Text = String.Format("Can't add to Office Masters because it contains {0}{1} parked items", Environment.NewLine, parkedCount)
            lblSecondaryMsg.Text = String.Format("Unpark or delete these items in{0}{1}", Environment.NewLine, AddEllipsis(parentSystemTitle))
        End Sub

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
            ' Cancel is the only result the dialog can return.
            Button1.DialogResult = DialogResult.Cancel
            Button1.TabIndex = 0
        End Sub

    End Class
End Namespace
