Imports System.Windows.Forms
Imports FenneTro

Namespace FenneTroTests

    ''' <summary>Choosing a manufacturer of the job for a product, or entering a new one.</summary>
    <Collection("DorvaBex job files")>
    Public Class ManufacturerTests
        Inherits JobTestBase

        ''' <summary>
        ''' Single fails on a missing or duplicated name; DirectCast fails if the control is of
        ''' another type.
        ''' </summary>
        Private Shared Function Find(Of T As Control)(parent As Control, strName As String) As T
            Return DirectCast(parent.Controls.Find(strName, True).Single(), T)
        End Function

        <Fact>
        Public Sub AnExistingManufacturerIsPickedLockedAndANewOneNeedsAName()
            Dim spec = NewJob()
            ' The manufacturer is created with an empty name and named afterwards.
            Dim acme = DorvaBex.Manufacturer.CreateManufacturer(spec, Guid.NewGuid(), "")
            acme.ManufacturerName = "Acme Bricks"
            acme.Add()
            ' Saving first means the dialog reads the manufacturer back from the job.
            spec.SaveListManager.SaveAll(Nothing)

            Using dlg As New frmManageManufacturer(spec)
                dlg.Show()
                Dim cbo As ComboBox = Find(Of ComboBox)(dlg, "cboManufacturers")
                ' The list starts with an empty entry, ahead of the job's one manufacturer.
                Assert.Equal({"", "Acme Bricks"}, cbo.Items.Cast(Of Object).Select(Function(o) o.ToString()))

                ' Choosing an existing manufacturer locks its address fields, so only the product
                ' reference is entered.
                cbo.SelectedIndex = 1
                Assert.False(Find(Of TextBox)(dlg, "txtAddress1").Enabled)
                Find(Of TextBox)(dlg, "txtProductRef").Text = "AB-10"
                Find(Of Button)(dlg, "btnOK").PerformClick()
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
                ' The dialog returns the job's own manufacturer, identified by the same ID.
                Assert.Equal(acme.ManufacturerID, dlg.Manufacturer.ManufacturerID)
                Assert.Equal("AB-10", dlg.ProductRef)
            End Using

            Using dlg As New frmManageManufacturer(spec)
                dlg.Show()
                Dim cbo As ComboBox = Find(Of ComboBox)(dlg, "cboManufacturers")
                ' With no manufacturer chosen or named, OK is disabled.
                Assert.False(Find(Of Button)(dlg, "btnOK").Enabled)
                ' A typed name that is not in the list stands for a new manufacturer.
                cbo.Text = "Brick & Co"
                Find(Of TextBox)(dlg, "txtAddress1").Text = "1 High Street"
                Find(Of Button)(dlg, "btnOK").PerformClick()
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
                ' The new entry gets an ID of its own, not that of the existing one.
                Assert.NotEqual(acme.ManufacturerID, dlg.Manufacturer.ManufacturerID)
                Assert.Equal({"Brick & Co", "1 High Street"}, {dlg.Manufacturer.ManufacturerName, dlg.Manufacturer.AddressLine01})
            End Using
            ' The same job serves both dialogs and is closed only after the second.
            spec.Close()
        End Sub

    End Class

End Namespace
