''' <summary>
''' Shows a dialog that lets the user pick one licence from a supplied array, which is sorted and
''' listed in a dropdown. After an OK result the caller reads SelectedLicenceInfo. A Cancel result
''' with ChooseAnother set to True means the user asked to choose another way instead. Setting
''' DialogResult closes the form when it is shown with ShowDialog.
''' </summary>
Public Class frmLicencePicker

#Region "Public Properties"

    Public Property SelectedLicenceInfo As LicenceInfo

    Public Property ChooseAnother As Boolean = False

#End Region

    Public Sub New(arrLicenceInfo As LicenceInfo())

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeCustom(arrLicenceInfo)

    End Sub

#Region "Private helper functions"

    ''' <summary>
    ''' Array.Sort reorders the caller's array in place and needs LicenceInfo to be comparable.
    ''' Passing Nothing leaves the dropdown empty.
    ''' </summary>
    Private Sub InitializeCustom(arrLicenceInfo As LicenceInfo())
        If arrLicenceInfo IsNot Nothing Then
            'sort into ascending order
            Array.Sort(arrLicenceInfo)

            'populate the choices in the dropdown
            For Each objLicenceInfo As LicenceInfo In arrLicenceInfo
                cmbLicence.Items.Add(objLicenceInfo)
            Next
        End If
    End Sub

#End Region


#Region "Control events"

    ''' <summary>
    ''' With no selection the form stays open, so SelectedLicenceInfo is only set together with an
    ''' OK result.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'validate
        If cmbLicence.SelectedItem IsNot Nothing Then
            SelectedLicenceInfo = CType(cmbLicence.SelectedItem, LicenceInfo)
            DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Please choose a licence from the drop down.", "Licence not selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' A plain Cancel leaves ChooseAnother False, which is how the caller tells the two cases
    ''' apart.
    ''' </summary>
    Private Sub lblChooseAnother_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblChooseAnother.Click
        ChooseAnother = True
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

#End Region

    Private Sub frmLicencePicker_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub

End Class
