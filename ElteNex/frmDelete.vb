' Shows a confirmation dialog for deleting one or more clauses or sections. The constructor picks
' the noun from the item type and singular or plural wording from the item count. It then sets up
' the shared base buttons: Button2 confirms, Button1 cancels and Button3 is hidden. InitColumns
' and PopulateListView override base hooks and must stay in step, because each row's subitems fill
' the columns in the order the columns were added. The caller reads DialogResult, which is OK for
' delete and Cancel otherwise.
Imports QUAVOVEXSpecificationUtil
Imports System.Windows.Forms
Imports System.Drawing
Imports DorvaBex.ListItemData
Imports JalriVik.Insights

Public Class frmDelete
    Inherits ElteNex.frmAbstractSaveDelete

    Public Sub New(ByVal listItems As List(Of SaveDeleteDlgItems), Optional ByVal itemType As frmAbstractSaveDelete.ItemType = frmAbstractSaveDelete.ItemType.System)
        MyBase.New(listItems, itemType)
        Dim itemTypeDisplayName As String = String.Empty
        Dim btn2text As String = String.Empty
        Dim labeltext As String = String.Empty


        ' Any other item type leaves the noun empty, so the title reads "Delete " with nothing
        ' after it.
        Select Case _itemType
            Case ItemType.System
                itemTypeDisplayName = "Clause"
            Case ItemType.Section
                itemTypeDisplayName = "Section"
        End Select

        Me.Text = String.Format("Delete {0}", itemTypeDisplayName)
        Me.HelpPage = "DeleteConfirmation"

        ' Only exactly one item gets the singular wording; zero items falls to the plural branch,
        ' giving text such as "these 0 clauses".
        If _listItems.Count = 1 Then
            Me.lblMainMsg.Text = String.Format("Do you want to delete this {0}?", itemTypeDisplayName.ToLower)
            Me.lblSecondaryMsg.Text = String.Format("When this {0} is removed from this job, any edits will be lost.", itemTypeDisplayName.ToLower)
            btn2text = "Delete"
            labeltext = String.Format("Why this {0}?", itemTypeDisplayName.ToLower)
        Else
            ' For three sections this reads "Do you want to delete these 3 sections?".
            Me.lblMainMsg.Text = String.Format("Do you want to delete these {0} {1}s?", _listItems.Count, itemTypeDisplayName.ToLower)
            Me.lblSecondaryMsg.Text = String.Format("When these {0}s are removed from this job, any edits will be lost.", itemTypeDisplayName.ToLower)
            btn2text = "Delete all"
            labeltext = String.Format("Why these {0}s?", itemTypeDisplayName.ToLower)
        End If

        InitHelpLink(labeltext)
        Me.PictureBox2.Image = My.Resources.delete_32x32
        Me.Button1.Text = "Cancel"
        Me.Button1.Visible = True
        ' Tab order puts the delete button first, Cancel second and the details toggle third.
        Me.Button1.TabIndex = 2
        Me.Button1.TabStop = True
        Me.Button2.Text = btn2text
        Me.Button2.Visible = True
        Me.Button2.TabIndex = 1
        Me.Button2.TabStop = True
        Me.Button3.Visible = False
        Me.btnShowDetails.TabIndex = 3
        Me.btnShowDetails.TabStop = True

        Me.Button2.Focus()
        Client.Telemetry.TrackPageView("frmDelete")
    End Sub

    Protected Overrides Sub InitColumns()
        ' System items get Number and Suffix columns that sections lack. PopulateListView adds the
        ' two matching subitems only for System, so each cell stays under the right header.
        If _itemType = ItemType.System Then
            ListView1.Columns.Add("Delete", 245, HorizontalAlignment.Left)
            ListView1.Columns.Add("Classification", 65, HorizontalAlignment.Left)
            ListView1.Columns.Add("Number", 46, HorizontalAlignment.Left)
            ListView1.Columns.Add("Suffix", 41, HorizontalAlignment.Left)
            ' A width of -2 sizes the column to fit its header text.
            ListView1.Columns.Add("Last Modified", -2, HorizontalAlignment.Left)
            ListView1.Columns.Add("By", -2, HorizontalAlignment.Left)
        Else
            If _itemType = ItemType.Section Then
                ListView1.Columns.Add("Delete", 245, HorizontalAlignment.Left)
                ListView1.Columns.Add("Classification", 65, HorizontalAlignment.Left)
                ListView1.Columns.Add("Last Modified", -2, HorizontalAlignment.Left)
                ListView1.Columns.Add("By", -2, HorizontalAlignment.Left)
            End If
        End If
    End Sub

    Protected Overrides Sub PopulateListView()

        Try
            ' Sorts by the parent fields, then the child fields. The loop below reorders by
            ' ChildNumber, and because that ordering is stable, rows with equal numbers keep the
            ' order set here.
            Me._listItems = (From item In _listItems
                            Order By item.ParentName, item.ParentNotation, item.ParentNumber, item.ChildName, item.ChildNotation, item.ParentNumber
                            Select item).ToList()

            If Not _listItems Is Nothing AndAlso _listItems.Count > 0 Then
                For Each item As SaveDeleteDlgItems In (From u As SaveDeleteDlgItems In _listItems Order By u.ChildNumber)

                    Dim imageKey As String = GetImageKey(item.ListItemType)

                    Dim newlvitem As New ListViewItem(item.ChildName)
                    newlvitem.ImageKey = imageKey
                    newlvitem.SubItems.Add(item.ChildNotation)
                    If Me._itemType = ItemType.System Then
                        newlvitem.SubItems.Add(item.ChildNumber)
                        newlvitem.SubItems.Add(item.ChildSuffix)
                    End If
                    newlvitem.SubItems.Add(item.ChildLastModifiedDate)
                    newlvitem.SubItems.Add(item.ChildLastModifiedUserId)
                    ListView1.Items.Add(newlvitem)
                Next
            End If

        Catch ex As Exception
            ' Any failure is only logged, so the list may be partly filled and no exception
            ' reaches the caller.
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting DialogResult tells the caller that the user confirmed the deletion.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
