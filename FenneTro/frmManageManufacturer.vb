' A dialog for picking, creating or editing a manufacturer and entering a product reference for
' it. The constructor fixes the mode: without a manufacturer it starts a new one with a fresh Guid
' and an empty name, otherwise it edits the one given. On load, StyleForm sets the titles. New
' mode shows a combo of the specification's manufacturers, while edit mode shows a name text box
' filled from the manufacturer. Choosing from the combo swaps the Manufacturer property and locks
' the detail fields. OK copies every field back onto Manufacturer and sets ProductRef, which the
' caller reads after the dialog closes with OK.
Imports DorvaBex

Public Class frmManageManufacturer

    Private m_objSpecification As Specification
    Private m_objKeyword As Keyword

    Private m_objExisitingManufacturers As List(Of Manufacturer)
    Public Property Manufacturer As Manufacturer
    Public Property ProductRef As String


    Private Enum Mode
        NewManufacturer = 1
        EditManufacturer = 2
    End Enum
    Private m_enmMode As Mode

    Public Sub New(ByVal objSpecification As Specification, ByVal objKeyword As Keyword, Optional objManufacturer As Manufacturer = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objSpecification = objSpecification
        m_objKeyword = objKeyword

        ' The keyword's parent entity type sets the reference label's wording. The keyword must
        ' not be Nothing here, or this line fails.
        If objKeyword.ParentEntity.Type = Entity.enumEntityType.System Then
            lblProductReference.Text = "System reference"
        Else
            lblProductReference.Text = "Product reference"
        End If

        If objManufacturer Is Nothing Then
            Me.Manufacturer = Manufacturer.CreateManufacturer(m_objSpecification, Guid.NewGuid(), "")
            m_enmMode = Mode.NewManufacturer
        Else
            Manufacturer = objManufacturer
            m_enmMode = Mode.EditManufacturer
        End If

    End Sub

    ''' <summary>
    ''' No keyword is kept here, so m_objKeyword stays Nothing. The reference label keeps its
    ''' designer text, and PopulateDetailsOfManufacturer always clears the product reference.
    ''' </summary>
    Public Sub New(ByVal objSpecification As Specification)

        ' This call is required by the designer.
        InitializeComponent()

        m_objSpecification = objSpecification

        Me.m_enmMode = Mode.NewManufacturer
        Me.Manufacturer = DorvaBex.Manufacturer.CreateManufacturer(m_objSpecification, Guid.NewGuid, "")

    End Sub

    Private Sub frmManageManufacturer_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The empty trailing argument takes the optional default, so the fields start editable.
        Me.StyleForm(m_enmMode,)

        If m_enmMode = Mode.NewManufacturer Then

            cboManufacturers.Visible = True
            txtManufacturer.Visible = False
            Me.PopulateListOfManufacturers()

        ElseIf m_enmMode = Mode.EditManufacturer Then

            cboManufacturers.Visible = False
            txtManufacturer.Visible = True
            Me.PopulateDetailsOfManufacturer()

        End If

    End Sub

    Private Sub cboManufacturers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboManufacturers.SelectedIndexChanged


        ' Index 0 is the blank entry that PopulateListOfManufacturers adds first, and -1 means
        ' nothing is selected. Both start a fresh unsaved manufacturer with a new Guid.
        If cboManufacturers.SelectedIndex <= 0 Then
            ' Enter a new manufacturer

            Me.Manufacturer = DorvaBex.Manufacturer.CreateManufacturer(m_objSpecification, Guid.NewGuid(), "")
            btnOK.Text = "Save"

            Me.StyleForm(m_enmMode,)
            cboManufacturers.SelectAll()
            cboManufacturers.Focus()

        Else
            ' The combo holds the Manufacturer objects themselves, so the selection casts straight
            ' back. With the blank entry at 0, index 3 is the third manufacturer returned by the
            ' specification.
            Me.Manufacturer = CType(cboManufacturers.SelectedItem, DorvaBex.Manufacturer)
            btnOK.Text = "OK"

            ' Passing False disables the name, address and contact boxes for an existing record.
            ' The product reference box stays enabled and takes focus.
            Me.StyleForm(m_enmMode, False)
            txtProductRef.SelectAll()
            txtProductRef.Focus()

        End If

        ' The boxes are refreshed from whichever Manufacturer is now current. In new mode the
        ' keyword branch is skipped, so every selection change clears the product reference.
        Me.PopulateDetailsOfManufacturer()

    End Sub

    Private Sub StyleForm(ByVal enmMode As Mode, Optional bEditable As Boolean = True)

        Dim strFormTitle As String = String.Empty
        Dim strFormLabel As String = String.Empty
        Dim strStep1Text As String = String.Empty

        If enmMode = Mode.NewManufacturer Then

            strFormTitle = "Create New Manufacturer"
            strFormLabel = "Create a new manufacturer"
            strStep1Text = "Complete the details for a new manufacturer"
            picStep1Title.Image = My.Resources.new_manufacturer_32x32

        ElseIf enmMode = Mode.EditManufacturer Then

            strFormTitle = "Edit Manufacturer"
            strFormLabel = "Edit manufacturer"
            strStep1Text = "Change the details for this manufacturer"
            picStep1Title.Image = My.Resources.Manufacturer_Edit_32x32

        End If

        txtManufacturer.Enabled = bEditable
        txtAddress1.Enabled = bEditable
        txtAddress2.Enabled = bEditable
        txtAddress3.Enabled = bEditable
        txtAddress4.Enabled = bEditable
        txtAddress5.Enabled = bEditable
        txtAddress6.Enabled = bEditable
        txtPostCode.Enabled = bEditable
        txtTelephone.Enabled = bEditable
        txtFax.Enabled = bEditable
        txtURL.Enabled = bEditable
        txtEmail.Enabled = bEditable

        Me.Text = strFormTitle
        lblTitle.Text = strFormLabel
        lblStep1Text.Text = strStep1Text

    End Sub

    Private Sub PopulateListOfManufacturers()

        Dim objManufacturers As Manufacturer()

        m_objExisitingManufacturers = New List(Of Manufacturer)
        objManufacturers = m_objSpecification.GetManufacturers(False)

        ' The blank first item gives the user a way back to creating a new manufacturer. The cast
        ' in the selection handler depends on it being the only non-Manufacturer item.
        cboManufacturers.Items.Add("")
        cboManufacturers.Items.AddRange(objManufacturers)

    End Sub


    Private Sub PopulateDetailsOfManufacturer()

        If Not Manufacturer Is Nothing Then

            With Manufacturer
                txtManufacturer.Text = .ManufacturerName
                txtAddress1.Text = .AddressLine01
                txtAddress2.Text = .AddressLine02
                txtAddress3.Text = .AddressLine03
                txtAddress4.Text = .AddressLine04
                txtAddress5.Text = .AddressLine05
                txtAddress6.Text = .AddressLine06
                txtPostCode.Text = .PostCode
                txtTelephone.Text = .Telephone
                txtFax.Text = .Fax
                txtURL.Text = .Url
                txtEmail.Text = .Email
            End With

            ' The product reference is only looked up when editing with a keyword. The search
            ' reads the first-level keywords of the keyword's parent entity and takes the first
            ' whose AuthEnvID matches either value. If none matches, the box keeps its current
            ' text.
            If m_objKeyword Is Nothing = False AndAlso m_enmMode = Mode.EditManufacturer Then

                ' get SystemRef
                Dim objKeys As Keyword()

                objKeys = m_objKeyword.ParentEntity.GetFirstLevelKeywords
                For Each objKey As Keyword In objKeys
                    If objKey.AuthEnvID = "1191" OrElse objKey.AuthEnvID = "16692" Then
                        txtProductRef.Text = objKey.KeywordValueInnerText
                        Exit For
                    End If
                Next
            Else
                txtProductRef.Text = String.Empty
            End If


        End If

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim objManufacturer As Manufacturer
        objManufacturer = Me.Manufacturer

        ' In new mode the name comes from the combo's text, so a name typed there names the fresh
        ' manufacturer.
        If m_enmMode = Mode.NewManufacturer Then
            objManufacturer.ManufacturerName = cboManufacturers.Text
        ElseIf m_enmMode = Mode.EditManufacturer Then
            objManufacturer.ManufacturerName = txtManufacturer.Text
        End If
        objManufacturer.AddressLine01 = txtAddress1.Text
        objManufacturer.AddressLine02 = txtAddress2.Text
        objManufacturer.AddressLine03 = txtAddress3.Text
        objManufacturer.AddressLine04 = txtAddress4.Text
        objManufacturer.AddressLine05 = txtAddress5.Text
        objManufacturer.AddressLine06 = txtAddress6.Text
        objManufacturer.PostCode = txtPostCode.Text
        objManufacturer.Telephone = txtTelephone.Text
        objManufacturer.Fax = txtFax.Text
        objManufacturer.Email = txtEmail.Text
        objManufacturer.Url = txtURL.Text
        ' The type is set to Normal on every OK, whatever it was before.
        objManufacturer.ManufacturerType = DorvaBex.Manufacturer.ManufacturerTypes.Normal

        Me.ProductRef = txtProductRef.Text


        ' Validation runs after the copy, so Manufacturer already holds the edited values even
        ' when the dialog stays open.
        If String.IsNullOrWhiteSpace(Me.Manufacturer.ManufacturerName) Then
            MessageBox.Show("Manufacturer name cannot be blank.",
                            "Error Saving Manufacturer", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Setting DialogResult closes the modal dialog with OK, which tells the caller to read
        ' Manufacturer and ProductRef.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub cboManufacturers_TextChanged(sender As Object, e As EventArgs) Handles cboManufacturers.TextChanged

        ' Only the name control visible in the current mode drives the OK button. An entry of only
        ' spaces still enables OK here, but btnOK_Click rejects it.
        If cboManufacturers.Visible = True Then

            btnOK.Enabled = (String.IsNullOrEmpty(cboManufacturers.Text) = False)

        End If

    End Sub

    Private Sub txtManufacturer_TextChanged(sender As Object, e As EventArgs) Handles txtManufacturer.TextChanged

        ' In new mode this box is hidden, so its text changes from PopulateDetailsOfManufacturer
        ' leave the OK button alone.
        If txtManufacturer.Visible = True Then

            btnOK.Enabled = (String.IsNullOrEmpty(txtManufacturer.Text) = False)

        End If

    End Sub

End Class
