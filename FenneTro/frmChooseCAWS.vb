' Dialog for picking a work section, clause or system from an embedded navigator, with the choice
' read back through SelectedItem. The constructor hands the clause type, bit mask and licence info
' to the navigator after InitializeComponent has created it. From then on, the navigator's
' ItemSelected and NoItemSelected events keep m_objSelectedItem, the OK button and txtSelected in
' step.
Imports ElteNex.Enums.modEnum
Imports DorvaBex.Entity

Public Class frmChooseCAWS


    Private m_objSelectedItem As QUAVOVEXNavigatorNodeTag
    Private m_objClauseType As enumEntityType
    Private m_objClauseBitMask As enumEntityType

    Public Sub New(objClauseType As enumEntityType,
                   objClauseBitMask As ClauseTypesWithinClassificationItem,
                   objLicenceInfo As NorleZo.LicenceInfo)

        Me.InitializeComponent()
        m_objClauseType = objClauseType
        m_objClauseBitMask = objClauseBitMask

        Call UcQUAVOVEXNavigator1.InitialiseControlCAWSBrowser(m_objClauseType, m_objClauseBitMask, objLicenceInfo)


    End Sub

    Public ReadOnly Property SelectedItem As QUAVOVEXNavigatorNodeTag
        Get
            Return m_objSelectedItem
        End Get
    End Property

    Private Sub UcQUAVOVEXNavigator1_ItemSelected(sender As Object, objClassificationItem As QUAVOVEXNavigatorNodeTag) Handles UcQUAVOVEXNavigator1.ItemSelected

        ' A Nothing item changes nothing, so any earlier selection and text stay as they were.
        If objClassificationItem Is Nothing = False Then

            If objClassificationItem.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.WorkSection Then
                Me.btnOK.Enabled = True
                m_objSelectedItem = objClassificationItem
                ' The text reads as Group-SubGroup-WorkSection, then a space and the work section
                ' name.
                Me.txtSelected.Text = String.Format("{0}-{1}-{2} {3}", objClassificationItem.Group, objClassificationItem.SubGroup, objClassificationItem.WorkSection, objClassificationItem.WorkSectionName)


            ElseIf objClassificationItem.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause OrElse
                objClassificationItem.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System Then
                Me.btnOK.Enabled = True
                m_objSelectedItem = objClassificationItem
                Me.txtSelected.Text = String.Format("{0}-{1}-{2} {3}", objClassificationItem.Group, objClassificationItem.SubGroup, objClassificationItem.WorkSection, objClassificationItem.WorkSectionName)
            Else
                Me.btnOK.Enabled = False
                m_objSelectedItem = Nothing
                Me.txtSelected.Text = ""
            End If
        End If


    End Sub

    Private Sub UcQUAVOVEXNavigator1_NoItemSelected(sender As Object) Handles UcQUAVOVEXNavigator1.NoItemSelected
        ' txtSelected is not cleared here, so the last shown text remains while OK is disabled.
        Me.btnOK.Enabled = False
        m_objSelectedItem = Nothing
    End Sub

    Private Sub lblClassifyInfo_Click(sender As Object, e As EventArgs) Handles lblClassifyInfo.Click

    End Sub
End Class
