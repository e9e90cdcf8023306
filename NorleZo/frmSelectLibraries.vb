' A dialog for choosing which library seats to check out. The caller builds it with the licence
' info, calls SetLibrarySeats to fill the checkbox list, shows it, and after OK reads
' SelectedLibraries. Each checkbox's Tag holds its LibraryInfo, and that object is what
' SelectedLibraries hands back. The refresh button raises RefreshLibraries with this form and the
' stored licence so a handler can repopulate it. The manage-licence label raises LaunchAdminSite.
Imports DevComponents.DotNetBar.Metro
Imports DevComponents.DotNetBar
Imports System.Windows.Forms
Imports NorleZo.QUAVOVEXSpecLicensingWebService

Public Class frmSelectLibraries
    ''' <summary>
    ''' The list passed to SetLibrarySeats. It is sorted in place, so the caller's list is reordered
    ''' too.
    ''' </summary>
    Private m_colLibraries As List(Of LibraryInfo)
    ''' <summary>
    ''' Kept only so it can be passed back out through RefreshLibraries.
    ''' </summary>
    Private m_objLicenceInfo As LicenceInfo

    Public Sub New(objLicenceInfo As LicenceInfo)

        ' This call is required by the designer.
        InitializeComponent()
        m_objLicenceInfo = objLicenceInfo
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Counts ticked boxes, not selected items. The dialog closes with OK only when at least one is
    ''' ticked; otherwise it warns and stays open.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim intTick As Integer = 0

        For Each objCBox As CheckBoxItem In pnlLibraryList.Items
            If objCBox.Checked Then intTick += 1
        Next


        If intTick <= 0 Then
            MessageBox.Show("Please select at least one seat to check out", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK starts enabled only if the list already has a selected item when the form loads.
    ''' </summary>
    Private Sub frmSelectLibraries_Load(sender As Object, e As EventArgs) Handles Me.Load

        If pnlLibraryList.SelectedItems.Count = 0 Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If

    End Sub

    Public Sub SetLibrarySeats(colLibraries As List(Of LibraryInfo), colCurrentLibraries As List(Of LibraryInfo))
        m_colLibraries = colLibraries
        Dim chkBox As CheckBoxItem
        Dim strText As String = String.Empty
        Dim numSeatsFree As Integer = 0

        pnlLibraryList.Items.Clear()

        ' Sorting before the boxes are built makes the boxes appear in comparer order.
        m_colLibraries.Sort(New LibraryInfoComparer)

        For Each objLib As LibraryInfo In m_colLibraries
            chkBox = New CheckBoxItem
            chkBox.Tag = objLib
            chkBox.Checked = False

            strText = NorleZo.LicensingManager.ReturnNameForLicenceCode(objLib.Name)

            ' A library whose code yields no display name gets no checkbox at all, so it can never
            ' be selected.
            If Not String.IsNullOrEmpty(strText) Then
                ' A library with zero total seats is shown disabled and unticked.
                If objLib.NumSeatsTotal = 0 Then
                    strText += " [Not subscribed to this library]"
                    chkBox.Enabled = False
                Else
                    ' For example, 5 total and 5 taken gives 0 free, which goes to the no-seats
                    ' branch.
                    numSeatsFree = objLib.NumSeatsTotal - objLib.NumSeatsTaken

                    If numSeatsFree <= 0 Then
                        ' With no seats free, the box stays usable and pre-ticked only if the user
                        ' already holds a library with the same Name.
                        If colCurrentLibraries Is Nothing OrElse colCurrentLibraries.Count < 1 OrElse colCurrentLibraries.FindAll(Function(l) l.Name = objLib.Name).Count < 1 Then
                            strText += " [No seats free]"
                            chkBox.Enabled = False
                        Else
                            strText += " [You have a seat, no seats free]"
                            chkBox.Enabled = True
                            chkBox.Checked = True
                        End If
                    Else
                        ' When the user holds nothing, every library with free seats is
                        ' pre-ticked. With 1 free the text reads " [1 seat free]".
                        If colCurrentLibraries Is Nothing OrElse colCurrentLibraries.Count < 1 Then
                            strText += String.Format(" [{0} seat{1} free]", numSeatsFree, If(numSeatsFree = 1, "", "s"))
                            chkBox.Checked = True
                        Else
                            ' When the user holds other libraries, a box is pre-ticked only if
                            ' that library is already held.
                            If colCurrentLibraries.FindAll(Function(l) l.Name = objLib.Name).Count < 1 Then
                                strText += String.Format(" [{0} seat{1} free]", numSeatsFree, If(numSeatsFree = 1, "", "s"))
                                chkBox.Checked = False
                            Else
                                ' Here {0} receives the whole "You have a seat, 3" text, which
                                ' gives " [You have a seat, 3 seats free]".
                                strText += String.Format(" [{0} seat{1} free]", "You have a seat, " & numSeatsFree, If(numSeatsFree = 1, "", "s"))
                                chkBox.Checked = True
                                chkBox.Enabled = True
                            End If
                        End If
                    End If
                End If

                chkBox.Text = strText
                pnlLibraryList.Items.Add(chkBox)
                pnlLibraryList.Refresh()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds a new list on every read from the ticked boxes' Tags, in the order the boxes appear
    ''' in the list.
    ''' </summary>
    Public ReadOnly Property SelectedLibraries() As List(Of LibraryInfo)
        Get
            Dim colSelectedLibs As New List(Of LibraryInfo)

            For Each objCBox As CheckBoxItem In pnlLibraryList.Items
                If objCBox.Checked Then
                    colSelectedLibs.Add(DirectCast(objCBox.Tag, LibraryInfo))
                End If
            Next
            Return colSelectedLibs
        End Get
    End Property

    Public Class LibraryInfoComparer
        Implements IComparer(Of LibraryInfo)

        ''' <summary>
        ''' Compares the enum member names found for each Name value, so libraries sort
        ''' alphabetically by name rather than by numeric value.
        ''' </summary>
        Public Function Compare(ByVal x As LibraryInfo, ByVal y As LibraryInfo) As Integer Implements IComparer(Of LibraryInfo).Compare
            Dim strX As String = System.Enum.GetName(GetType(LibraryType), x.Name)
            Dim strY As String = System.Enum.GetName(GetType(LibraryType), y.Name)
            Return strX.CompareTo(strY)
        End Function
    End Class

    Public Event LaunchAdminSite()

    Private Sub lblGoToAdminSite_Click(sender As Object, e As EventArgs) Handles lblManageLicence.Click
        RaiseEvent LaunchAdminSite()
    End Sub

    ''' <summary>
    ''' The form is passed so a handler can call SetLibrarySeats on it again with fresh seat counts.
    ''' </summary>
    Public Event RefreshLibraries(ByRef thisForm As frmSelectLibraries, objLicenceInfo As LicenceInfo)

    Private Sub btnReadOnly_Click(sender As Object, e As EventArgs) Handles btnRefreshSeats.Click
        RaiseEvent RefreshLibraries(Me, m_objLicenceInfo)
    End Sub

    Private Sub lblManageLicence_MouseEnter(sender As Object, e As EventArgs) Handles lblManageLicence.MouseEnter
        ' Hover colour and hand cursor, which MouseMove keeps applying while the pointer stays
        ' over the label.
        lblManageLicence.ForeColor = System.Drawing.ColorTranslator.FromHtml("#3399FF")
        System.Windows.Forms.Cursor.Current = Cursors.Hand
    End Sub

    Private Sub lblManageLicence_MouseLeave(sender As Object, e As EventArgs) Handles lblManageLicence.MouseLeave
        ' Restores the label's resting colour.
        lblManageLicence.ForeColor = System.Drawing.ColorTranslator.FromHtml("#0066CC")
    End Sub

    Private Sub lblManageLicence_MouseMove(sender As Object, e As MouseEventArgs) Handles lblManageLicence.MouseMove
        System.Windows.Forms.Cursor.Current = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Re-checks the selection after each click so the OK button's enabled state follows it.
    ''' </summary>
    Private Sub pnlLibraryList_ItemClick(sender As Object, e As EventArgs) Handles pnlLibraryList.ItemClick
        If pnlLibraryList.SelectedItems.Count = 0 Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub
End Class
