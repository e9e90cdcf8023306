' Shows who holds a lock on an item, from which machine and since when, taking its data from
' whichever of two sources the constructor overload receives. Each constructor runs
' InitializeComponent first, so the labels and list views exist before the matching
' InitializeCustom overload writes to them. The SystemCheckOutInfo path also lists each locked
' child entity in lvClauseLocks, while the ClassificationItem path disables both list views. Any
' value left empty keeps the text the designer gave its label.
Imports LorneTro.DorvaBex

Public Class frmLockProperties

    Public Sub New(ByVal objSystemCheckOutInfo As SystemCheckOutInfo)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Call InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Call InitializeCustom(objSystemCheckOutInfo)
    End Sub

    Public Sub New(objPrelim As ClassificationItem)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Call InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Call InitializeCustom(objPrelim)
    End Sub

    ''' <summary>
    ''' Passing Nothing leaves the form as the designer built it. The system object is cast to
    ''' Entity to read its lock fields, and child rows are still added when the system object itself
    ''' is Nothing.
    ''' </summary>
    Private Overloads Sub InitializeCustom(ByVal objSystemCheckOutInfo As SystemCheckOutInfo)
        If objSystemCheckOutInfo Is Nothing Then
            Exit Sub
        End If

        Dim objSection As SystemEntity = objSystemCheckOutInfo.SystemObject
        If objSection IsNot Nothing Then
            Me.lblTitle.Text = CType(objSection, Entity).Title

            If Not String.IsNullOrEmpty(CType(objSection, Entity).CheckedOutUserId) Then
                Me.lblLockUser.Text = CType(objSection, Entity).CheckedOutUserId
            End If

            If Not String.IsNullOrEmpty(CType(objSection, Entity).CheckedOutMachine) Then
                Me.lblLockMachine.Text = CType(objSection, Entity).CheckedOutMachine
            End If

            ' A null CheckedOutTime becomes Date.MinValue, so this one test skips both missing and
            ' unset times; the format gives day, full month name, year and 24-hour time.
            If CType(objSection, Entity).CheckedOutTime.GetValueOrDefault() <> Date.MinValue Then
                Me.lblLockDate.Text = String.Format("{0:dd MMMM yyyy, HH:mm:ss}", CType(objSection, Entity).CheckedOutTime.GetValueOrDefault())
            End If
        End If

        For Each objChildItem As EntityCheckOutInfo In objSystemCheckOutInfo.ChildEntities
            Dim objClause As Entity = objChildItem.EntityObject
            If objClause IsNot Nothing Then
                ' Only children that have a lock holder get a row; after the title, the sub-items
                ' go in the order user, time, machine.
                If Not String.IsNullOrEmpty(objClause.CheckedOutUserId) Then
                    Dim lviAddItem As New ListViewItem
                    lviAddItem.Text = objClause.Title
                    lviAddItem.SubItems.Add(objClause.CheckedOutUserId)
                    lviAddItem.SubItems.Add(String.Format("{0:dd MMMM yyyy, HH:mm:ss}", objClause.CheckedOutTime.GetValueOrDefault()))
                    lviAddItem.SubItems.Add(objClause.CheckedOutMachine)
                    Me.lvClauseLocks.Items.Add(lviAddItem)
                End If
            End If
        Next
    End Sub

    Private Overloads Sub InitializeCustom(ByVal objPrelim As ClassificationItem)
        If objPrelim Is Nothing Then
            Exit Sub
        End If

        Me.lblTitle.Text = objPrelim.Title
        If Not String.IsNullOrEmpty(objPrelim.CheckedOutUserId) Then
            Me.lblLockUser.Text = objPrelim.CheckedOutUserId
        End If

        If Not String.IsNullOrEmpty(objPrelim.CheckedOutMachine) Then
            Me.lblLockMachine.Text = objPrelim.CheckedOutMachine
        End If

        If objPrelim.CheckedOutDate.GetValueOrDefault() <> Date.MinValue Then
            Me.lblLockDate.Text = String.Format("{0:dd MMMM yyyy, HH:mm:ss}", objPrelim.CheckedOutDate.GetValueOrDefault())
        End If

        ' A ClassificationItem carries no child locks, so both lists are disabled.
        lvClauseLocks.Enabled = False
        lvKeywordLocks.Enabled = False
    End Sub

End Class
