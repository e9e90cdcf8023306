' A dialog lets the user pick one clause from a navigator control, filtered by clause type and
' licence. The constructor turns the requested entity type into a type array and a bitmask, then
' passes both to the navigator along with the licence and specification, and disables the current
' clause. The navigator's selection events then keep the OK button, the stored item and the text
' box in step. An item is kept only if its node type is Clause, System or SpecClause and the
' licence check accepts its service level.
Imports DorvaBex.Entity

Public Class frmPickClause

    Private m_objSelectedItem As QUAVOVEXNavigatorNodeTag
    Private m_objClauseType() As enumEntityType
    Private m_objClauseTypeBitMask As enumEntityType
    Private m_objLicenceInfo As NorleZo.LicenceInfo

    Public Sub New(objClauseType As enumEntityType, objLicenceInfo As NorleZo.LicenceInfo, objSpecification As DorvaBex.Specification, Optional strCurrentClause As Guid? = Nothing)
        InitializeComponent()

        m_objLicenceInfo = objLicenceInfo
        'Set clause types
        InitClauseTypeInfo(objClauseType)
        ' InitClauseTypeInfo must run before this call, because it fills the array and the bitmask
        ' passed here.
        UcQUAVOVEXNavigator1.InitialiseControlCAWSBrowser(m_objClauseType, m_objClauseTypeBitMask, objLicenceInfo, objSpecification)
        UcQUAVOVEXNavigator1.SetClauseToDisable(strCurrentClause)

    End Sub

    Private Sub InitClauseTypeInfo(objClauseType As enumEntityType)

        ' By default the array holds just the requested type; only types 2 and 3 replace it.
        ReDim m_objClauseType(0)
        m_objClauseType(0) = objClauseType

        Select Case objClauseType
            ' For most types the bitmask is 2 raised to the type, for example 4 gives 16 and 8
            ' gives 256; 0 and -1 both give 1.
            Case 0, -1
                ' type 0 and -1 is 1
                m_objClauseTypeBitMask = CType(1, enumEntityType)
            Case 1
                ' type 1 is 2
                m_objClauseTypeBitMask = CType(2, enumEntityType)
            Case 2, 3
                ' 12 is 4 plus 8, so two bits are set, and both type 2 and type 3 produce the same
                ' three-element array of 2, 3 and 4.
                m_objClauseTypeBitMask = CType(12, enumEntityType)
                'The internal/Non-modified specification clauses should have bitmask combination of SpecMaster, SpecJStaff and SpecModifiedClause
                ReDim m_objClauseType(2)
                m_objClauseType(0) = CType(2, enumEntityType)
                m_objClauseType(1) = CType(3, enumEntityType)
                m_objClauseType(2) = CType(4, enumEntityType)
            Case 4
                m_objClauseTypeBitMask = CType(16, enumEntityType)
            Case 5
                m_objClauseTypeBitMask = CType(32, enumEntityType)
            Case 6
                m_objClauseTypeBitMask = CType(64, enumEntityType)
            ' The bitmask is not assigned here, so it keeps whatever value the field already
            ' holds, as it does for any type not listed.
            Case 7
                'Do not include files into Book Links as it is not yet supported
            Case 8
                m_objClauseTypeBitMask = CType(256, enumEntityType)
        End Select
    End Sub

    ''' <summary>
    ''' Nothing unless the most recent navigator event picked an item that passed both checks.
    ''' </summary>
    Public ReadOnly Property SelectedItem As QUAVOVEXNavigatorNodeTag
        Get
            Return m_objSelectedItem
        End Get
    End Property

    Private Sub UcQUAVOVEXNavigator1_ItemSelected(sender As Object, objClassificationItem As QUAVOVEXNavigatorNodeTag) Handles UcQUAVOVEXNavigator1.ItemSelected

        If objClassificationItem Is Nothing Then Exit Sub

        ' Any other node type clears the selection in the same way as a failed licence check.
        If objClassificationItem.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.Clause Or objClassificationItem.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System Or objClassificationItem.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.SpecClause Then
            If HasServiceLevelToAddNode(objClassificationItem) Then
                btnOK.Enabled = True
                m_objSelectedItem = objClassificationItem
                ' For example, clause name X, group A, subgroup 10, work section 20 and clause
                ' number 5 produce "X (A-10-20 5)".
                txtSelected.Text = String.Format("{0} ({1}-{2}-{3} {4})", objClassificationItem.ClauseName, objClassificationItem.Group, objClassificationItem.SubGroup, objClassificationItem.WorkSection, objClassificationItem.ClauseNumber)
            Else
                btnOK.Enabled = False
                m_objSelectedItem = Nothing
                txtSelected.Text = ""
            End If
        Else
            btnOK.Enabled = False
            m_objSelectedItem = Nothing
            txtSelected.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' This clears the state so that OK cannot return an item left over from an earlier selection.
    ''' </summary>
    Private Sub UcQUAVOVEXNavigator1_NoItemSelected(sender As Object) Handles UcQUAVOVEXNavigator1.NoItemSelected
        btnOK.Enabled = False
        m_objSelectedItem = Nothing
        txtSelected.Text = ""
    End Sub

    ''' <summary>
    ''' Without licence info, no item can be selected.
    ''' </summary>
    Private Function HasServiceLevelToAddNode(objItemTag As QUAVOVEXNavigatorNodeTag) As Boolean
        If m_objLicenceInfo IsNot Nothing Then
            'DefaultUtil.HasServiceLevel is not used, as it only checks for serviceLevel >= DefaultServiceLevel and does not check for valid services
            'Has Service Level should have exact service level (Service Level in ClassificationStructure is Clause level Service Level)
            Return NorleZo.ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objItemTag.ServiceLevel, True)
        Else
            Return False
        End If
    End Function

End Class
