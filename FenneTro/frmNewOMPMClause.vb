' Runs a two-step dialog that collects a new clause's title, number, type, classification and
' contract on step one and its keywords and relationships on step two. Page_Load builds the
' keyword lists, applies the clause type and selects a classification by raising a click on a menu
' item. That click sets m_objSelectedItem, starts a contract lookup and chains two asynchronous
' service calls whose results fill lvwInUse, which the clause-number checks read. Finishing
' renumbers the keywords and sets DialogResult to OK, after which the caller reads the public
' properties.
Imports QUAVOVEXLogging.Logging
Imports ElteNex
Imports ElteNex.Enums
Imports DorvaBex
Imports System.Threading
Imports DevComponents.DotNetBar
Imports System.Text.RegularExpressions
Imports QUAVOVEXSpecificationOnlineServices = ElteNex.QUAVOVEXOnlineService

Partial Public Class frmNewOMPMClause
    Implements INewClause

#Region " Private objects "

    ''' <summary>
    ''' Sorts lvwInUse rows by the text of one column. Column 0 holds clause numbers with letters
    ''' stripped, so it compares numerically when both texts parse as integers.
    ''' </summary>
    Private Class ListViewItemComparer
        Implements IComparer

        ''' <summary>
        ''' Column index compared; lvwInUse_ColumnClick reads it to tell a repeat click on the same
        ''' column from a click on a new one.
        ''' </summary>
        Public ReadOnly Col As Integer
        ''' <summary>
        ''' Fixed at construction, so a change of direction or column needs a new comparer instance,
        ''' which lvwInUse_ColumnClick creates.
        ''' </summary>
        Public ReadOnly order As SortOrder
        Public Sub New()
            Col = 0
            order = SortOrder.Ascending
        End Sub
        Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
            Col = column
            Me.order = order
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer = -1
            Dim stringX As String = CType(x, ListViewItem).SubItems(Col).Text
            Dim stringY As String = CType(y, ListViewItem).SubItems(Col).Text

            ' Perform the comparison
            ' The first column holds the clause number, so compare it numerically where possible
            If (Col = 0) Then
                Dim intNumberX, intNumberY As Integer
                ' A numeric compare puts 9 before 10, where a text compare would put "10" first;
                ' if either text fails to parse, both fall back to a string compare.
                If Integer.TryParse(stringX, intNumberX) AndAlso Integer.TryParse(stringY, intNumberY) Then
                    returnVal = intNumberX.CompareTo(intNumberY)
                Else
                    returnVal = [String].Compare(stringX, stringY)
                End If
            Else
                returnVal = [String].Compare(stringX, stringY)
            End If

            ' Negating the result reverses the whole ordering for descending sorts, the numeric
            ' case included.
            If (order = SortOrder.Descending) Then
                returnVal *= -1
            End If
            Return returnVal

        End Function

    End Class

    ''' <summary>
    ''' Chooses the default name that CreateKeyword gives a new keyword.
    ''' </summary>
    Private Enum KeywordTypes
        [Default]
        SystemManufacturer
        Manufacturer
    End Enum

    ''' <summary>
    ''' Row object bound to dgvKeywords, so grid edits change only this name; UpdateKeywords copies
    ''' non-empty names onto the matching KeywordInfo at finish.
    ''' </summary>
    Private Class KeywordListItem
        Public Property KeywordName As String
    End Class

    ''' <summary>
    ''' Classification the clause goes under; set by the tag constructor, SuggestedClauseClicked and
    ''' the chooser dialog, and read by the service calls that fill lvwInUse.
    ''' </summary>
    Private m_objSelectedItem As QUAVOVEXNavigatorNodeTag
    Private m_objClauseType As Entity.enumEntityType
    Private m_objClauseTypeBitMask As modEnum.ClauseTypesWithinClassificationItem   '// The clause type expressed as a bit mask
    ''' <summary>
    ''' Type the form was opened with; unlike m_objClauseType it never changes, and it decides the
    ''' Execution menu items and the F1 help topic.
    ''' </summary>
    Private m_objOriginalClauseType As Entity.enumEntityType
    Private m_objSpec As Specification
    ''' <summary>
    ''' Universal keywords shown in clbUniversalKeywords, in the same order as its items so an
    ''' ItemCheck index maps straight onto this list; m_objUniversalKeywords also holds the skipped
    ''' ones.
    ''' </summary>
    Private m_objVisibleUniversalKeywords As List(Of UniversalKeyword)
    Private m_objUniversalKeywords() As UniversalKeyword
    Private m_objKeywords As List(Of QUAVOVEXSpecificationOnlineServices.KeywordInfo)
    Private m_objKeywordNames As List(Of KeywordListItem)
    Private m_objRelationalKeywords() As RelationalKeyword
    ''' <summary>
    ''' Number used in the next default keyword name; it only grows, so removing rows never makes a
    ''' default name repeat.
    ''' </summary>
    Private m_intNextKeyword As Integer = 1
    Private m_objEntity As Entity
    ''' <summary>
    ''' Classification suggestions from the caller; when non-empty they take priority over every
    ''' other starting classification in Page_Load.
    ''' </summary>
    Private m_objSuggestedClauses As QUAVOVEXSpecificationOnlineServices.EntityClassificationItem()
    Private m_objWorkSection As ClassificationItem
    Private m_objLicenceInfo As NorleZo.LicenceInfo
    ''' <summary>
    ''' Form heights for step one without and with the in-use list; 05 sections use these less
    ''' OFFSET_FOR_O5_SECTIONS, that is 315 and 512.
    ''' </summary>
    Private Const Step1Height As Integer = 335
    Private Const Step1HeightWithListView As Integer = 532
    Private Const OFFSET_FOR_O5_SECTIONS As Integer = 20
    Private m_Is05Section As Boolean = False
    Private m_IsAddToOMFromJob As Boolean = False

#End Region

    Private Const Step2Height As Integer = 516
#Region " Constructors "
    ''' <summary>
    ''' Common constructor used by all the public constructors
    ''' </summary>
    ''' <param name="objSpec"></param>
    ''' <param name="objClauseType"></param>
    ''' <param name="objLicenceInfo"></param>
    ''' <remarks></remarks>
    Private Sub New(ByVal objSpec As Specification, ByVal objClauseType As Entity.enumEntityType, ByVal objLicenceInfo As NorleZo.LicenceInfo)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objOriginalClauseType = objClauseType
        m_objClauseType = objClauseType

        ' Every form starts on step one; btnNext_Click and btnBack_Click switch panels and height
        ' later.
        Me.pnlStep1.Visible = True
        Me.pnlStep2.Visible = False

        ' Set the Form height
        Me.Height = Step1Height

        m_objLicenceInfo = objLicenceInfo
        m_objSpec = objSpec
    End Sub


    ''' <summary>
    ''' Copy-and-edit entry point: objEntity must not be Nothing, since its title fills the clause
    ''' title at once and Page_Load may show its parent classification item.
    ''' </summary>
    Public Sub New(ByVal objSpec As Specification, ByVal objClauseType As Entity.enumEntityType, ByVal objEntity As Entity, ByVal objSuggestedClauses As QUAVOVEXSpecificationOnlineServices.EntityClassificationItem(), ByVal objLicenceInfo As NorleZo.LicenceInfo, Optional ByVal boolIsAddingOMfromJob As Boolean = False)
        Me.New(objSpec, objClauseType, objLicenceInfo)

        'assign the suggested clauses list if there is one
        m_objSuggestedClauses = objSuggestedClauses
        m_objEntity = objEntity
        Me.txtClauseTitle.Text = m_objEntity.Title
        m_IsAddToOMFromJob = boolIsAddingOMfromJob

        'tailor the UI
        Me.Text = "Create new clause"
        lblStep1Title.Text = "Select title, clause number and contract"
        lblStep1Text.Text = "Choose a title, clause number and contract for your clause."
        btnStep1Next.Visible = False

        ' When adding to the Office Master from a job, the classification chooser is hidden and
        ' the contract cannot be changed.
        If boolIsAddingOMfromJob Then
            biMoreClassificationOptions.Visible = False
            btnContract.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Starts under a given work section; Page_Load turns it into a node tag and selects it.
    ''' </summary>
    Public Sub New(ByVal objSpec As Specification, ByVal objClauseType As Entity.enumEntityType, ByVal objWorkSection As ClassificationItem, ByVal objLicenceInfo As NorleZo.LicenceInfo)
        Me.New(objSpec, objClauseType, objLicenceInfo)

        'assign the work section
        m_objWorkSection = objWorkSection
    End Sub

    ''' <summary>
    ''' Constructor 2 - allows you to pass a starting point for the classification scheme
    ''' </summary>
    ''' <param name="objClauseType"></param>
    ''' <param name="objTag"></param>
    ''' <param name="objLicenceInfo"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objSpec As Specification, ByVal objClauseType As Entity.enumEntityType, ByVal objTag As QUAVOVEXNavigatorNodeTag, ByVal objLicenceInfo As NorleZo.LicenceInfo, Optional ByVal boolIs05Clause As Boolean = False)
        ' Starts from a navigator node; objTag must not be Nothing, since its clause name fills
        ' the title and Page_Load selects it as the classification.
        Me.New(objSpec, objClauseType, objLicenceInfo)
        m_objSelectedItem = objTag
        txtClauseTitle.Text = objTag.ClauseName
        biMoreClassificationOptions.Visible = False
        Me.Text = "Create new clause"
        lblStep1Title.Text = "Select title, clause number and contract"
        lblStep1Text.Text = "Choose a title, clause number and contract for your clause."
        btnStep1Next.Visible = False
        ' 05 sections have no contract, so its label and button are hidden and the controls below
        ' move up by OFFSET_FOR_O5_SECTIONS to close the gap; 315 is Step1Height less that offset.
        If boolIs05Clause Then
            m_Is05Section = True
            lblContractSelect.Visible = False
            btnContract.Visible = False

            lblStep1Title.Text = "Select title and clause number"
            lblStep1Text.Text = "Choose a title and clause number for your clause."

            ' Reuse the existing location but move up by 20pix
            ' adjust other locations similarly
            ' set new form height 
            Me.Height = 315
            ' Each Location is replaced with a new Point because Point is a value type; changing Y
            ' on the returned copy would not move the control.
            btnShowInUse.Location = New System.Drawing.Point(btnShowInUse.Location.X, btnShowInUse.Location.Y - OFFSET_FOR_O5_SECTIONS)
            btnHideInUse.Location = New System.Drawing.Point(btnHideInUse.Location.X, btnHideInUse.Location.Y - OFFSET_FOR_O5_SECTIONS)

            btnFinish.Location = New System.Drawing.Point(btnFinish.Location.X, btnFinish.Location.Y - OFFSET_FOR_O5_SECTIONS)
            btnCancel2.Location = New System.Drawing.Point(btnCancel2.Location.X, btnCancel2.Location.Y - OFFSET_FOR_O5_SECTIONS)

            btnStep1Finish.Location = New System.Drawing.Point(btnStep1Finish.Location.X, btnStep1Finish.Location.Y - OFFSET_FOR_O5_SECTIONS)
            btnStep1Cancel.Location = New System.Drawing.Point(btnStep1Cancel.Location.X, btnStep1Cancel.Location.Y - OFFSET_FOR_O5_SECTIONS)
        End If


    End Sub


#End Region

#Region "Page Load"
    ''' <summary>
    ''' Displays defaults and populates all the controls.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Page_Load() Handles Me.Load
        ' setting the wait cursor makes it seem a little smoother.
        Cursor.Current = Cursors.WaitCursor

        ' Step 2
        DisplayUniversalKeywords()
        ' The keyword lists are built for the clause type passed to the constructor, before
        ' InitClauseTypeInfo sets the clause number range.
        DisplayDefaultKeywords()
        DisplayRelationshipKeywords()

        ' and then we run the init once they specify the clause type (or at least get some default clause type out there
        InitClauseTypeInfo(m_objClauseType)

        ' Only one starting classification is used, in this priority: suggestions, the copied
        ' entity, the work section, then the node tag. Each path ends by raising a click that runs
        ' SuggestedClauseClicked, which starts the in-use and contract lookups.
        If m_objSuggestedClauses IsNot Nothing AndAlso m_objSuggestedClauses.Length > 0 Then
            'If we have a suggested clause (based on similarity to existing clauses), then set the tree to show that node
            DisplaySuggestedClauses(m_objSuggestedClauses)
        ElseIf m_objEntity IsNot Nothing Then
            'if we have an entity we are pre-loading from (Copy and Edit feature), then set the tree to show that node
            'can't handle all cases
            Select Case m_objClauseType
                ' Copied entities of other types, Product and CustomMadeProduct among them, start
                ' with no classification selected.
                Case Entity.enumEntityType.SystemSpanOutline, Entity.enumEntityType.SystemSpanPerformance, Entity.enumEntityType.Execution, Entity.enumEntityType.SystemSpanCompletion, Entity.enumEntityType.FacilitiesManagement, Entity.enumEntityType.ProjectManagement
                    DisplayEntity(m_objEntity)
            End Select
        ElseIf m_objWorkSection IsNot Nothing Then
            'This would be from a 05 Section "new clause" option from the Office Master heading level
            Dim objClassNodeTag As QUAVOVEXNavigatorNodeTag = QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(m_objWorkSection)
            ' The tag built from the work section goes through the same find-or-add menu path as a
            ' node tag.
            AddButtonItemForSelectedClassificationItem(objClassNodeTag)
        ElseIf m_objSelectedItem IsNot Nothing Then
            'This would be from a 05 Section "new clause" or other "new clause" option from a node level
            AddButtonItemForSelectedClassificationItem(m_objSelectedItem)
        End If

        'reset the cursor
        Cursor.Current = Cursors.Default
    End Sub
#End Region


#Region " Public properties "

    ''' <summary>
    ''' Gives every keyword a sequential SortOrder before the form closes: for SystemSpanOutline the
    ''' first relational keyword takes 0, then come the visible keywords, then the remaining
    ''' relational keywords. With three keywords and three relational keywords, a system outline
    ''' yields relational 0, keywords 1 to 3, relational 4 and 5; any other type yields keywords 0
    ''' to 2 and relational 3 to 5.
    ''' </summary>
    Private Sub UpdateKeywords()
        ' Build and renumber the keyword sort orders
        Dim objSortOrder As New Integer
        objSortOrder = 0
        'HANDLE RELATIONAL KEYWORD - only for system clause
        If m_objClauseType = Entity.enumEntityType.SystemSpanOutline Then
            ' System outlines need at least one relational keyword here, or this index fails.
            m_objRelationalKeywords(0).SortOrder = 0
            objSortOrder = 1
        End If

        'set up sort order for visible keywords
        For I As Integer = 0 To m_objKeywords.Count - 1
            Dim objKeyword As QUAVOVEXSpecificationOnlineServices.KeywordInfo = m_objKeywords(I)
            Dim objKeywordListItem As KeywordListItem = m_objKeywordNames(I)

            objKeyword.SortOrder = objSortOrder
            ' Every keyword leaves as user-authored with this ID, whatever it held before.
            objKeyword.QUAVOVEXKeywordID = "_KWDID_USR"

            If Not String.IsNullOrEmpty(objKeywordListItem.KeywordName) Then
                ' A blank grid name keeps the KeywordInfo's existing name, such as "Value 2",
                ' rather than clearing it.
                objKeyword.KeywordName = objKeywordListItem.KeywordName
                'Hack to provide AuthEnvID for specific Master keywords
                If String.Compare(objKeyword.KeywordName, "System manufacturer", True) = 0 Then
                    ' Names match ignoring case, so a keyword the user types as "system
                    ' manufacturer" also gets this AuthEnvID.
                    objKeyword.AuthEnvID = "1"
                ElseIf String.Compare(objKeyword.KeywordName, "Manufacturer", True) = 0 Then
                    objKeyword.AuthEnvID = "30"
                ElseIf String.Compare(objKeyword.KeywordName, "Product reference", True) = 0 Then
                    objKeyword.AuthEnvID = "1191"
                ElseIf String.Compare(objKeyword.KeywordName, "System reference", True) = 0 Then
                    objKeyword.AuthEnvID = "16692"
                ElseIf String.Compare(objKeyword.KeywordName, "Supplied by", True) = 0 Then
                    objKeyword.AuthEnvID = "20260"
                End If
            End If
            objSortOrder += 1
        Next

        'Now set up sort order for the rest of relational keywords from m_objSelectedItem.i.e. the node that was selected in the tree
        'Skip the first relational keyword (system reference)
        For I As Integer = 0 To m_objRelationalKeywords.Length - 1
            Dim objRelationalKeyword As RelationalKeyword = m_objRelationalKeywords(I)
            ' For system outlines the first relational keyword already took SortOrder 0 above, so
            ' it is skipped here to avoid giving it a second number.
            If I = 0 AndAlso m_objClauseType = Entity.enumEntityType.SystemSpanOutline Then
            Else
                objRelationalKeyword.SortOrder = objSortOrder
                objSortOrder += 1
            End If

        Next

    End Sub

    ''' <summary>
    ''' Once this form is closed, this property will contain the selected classification item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property [SelectedItem]() As QUAVOVEXNavigatorNodeTag Implements INewClause.SelectedItem
        Get
            ' Nothing until a classification is selected; each classification click replaces it.
            Return m_objSelectedItem
        End Get
    End Property

    Public ReadOnly Property [ClauseTitle]() As String Implements INewClause.ClauseTitle
        Get
            Return txtClauseTitle.Text
        End Get
    End Property

    Public ReadOnly Property [ClauseNumber]() As String Implements INewClause.ClauseNumber
        Get
            ' Decimal text of the number box, e.g. "101"; its range comes from InitClauseTypeInfo.
            Return nudClauseNumber.Value.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Once this form is closed, check this property for the type of clause
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property [ClauseType]() As Entity.enumEntityType Implements INewClause.ClauseType
        Get
            Return m_objClauseType
        End Get
    End Property

    Public ReadOnly Property [UniversalKeywords]() As UniversalKeyword() Implements INewClause.UniversalKeywords
        Get
            ' Includes U_EC and U_Quant, which DisplayUniversalKeywords leaves out of the checked
            ' list but keeps here.
            Return m_objUniversalKeywords
        End Get
    End Property

    ''' <summary>
    ''' Once this form is closed, check this property for the keywords
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property [Keywords]() As QUAVOVEXSpecificationOnlineServices.KeywordInfo() Implements INewClause.Keywords
        Get
            ' Returns a new array on each call, so resizing it does not change m_objKeywords; the
            ' KeywordInfo objects themselves are shared.
            Return m_objKeywords.ToArray
        End Get
    End Property

    Public ReadOnly Property [RelationalKeywords]() As RelationalKeyword() Implements INewClause.RelationalKeywords
        Get
            Return m_objRelationalKeywords
        End Get
    End Property

    ''' <summary>
    ''' Once this form is closed, check this property for the selected contract code
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ContractCode() As String
        Get
            ' Holds "-1" when the service reports that no contract applies, a returned contract
            ' key, or the spec's own contract number; Service_GetContractsForWorksectionCompleted
            ' and ContractClicked write it.
            Return CType(Me.btnContract.Tag, String)
        End Get
    End Property

#End Region

#Region " Private Methods"

    ''' <summary>
    ''' Moves to step two only when the title is filled and the number does not clash with a row in
    ''' lvwInUse. The clash check sees only the rows loaded so far, since lvwInUse is filled by
    ''' asynchronous calls.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnStep1Next.Click

        If sender Is Me.btnStep1Next AndAlso Me.txtClauseTitle.Text = "" Then
            ' The caption decides the wording: a form captioned "Create new clause" asks for a
            ' clause title, any other caption for a system title.
            If Me.Text.Contains("clause") Then
                MessageBox.Show("Please enter a clause title.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("Please enter a system title.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        ElseIf IsClauseNumberAndTitleInUse(CType(Me.nudClauseNumber.Value, Integer), Me.txtClauseTitle.Text) Then
            MessageBox.Show(String.Format("The clause number ({0}) is in use. Please choose a different number.", Me.nudClauseNumber.Value.ToString), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.nudClauseNumber.Focus()
        Else
            Me.pnlStep1.Visible = False
            Me.pnlStep2.Visible = True
            Me.Height = Step2Height
            Me.CenterToParent()
        End If
    End Sub

    Private Sub biMoreClassificationOptions_Click(sender As Object, e As EventArgs) Handles biMoreClassificationOptions.Click
        ' The chooser opens with the current clause type and its bit mask so it can offer matching
        ' classification items.
        Dim dialog As New frmChooseCAWS(m_objClauseType, m_objClauseTypeBitMask, m_objLicenceInfo)
        Dim dr As DialogResult = dialog.ShowDialog(Me)

        If dr = DialogResult.OK Then
            m_objSelectedItem = dialog.SelectedItem
            ' Routes the choice through the find-or-add menu path so the menu, button text and
            ' in-use list stay in step with m_objSelectedItem.
            AddButtonItemForSelectedClassificationItem(m_objSelectedItem)
        Else
            ' Cancelling keeps m_objSelectedItem and the classification button text as they
            ' were.
        End If
    End Sub
    ''' <summary>
    ''' Updates the clause type settings for the selected clause type.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub biClauseType_Click(sender As Object, e As EventArgs) Handles biClauseTypeSystemOutline.Click, biClauseTypeSystemPerformance.Click, biClauseTypeProduct.Click, biClauseTypeFabrication.Click,
                biClauseTypeExecution.Click, biClauseTypeSystemCompletion.Click, biClauseTypeFM.Click
        ' Maps the clicked menu item to its entity type, resets the type-dependent controls and
        ' refreshes lvwInUse, whose contents are fetched per clause type. This handler does not
        ' rebuild the keyword lists.
        Dim objButtonItem As ButtonItem = TryCast(sender, ButtonItem)
        Dim objEntityType As Entity.enumEntityType
        If objButtonItem IsNot Nothing Then
            objButtonItem.Checked = True
            Me.btnClauseType.Text = objButtonItem.Text
            If objButtonItem Is Me.biClauseTypeExecution Then
                objEntityType = Entity.enumEntityType.Execution
            ElseIf objButtonItem Is Me.biClauseTypeFabrication Then
                objEntityType = Entity.enumEntityType.CustomMadeProduct
            ElseIf objButtonItem Is Me.biClauseTypeFM Then
                objEntityType = Entity.enumEntityType.FacilitiesManagement
            ElseIf objButtonItem Is Me.biClauseTypeProduct Then
                objEntityType = Entity.enumEntityType.Product
            ElseIf objButtonItem Is Me.biClauseTypeSystemCompletion Then
                objEntityType = Entity.enumEntityType.SystemSpanCompletion
            ElseIf objButtonItem Is Me.biClauseTypeSystemOutline Then
                objEntityType = Entity.enumEntityType.SystemSpanOutline
            ElseIf objButtonItem Is Me.biClauseTypeSystemPerformance Then
                objEntityType = Entity.enumEntityType.SystemSpanPerformance
            End If

            ' InitClauseTypeInfo overwrites the Checked state, button text and menu visibility set
            ' just above.
            InitClauseTypeInfo(objEntityType)
            UpdateClauseInUseList()
        End If
    End Sub


    ''' <summary>
    ''' Stores the clause type and sets everything that depends on it: the clause number range and
    ''' default, the range hint, the bit mask the chooser uses, and which type menu items are
    ''' visible and checked. All seven type items are hidden first, so only the case's own items
    ''' show; ProjectManagement leaves them all hidden.
    ''' </summary>
    Private Sub InitClauseTypeInfo(ByVal objClauseType As Entity.enumEntityType)
        ' default clause type
        m_objClauseType = objClauseType
        Me.biClauseTypeExecution.Visible = False
        Me.biClauseTypeFabrication.Visible = False
        Me.biClauseTypeFM.Visible = False
        Me.biClauseTypeProduct.Visible = False
        Me.biClauseTypeSystemCompletion.Visible = False
        Me.biClauseTypeSystemPerformance.Visible = False
        Me.biClauseTypeSystemOutline.Visible = False
        Select Case objClauseType
            ' A type of -1 gets the system outline settings.
            Case -1, Entity.enumEntityType.SystemSpanOutline
                Me.btnClauseType.Text = "System outline"
                ' NumericUpDown clamps Value to each new bound. Switching from 900-999: Minimum
                ' 100 changes nothing, Maximum 199 clamps the value to 199, then Value becomes
                ' 101.
                Me.nudClauseNumber.Minimum = 100
                Me.nudClauseNumber.Maximum = 199
                Me.nudClauseNumber.Value = 101
                ' lblClauseNumberInfo.Tag holds the format string, with {0} and {1} taking the
                ' range ends, so the label can be rewritten on each type change.
                Me.lblClauseNumberInfo.Text = String.Format(Me.lblClauseNumberInfo.Tag, "100", "199")
                Me.m_objClauseTypeBitMask = modEnum.ClauseTypesWithinClassificationItem.System
                Me.biClauseTypeSystemOutline.Visible = True
                Me.biClauseTypeSystemOutline.Checked = True
                Me.btnClauseType.Text = Me.biClauseTypeSystemOutline.Text
            Case Entity.enumEntityType.SystemSpanPerformance
                Me.btnClauseType.Text = "System performance"
                Me.nudClauseNumber.Minimum = 200
                Me.nudClauseNumber.Maximum = 299
                Me.nudClauseNumber.Value = 201
                Me.lblClauseNumberInfo.Text = String.Format(Me.lblClauseNumberInfo.Tag, "200", "299")
                Me.m_objClauseTypeBitMask = modEnum.ClauseTypesWithinClassificationItem.SystemPerformance
                Me.biClauseTypeSystemPerformance.Visible = True
                Me.biClauseTypeSystemPerformance.Checked = True
                Me.btnClauseType.Text = Me.biClauseTypeSystemPerformance.Text
            Case Entity.enumEntityType.Product
                Me.btnClauseType.Text = "Manufacturer product"
                Me.nudClauseNumber.Minimum = 300
                Me.nudClauseNumber.Maximum = 499
                Me.nudClauseNumber.Value = 301
                Me.lblClauseNumberInfo.Text = String.Format(Me.lblClauseNumberInfo.Tag, "300", "499")
                Me.m_objClauseTypeBitMask = modEnum.ClauseTypesWithinClassificationItem.Product
                ' Product, custom made product and execution can be swapped for one another, so
                ' all three items show.
                Me.biClauseTypeProduct.Visible = True
                Me.biClauseTypeFabrication.Visible = True
                Me.biClauseTypeExecution.Visible = True
                Me.biClauseTypeProduct.Checked = True
                Me.btnClauseType.Text = Me.biClauseTypeProduct.Text
            Case Entity.enumEntityType.CustomMadeProduct
                Me.btnClauseType.Text = "Custom made product"
                Me.nudClauseNumber.Minimum = 500
                Me.nudClauseNumber.Maximum = 599
                Me.nudClauseNumber.Value = 501
                Me.lblClauseNumberInfo.Text = String.Format(Me.lblClauseNumberInfo.Tag, "500", "599")
                Me.m_objClauseTypeBitMask = modEnum.ClauseTypesWithinClassificationItem.Fabrication
                Me.biClauseTypeProduct.Visible = True
                Me.biClauseTypeFabrication.Visible = True
                Me.biClauseTypeExecution.Visible = True
                Me.biClauseTypeFabrication.Checked = True
                Me.btnClauseType.Text = Me.biClauseTypeFabrication.Text
            Case Entity.enumEntityType.Execution
                Me.btnClauseType.Text = "Execution"
                Me.nudClauseNumber.Minimum = 600
                Me.nudClauseNumber.Maximum = 799
                Me.nudClauseNumber.Value = 601
                Me.lblClauseNumberInfo.Text = String.Format(Me.lblClauseNumberInfo.Tag, "600", "799")
                Me.m_objClauseTypeBitMask = modEnum.ClauseTypesWithinClassificationItem.Execution
                ' Execution offers the two product types only if the form was opened for one of
                ' them; otherwise it stands alone.
                If Me.m_objOriginalClauseType = Entity.enumEntityType.Product OrElse Me.m_objOriginalClauseType = Entity.enumEntityType.CustomMadeProduct Then
                    Me.biClauseTypeProduct.Visible = True
                    Me.biClauseTypeFabrication.Visible = True
                End If
                Me.biClauseTypeExecution.Visible = True
                Me.biClauseTypeExecution.Checked = True
                Me.btnClauseType.Text = Me.biClauseTypeExecution.Text
            Case Entity.enumEntityType.SystemSpanCompletion
                Me.btnClauseType.Text = "System completion"
                Me.nudClauseNumber.Minimum = 800
                Me.nudClauseNumber.Maximum = 899
                Me.nudClauseNumber.Value = 801
                Me.lblClauseNumberInfo.Text = String.Format(Me.lblClauseNumberInfo.Tag, "800", "899")
                Me.m_objClauseTypeBitMask = modEnum.ClauseTypesWithinClassificationItem.SystemCompletion
                Me.biClauseTypeSystemCompletion.Visible = True
                Me.biClauseTypeSystemCompletion.Checked = True
                Me.btnClauseType.Text = Me.biClauseTypeSystemCompletion.Text
            Case Entity.enumEntityType.FacilitiesManagement
                Me.btnClauseType.Text = "Facilities Management"
                Me.nudClauseNumber.Minimum = 900
                Me.nudClauseNumber.Maximum = 999
                Me.nudClauseNumber.Value = 901
                Me.lblClauseNumberInfo.Text = String.Format(Me.lblClauseNumberInfo.Tag, "900", "999")
                Me.m_objClauseTypeBitMask = modEnum.ClauseTypesWithinClassificationItem.FacilitiesManagement
                Me.biClauseTypeFM.Visible = True
                Me.biClauseTypeFM.Checked = True
                Me.btnClauseType.Text = Me.biClauseTypeFM.Text
            ' Project management clauses take any number from 100 to 99999, starting from the
            ' selected item's or copied entity's number where there is one.
            Case Entity.enumEntityType.ProjectManagement
                Me.btnClauseType.Text = "Project management"
                Me.nudClauseNumber.Minimum = 100
                Me.nudClauseNumber.Maximum = 99999
                Try
                    Dim clauseNumber As New Decimal(101)
                    If Me.m_objSelectedItem IsNot Nothing Then
                        ' Letters are stripped before parsing, so "P205" gives 205. A failed parse
                        ' leaves clauseNumber at 0, below the minimum, so setting Value throws and
                        ' the Catch uses 100; a number above 99999 ends the same way.
                        Decimal.TryParse(Regex.Replace(Me.m_objSelectedItem.ClauseNumber, "[A-Za-z]", [String].Empty), clauseNumber)
                        Me.nudClauseNumber.Value = clauseNumber
                    ElseIf m_objEntity IsNot Nothing Then
                        ' Takes the last underscore-separated part of the entity's notation, e.g.
                        ' "A_B_C_210" gives 210.
                        Decimal.TryParse(Regex.Replace(m_objEntity.Notation.Split("_"c).Last, "[A-Za-z]", [String].Empty), clauseNumber)
                        Me.nudClauseNumber.Value = clauseNumber
                    Else
                        Me.nudClauseNumber.Value = 101
                    End If
                Catch ex As Exception
                    Me.nudClauseNumber.Value = Me.nudClauseNumber.Minimum
                End Try
                Me.lblClauseNumberInfo.Text = String.Format(Me.lblClauseNumberInfo.Tag, "100", "99999")
                Me.m_objClauseTypeBitMask = modEnum.ClauseTypesWithinClassificationItem.ProjectManagement
        End Select
    End Sub

    ''' <summary>
    ''' Displays an array of suggested clauses in the classification navigator
    ''' </summary>
    ''' <param name="objSuggestedClauses"></param>
    ''' <remarks>Deliberately ignores node tags, so leaves node in neutral state.</remarks>
    Private Sub DisplaySuggestedClauses(ByVal objSuggestedClauses As QUAVOVEXSpecificationOnlineServices.EntityClassificationItem())

        ' Groups the suggestions by work section name and adds one menu item per group, tagged
        ' with that group's first suggestion. Each item is inserted at index 0, so for groups A,
        ' B, C the menu reads C, B, A above the existing items, and only A, the first group, is
        ' clicked and selected.
        Dim objSuggestedGroups = objSuggestedClauses.ToLookup(Function(objItem) objItem.WorkSectionName)


        Dim intI As Integer = 0
        For Each objGroup In objSuggestedGroups
            Dim strLabel As String = [String].Format("{0}-{1}-{2} {3}",
                                                     objGroup(0).Group,
                                                     objGroup(0).SubGroup,
                                                     objGroup(0).WorkSection,
                                                     objGroup(0).WorkSectionName)
            Dim objButtonItem As New DevComponents.DotNetBar.ButtonItem()
            objButtonItem.Text = strLabel
            objButtonItem.Tag = objGroup(0)
            objButtonItem.OptionGroup = "SuggestedClause"
            AddHandler objButtonItem.Click, AddressOf SuggestedClauseClicked
            ' RaiseClick runs SuggestedClauseClicked after this item is in SubItems.
            Me.btnClassification.SubItems.Insert(0, objButtonItem)
            If intI = 0 Then objButtonItem.RaiseClick()
            intI += 1
        Next

    End Sub

    ''' <summary>
    ''' Selects a classification by its "Group-SubGroup-WorkSection Name" label, reusing an existing
    ''' menu item with that label if there is one and otherwise adding one.
    ''' </summary>
    Private Sub AddButtonItemForSelectedClassificationItem(ByVal objSelectedItem As QUAVOVEXNavigatorNodeTag)
        Dim strLabel As String = [String].Format("{0}-{1}-{2} {3}", objSelectedItem.Group, objSelectedItem.SubGroup, objSelectedItem.WorkSection, objSelectedItem.WorkSectionName)
        For Each objButtonItem As ButtonItem In Me.btnClassification.SubItems
            ' Menu text doubles "&" so it shows literally rather than as a mnemonic; undoing that
            ' lets a label such as "A & B" match the item text "A && B".
            If objButtonItem.Text.Replace("&&", "&") = strLabel Then
                objButtonItem.RaiseClick()
                Exit Sub
            End If
        Next

        Dim objNewButtonItem As New DevComponents.DotNetBar.ButtonItem()
        objNewButtonItem.Text = strLabel.Replace("&", "&&")
        objNewButtonItem.Tag = objSelectedItem
        objNewButtonItem.OptionGroup = "SuggestedClause"
        ' Inserts just before the current last sub-item, keeping that item at the end; this needs
        ' at least one sub-item to exist already.
        Me.btnClassification.SubItems.Insert(Me.btnClassification.SubItems.Count - 1, objNewButtonItem)
        AddHandler objNewButtonItem.Click, AddressOf SuggestedClauseClicked
        ' The handler is attached before the raised click, so SuggestedClauseClicked runs for it.
        objNewButtonItem.RaiseClick()
    End Sub

    ''' <summary>
    ''' Selects the parent of the copied entity's primary classification item, labelled by its
    ''' notation and title and tagged as a work section node.
    ''' </summary>
    Private Sub DisplayEntity(ByVal objEntity As Entity)
        Dim objPrimaryClassificationItem As ClassificationItem = objEntity.PrimaryClassificationItem.ParentClassificationItem
        Dim objButtonItem As New DevComponents.DotNetBar.ButtonItem()

        objButtonItem.Text = objPrimaryClassificationItem.CAWSNotation + " " + objPrimaryClassificationItem.Title
        objButtonItem.Tag = QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(objPrimaryClassificationItem)
        objButtonItem.OptionGroup = "SuggestedClause"
        Me.btnClassification.SubItems.Insert(0, objButtonItem)

        AddHandler objButtonItem.Click, AddressOf SuggestedClauseClicked
        objButtonItem.RaiseClick()
    End Sub

    ''' <summary>
    ''' Common click handler for classification menu items. Checked is set before the text so that
    ''' btnClassification_TextChanged, which runs when the text changes, finds this item as the
    ''' checked one. The tag is either a suggestion, converted to a node tag, or already a node tag.
    ''' </summary>
    Private Sub SuggestedClauseClicked(sender As Object, e As EventArgs)
        Dim objButtonItem As ButtonItem = TryCast(sender, ButtonItem)
        If objButtonItem IsNot Nothing Then
            objButtonItem.Checked = True
            If objButtonItem.Text.Length > 40 Then
                ' Labels longer than 40 characters are cut to 40 and get "...", so a 55-character
                ' label shows as 43 characters.
                btnClassification.Text = objButtonItem.Text.Substring(0, 40) + "..."
            Else
                btnClassification.Text = objButtonItem.Text
            End If
            If TypeOf objButtonItem.Tag Is QUAVOVEXSpecificationOnlineServices.EntityClassificationItem Then
                m_objSelectedItem = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(CType(objButtonItem.Tag, QUAVOVEXSpecificationOnlineServices.EntityClassificationItem))
            Else
                m_objSelectedItem = CType(objButtonItem.Tag, QUAVOVEXNavigatorNodeTag)
            End If

            ' Refetches the in-use list for the new classification.
            UpdateClauseInUseList()
        End If
    End Sub

    ''' <summary>
    ''' Shows the picked contract, cut to 70 characters plus "..." when longer, and stores its code
    ''' in btnContract.Tag for ContractCode.
    ''' </summary>
    Private Sub ContractClicked(sender As Object, e As EventArgs)
        Dim objButtonItem As ButtonItem = TryCast(sender, ButtonItem)
        If objButtonItem IsNot Nothing Then
            objButtonItem.Checked = True
            If objButtonItem.Text.Length > 70 Then
                btnContract.Text = objButtonItem.Text.Substring(0, 70) + "..."
                btnContract.Tag = objButtonItem.Tag
            Else
                btnContract.Text = objButtonItem.Text
                btnContract.Tag = objButtonItem.Tag
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until a classification is selected. Each call uses a new client, which
    ''' Service_GetClauses2Completed closes; that handler then starts the Office Master lookup.
    ''' </summary>
    Private Sub UpdateClauseInUseList()
        If m_objSelectedItem IsNot Nothing Then
            Dim svcOnline As New QUAVOVEXSpecificationOnlineServices.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            AddHandler svcOnline.GetClauses2Completed, AddressOf Service_GetClauses2Completed
            svcOnline.GetClauses2Async(m_objSelectedItem.Group, m_objSelectedItem.SubGroup, m_objSelectedItem.WorkSection, m_objClauseType, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Close can throw on a faulted channel; Abort then releases it without the graceful shutdown.
    ''' A Nothing client, from a sender that is not a communication object, is ignored.
    ''' </summary>
    Private Sub CloseServiceClient(ByVal objClient As System.ServiceModel.ICommunicationObject)
        If objClient Is Nothing Then Exit Sub
        Try
            objClient.Close()
        Catch ex As Exception
            objClient.Abort()
        End Try
    End Sub

    Private Sub btnShowInUse_Click(sender As Object, e As EventArgs) Handles btnShowInUse.Click

        btnShowInUse.Visible = False
        btnHideInUse.Visible = True
        lvwInUse.Visible = True

        If m_Is05Section Then
            ' 512 is Step1HeightWithListView less OFFSET_FOR_O5_SECTIONS, matching the shifted 05
            ' layout.
            Me.Height = 512
        Else
            Me.Height = Step1HeightWithListView
        End If

    End Sub

    Private Sub btnHideInUse_Click(sender As Object, e As EventArgs) Handles btnHideInUse.Click
        btnHideInUse.Visible = False
        btnShowInUse.Visible = True
        lvwInUse.Visible = False
        ' Starting from Step1Height each time keeps the 05 offset from being subtracted twice.
        Me.Height = Step1Height
        If m_Is05Section Then
            Me.Height = Me.Height - OFFSET_FOR_O5_SECTIONS
        End If
    End Sub

    ''' <summary>
    ''' Provides the result of GetClauses2Async so that the listview can be populated with suitable values
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Service_GetClauses2Completed(sender As Object, e As QUAVOVEXSpecificationOnlineServices.GetClauses2CompletedEventArgs)
        ' Fills lvwInUse with the online clauses, then the job's own clauses, then starts the
        ' Office Master call, whose handler appends to the same list. The generated client's
        ' event-based async pattern raises this on the context that started the call, which lets
        ' it touch controls directly.
        CloseServiceClient(TryCast(sender, System.ServiceModel.ICommunicationObject))
        Dim listViewItems As New List(Of ListViewItem)
        Dim uniqueValues As New Dictionary(Of String, Object)

        lvwInUse.UseWaitCursor = True

        ' On a service error or empty result the online rows are skipped, but the job clauses and
        ' the Office Master call still go ahead.
        If e.Error Is Nothing AndAlso e.Result IsNot Nothing Then
            For Each objEntity In e.Result
                Dim lvi As New ListViewItem(Regex.Replace(objEntity.ClauseNumber, "[A-Za-z]", [String].Empty))
                lvi.Tag = objEntity
                lvi.SubItems.Add(objEntity.Title)
                lvi.SubItems.Add("QUAVOVEX")
                listViewItems.Add(lvi)
                ' Keys on the raw clause number, letters included, so the job loop below can skip
                ' clauses already listed.
                uniqueValues.Add(objEntity.ClauseNumber, Nothing)
            Next

        End If

        If (Me.m_objSpec IsNot Nothing) Then
            ' Now also add all clauses currently in use on the job
            Dim entitiesInSection = m_objSpec.GetEntitiesByCawsNotation([String].Format("{0}_{1}_{2}", m_objSelectedItem.Group, m_objSelectedItem.SubGroup, m_objSelectedItem.WorkSection))
            For Each objEntity In entitiesInSection
                If Not objEntity.IsExcluded Then
                    ' A job clause is skipped when excluded or when its short notation already
                    ' appears as a key, so a job clause with the same notation as an online clause
                    ' shows once.
                    If (Not uniqueValues.ContainsKey(objEntity.CAWSNotationShort)) Then
                        Dim lvi As New ListViewItem(Regex.Replace(objEntity.CAWSNotationShort, "[A-Za-z]", [String].Empty))
                        lvi.Tag = objEntity
                        lvi.SubItems.Add(objEntity.Title)
                        lvi.SubItems.Add("This job")
                        listViewItems.Add(lvi)
                        uniqueValues.Add(objEntity.CAWSNotationShort, Nothing)
                    End If
                End If
            Next
        End If

        ' Populate the listview control with all the entities in use in the classification item specified
        lvwInUse.BeginUpdate()
        ' Clearing here makes this handler the one that resets the list for each new
        ' classification; the Office Master handler only appends.
        lvwInUse.Items.Clear()
        lvwInUse.Items.AddRange(listViewItems.ToArray)
        ' Sort the listview
        lvwInUse.Sort()

        ' Create an instance of a ListView column sorter and assign it to the ListView control. 
        If (lvwInUse.ListViewItemSorter Is Nothing) Then
            lvwInUse.Sorting = SortOrder.Ascending
            ' Assigning a sorter also makes the ListView re-sort, so the first load ends ordered
            ' numerically by column 0; later loads keep whatever sorter a column click set.
            lvwInUse.ListViewItemSorter = New ListViewItemComparer(0, SortOrder.Ascending)
        End If
        lvwInUse.EndUpdate()
        lvwInUse.UseWaitCursor = False

        ' Now invoke the Office master service to get all the matching PM clauses
        Dim obfuscatedToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
        ' The Office Master request starts only after the online clauses arrive, so its rows are
        ' appended after the Clear above.
        Dim svcProxy As New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        AddHandler svcProxy.GetOfficeMastersPMClausesforWorkSectionCompleted, AddressOf Service_GetOfficeMastersPMClausesforWorkSectionCompleted
        ' Ignore the Filter by username parameter which determines whether just the user's clauses or when FALSE all the clauses are returned
        svcProxy.GetOfficeMastersPMClausesforWorkSectionAsync(m_objSelectedItem.Group + "-" + m_objSelectedItem.SubGroup + "-" + m_objSelectedItem.WorkSection, [String].Empty, obfuscatedToken, True)

        'Need to enable buttons which might have been disabled earler when the caws was being populated.
        btnFinish.Enabled = True
        btnStep1Finish.Enabled = True
        btnStep1Next.Enabled = True

    End Sub

    ''' <summary>
    ''' Appends the Office Master clauses to lvwInUse without clearing, so they sit alongside the
    ''' online and job rows.
    ''' </summary>
    Private Sub Service_GetOfficeMastersPMClausesforWorkSectionCompleted(sender As Object, e As QUAVOVEXSpecificationOnlineServices.GetOfficeMastersPMClausesforWorkSectionCompletedEventArgs)
        CloseServiceClient(TryCast(sender, System.ServiceModel.ICommunicationObject))
        Dim listViewItems As New List(Of ListViewItem)
        Dim uniqueValues As New Dictionary(Of String, Object)

        lvwInUse.UseWaitCursor = True

        If e.Error Is Nothing AndAlso e.Result IsNot Nothing Then
            Dim OMPMClauses = e.Result
            For Each objEntity As QUAVOVEXSpecificationOnlineServices.OfficeMasterInfo In OMPMClauses
                Dim numericClauseNumber As String = Regex.Replace(objEntity._Clause_Number, "[A-Za-z]", [String].Empty)
                Dim lvi As New ListViewItem(numericClauseNumber)
                lvi.Tag = objEntity
                lvi.SubItems.Add(objEntity._Title)
                lvi.SubItems.Add("Office Master")
                listViewItems.Add(lvi)

                ' A repeated number and title pair is only logged; the row is still added, so the
                ' list can show it twice.
                If (Not uniqueValues.ContainsKey(objEntity._Clause_Number + "_" + objEntity._Title)) Then
                    uniqueValues.Add(objEntity._Clause_Number + "_" + objEntity._Title, Nothing)
                Else
                    WriteLogEntry(enumItemSeverity.Warning, "frmNewOMPMClause.Service_GetOfficeMastersPMClausesforWorkSectionCompleted: item has already been added " + objEntity._Clause_Number + "_" + objEntity._Title)
                End If
            Next
        End If

        ' Populate the listview control with all the entities in use in the classification item specified
        lvwInUse.BeginUpdate()
        lvwInUse.Items.AddRange(listViewItems.ToArray)
        ' Sort the listview
        lvwInUse.Sort()
        ' Create an instance of a ListView column sorter and assign it to the ListView control. 
        If (lvwInUse.ListViewItemSorter Is Nothing) Then
            lvwInUse.Sorting = SortOrder.Ascending
            lvwInUse.ListViewItemSorter = New ListViewItemComparer(0, SortOrder.Ascending)
        End If

        lvwInUse.EndUpdate()
        lvwInUse.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' A click on the column already sorted flips the direction; a click on any other column, or
    ''' with no comparer yet, sorts ascending. Clicking one column twice therefore gives ascending,
    ''' then descending.
    ''' </summary>
    Private Sub lvwInUse_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvwInUse.ColumnClick
        Dim objSorter As ListViewItemComparer = TryCast(lvwInUse.ListViewItemSorter, ListViewItemComparer)
        If (objSorter Is Nothing OrElse e.Column <> objSorter.Col) Then
            lvwInUse.Sorting = SortOrder.Ascending
        Else
            If (lvwInUse.Sorting = SortOrder.Ascending) Then
                lvwInUse.Sorting = SortOrder.Descending
            Else
                lvwInUse.Sorting = SortOrder.Ascending
            End If
        End If
        ' This sort still uses the old comparer; the assignment on the next line installs the new
        ' column and order and re-sorts with them.
        lvwInUse.Sort()
        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control. 
        lvwInUse.ListViewItemSorter = New ListViewItemComparer(e.Column, lvwInUse.Sorting)

    End Sub

    ''' <summary>
    ''' Runs whenever a classification item's label is shown on the button. "Classify" is the
    ''' placeholder label and starts nothing. Otherwise it reads the guidance ID from the checked
    ''' classification item, disables btnFinish until Service_GetClauses2Completed re-enables it,
    ''' and asks the service for the contracts that apply.
    ''' </summary>
    Private Sub btnClassification_TextChanged(sender As Object, e As EventArgs) Handles btnClassification.TextChanged

        If btnClassification.Text = "Classify" Then
            Exit Sub
        End If

        ' 05 classifications enable finishing from step one straight away.
        If btnClassification.Text.StartsWith("05-") Then
            'If we have a 05 section selected, allow the user to finish.
            btnStep1Finish.Enabled = True
            btnStep1Next.Enabled = True
        End If

        Dim svcOnline As New QUAVOVEXSpecificationOnlineServices.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
        Dim strGuidanceId As String = [String].Empty
        ' Only the first checked item is used; if none is checked, the guidance ID stays empty and
        ' is sent as is.
        For Each objButtonItem As ButtonItem In Me.btnClassification.SubItems
            If objButtonItem.Checked Then
                If TypeOf objButtonItem.Tag Is QUAVOVEXSpecificationOnlineServices.EntityClassificationItem Then
                    strGuidanceId = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(CType(objButtonItem.Tag, QUAVOVEXSpecificationOnlineServices.EntityClassificationItem)).WorkSectionGuidanceID
                Else
                    strGuidanceId = CType(objButtonItem.Tag, QUAVOVEXNavigatorNodeTag).WorkSectionGuidanceID
                End If
                Exit For
            End If
        Next

        ' Only enable finish when online service completes
        btnFinish.Enabled = False

        AddHandler svcOnline.GetContractsForWorksectionAndServiceLevelCompleted, AddressOf Service_GetContractsForWorksectionCompleted
        ' The guidance ID and the licence's TechnicalContent are the inputs to the lookup; the
        ' result arrives in Service_GetContractsForWorksectionCompleted.
        svcOnline.GetContractsForWorksectionAndServiceLevelAsync(strGuidanceId, Me.m_objLicenceInfo.TechnicalContent)
    End Sub

    ''' <summary>
    ''' Prefix match on the list text, so 10 also matches the rows "101" and "1050".
    ''' </summary>
    Private Function IsClauseNumberInUse(intClauseNumber As Integer) As Boolean

        For Each objListViewItem As ListViewItem In Me.lvwInUse.Items
            If objListViewItem.Text.StartsWith(intClauseNumber.ToString()) Then
                Return True
            End If
        Next
        Return False

    End Function


    ''' <summary>
    ''' Exact match of the number's text against column 0, which holds clause numbers with letters
    ''' stripped, so 101 matches a row from "P101".
    ''' </summary>
    Private Function IsClauseNumberAndTitleInUse(intClauseNumber As Integer, strTitle As String) As Boolean

        For Each objListViewItem As ListViewItem In Me.lvwInUse.Items
            If objListViewItem.Text = intClauseNumber.ToString() Then
                Return True
            End If
        Next
        Return False

    End Function
    ''' <summary>
    ''' Returns to step one without losing any keyword edits, since the keyword lists live in
    ''' fields.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Me.pnlStep2.Visible = False
        Me.pnlStep1.Visible = True

        ' Set the Form height
        Me.Height = Step1Height
        Me.CenterToParent()
    End Sub

    ''' <summary>
    ''' Rebuilds the universal keyword lists from the defaults for the current clause type and adds
    ''' a checked-list row for each one except U_EC and U_Quant. Rows are appended to
    ''' clbUniversalKeywords without clearing it.
    ''' </summary>
    Private Sub DisplayUniversalKeywords()
        m_objVisibleUniversalKeywords = New List(Of UniversalKeyword)

        ' always make sure we start with the default settings
        m_objUniversalKeywords = UniversalKeyword.DefaultUniversalKeywordList(Me.m_objClauseType)
        For Each objUniversalKeyword In m_objUniversalKeywords
            ' Skip the universal keywords EC and Quant
            If objUniversalKeyword.AuthEntID <> "U_EC" AndAlso objUniversalKeyword.AuthEntID <> "U_Quant" Then
                ' Added in the same order as the list rows, so ItemCheck indexes line up.
                m_objVisibleUniversalKeywords.Add(objUniversalKeyword)
                If Me.m_objClauseType = Entity.enumEntityType.SystemSpanOutline Then
                    ' display all the universal keywords for system clauses
                    Me.clbUniversalKeywords.Items.Add(objUniversalKeyword.KeywordName, Not objUniversalKeyword.IsHidden)
                Else
                    ' display just the design barrier types for clauses
                    objUniversalKeyword.IsHidden = True ' make sure we override here, just in case an edit clause was once a system one
                    ' Non-system clauses show every universal keyword unchecked and marked hidden.
                    Me.clbUniversalKeywords.Items.Add(objUniversalKeyword.KeywordName, False)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Starts three keywords: for system outlines the first is "System manufacturer", for product
    ''' and custom made product "Manufacturer", otherwise "Value 1"; the others are "Value 2" and
    ''' "Value 3". m_intNextKeyword starts at 1 and ends at 4, so the next added keyword is "Value
    ''' 4".
    ''' </summary>
    Private Sub DisplayDefaultKeywords()
        ' reset everything
        m_objKeywords = New List(Of QUAVOVEXSpecificationOnlineServices.KeywordInfo)
        m_objKeywordNames = New List(Of KeywordListItem)

        For I As Integer = 1 To 3
            Dim objKeyword As QUAVOVEXSpecificationOnlineServices.KeywordInfo
            Dim objKeywordName As New KeywordListItem()
            If I = 1 Then
                If m_objClauseType = Entity.enumEntityType.SystemSpanOutline Then
                    objKeyword = CreateKeyword(KeywordTypes.SystemManufacturer, I)
                ElseIf m_objClauseType = Entity.enumEntityType.Product OrElse m_objClauseType = Entity.enumEntityType.CustomMadeProduct Then
                    objKeyword = CreateKeyword(KeywordTypes.Manufacturer, I)
                Else
                    objKeyword = CreateKeyword(KeywordTypes.Default, I)
                End If
            Else
                objKeyword = CreateKeyword(KeywordTypes.Default, I)
            End If
            objKeywordName.KeywordName = objKeyword.KeywordName
            Me.m_intNextKeyword += 1
            m_objKeywords.Add(objKeyword)
            m_objKeywordNames.Add(objKeywordName)
        Next

        Me.dgvKeywords.AutoGenerateColumns = False
        Me.dgvKeywords.Columns("KeywordName").DataPropertyName = "KeywordName"
        ' The grid binds to the name wrappers only and must already have a column named
        ' KeywordName.
        Me.dgvKeywords.DataSource = m_objKeywordNames

    End Sub

    ''' <summary>
    ''' Rebuilds the relational keyword list from the defaults for the clause type and shows each
    ''' one in clbRelationships, checked unless hidden, in list order so ItemCheck indexes match.
    ''' </summary>
    Private Sub DisplayRelationshipKeywords()
        ' reset everything
        m_objRelationalKeywords = RelationalKeyword.DefaultRelationalKeywordList(Me.m_objClauseType, 3)

        ' display any relational keywords from the design registers
        For Each objRelationalKeyword In m_objRelationalKeywords
            ' Prefixes the existing ID rather than replacing it, unlike UpdateKeywords, which
            ' overwrites keyword IDs.
            objRelationalKeyword.QUAVOVEXKeywordID = "_KWDID_USR" + objRelationalKeyword.QUAVOVEXKeywordID
            Me.clbRelationships.Items.Add(objRelationalKeyword.KeywordName, Not objRelationalKeyword.IsHidden)
        Next
    End Sub

    ''' <summary>
    ''' New keywords are user-authored and take values; only the name depends on the type, with
    ''' defaults named from intSortOrder, e.g. 5 gives "Value 5".
    ''' </summary>
    Private Function CreateKeyword(ByVal objKeywordType As KeywordTypes, ByVal intSortOrder As Integer) As QUAVOVEXSpecificationOnlineServices.KeywordInfo
        Dim objKeyword As New QUAVOVEXSpecificationOnlineServices.KeywordInfo
        With objKeyword
            .HasSVals = True
            .IsComponent = False
            .KeywordType = Keyword.KeywordTypes.UserAuthored

            ' Set default value
            Select Case objKeywordType
                Case KeywordTypes.SystemManufacturer
                    .KeywordName = "System manufacturer"
                Case KeywordTypes.Manufacturer
                    .KeywordName = "Manufacturer"
                Case Else
                    .KeywordName = "Value " & intSortOrder.ToString
            End Select
        End With

        Return objKeyword
    End Function

    Private Sub clbUniversalKeywords_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbUniversalKeywords.ItemCheck
        ' e.Index is the row in clbUniversalKeywords, which lines up with
        ' m_objVisibleUniversalKeywords; NewValue is used because ItemCheck fires before the check
        ' state changes.
        Dim objUniversalKeyword As UniversalKeyword = m_objVisibleUniversalKeywords(e.Index)
        If e.NewValue = CheckState.Checked Then
            objUniversalKeyword.IsHidden = False
        Else
            objUniversalKeyword.IsHidden = True
        End If
    End Sub

    Private Sub clbRelationships_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbRelationships.ItemCheck
        ' Same pattern for relationships: the row index maps onto m_objRelationalKeywords, and
        ' IsHidden follows the new check state.
        Dim objRelationalKeyword As RelationalKeyword = m_objRelationalKeywords(e.Index)
        If e.NewValue = CheckState.Checked Then
            objRelationalKeyword.IsHidden = False
        Else
            objRelationalKeyword.IsHidden = True
        End If
    End Sub

    ''' <summary>
    ''' btnRemove is enabled only while grid cells are selected, rechecked on each cell enter and
    ''' leave.
    ''' </summary>
    Private Sub dgvKeywords_CellEnterLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvKeywords.CellEnter, dgvKeywords.CellLeave

        If Me.dgvKeywords.SelectedCells.Count > 0 Then
            Me.btnRemove.Enabled = True
        Else
            Me.btnRemove.Enabled = False
        End If

    End Sub

    Private Sub btnNewKeyword_Click(sender As Object, e As EventArgs) Handles btnNewKeyword.Click

        ' Adds a default-named keyword to both parallel lists at the same index.
        Dim objKeyword As QUAVOVEXSpecificationOnlineServices.KeywordInfo = CreateKeyword(KeywordTypes.Default, Me.m_intNextKeyword)
        Dim objKeywordName As New KeywordListItem
        objKeywordName.KeywordName = objKeyword.KeywordName
        Me.m_intNextKeyword += 1
        m_objKeywords.Add(objKeyword)
        m_objKeywordNames.Add(objKeywordName)

        ' reset the keywords datagridview
        Me.dgvKeywords.DataSource = Nothing
        ' A List raises no change notification, so the DataSource is reset to make the grid show
        ' the new row, which is then scrolled into view.
        Me.dgvKeywords.DataSource = Me.m_objKeywordNames
        Me.dgvKeywords.FirstDisplayedScrollingRowIndex = Me.dgvKeywords.RowCount - 1

    End Sub

    ''' <summary>
    ''' Removes every row that has a selected cell from both parallel lists.
    ''' </summary>
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click

        If Me.dgvKeywords.SelectedCells.Count > 0 Then
            Dim objRowList As New List(Of Integer)
            ' find out what rows are selected and build an ascending list of rows
            For I As Integer = 0 To Me.dgvKeywords.SelectedCells.Count - 1
                Dim intRowIndex As Integer = Me.dgvKeywords.SelectedCells(I).RowIndex
                If Not objRowList.Contains(intRowIndex) Then
                    objRowList.Add(intRowIndex)
                End If
            Next

            ' Removing the highest index first keeps lower indexes valid: with rows 1 and 3
            ' selected, removing row 1 first would shift row 3 to 2 and remove the wrong keyword.
            For Each intRowIndex As Integer In objRowList.OrderByDescending(Function(i) i)
                Me.m_objKeywords.RemoveAt(intRowIndex)
                Me.m_objKeywordNames.RemoveAt(intRowIndex)
            Next

            ' reset the keywords datagridview
            Me.dgvKeywords.DataSource = Nothing
            Me.dgvKeywords.DataSource = Me.m_objKeywordNames
        End If

    End Sub

    ''' <summary>
    ''' Shared by both finish buttons: the title is checked only for the step one button, while the
    ''' clause number clash check runs for both.
    ''' </summary>
    Private Sub btnFinish_Click(sender As Object, e As EventArgs) Handles btnStep1Finish.Click, btnFinish.Click

        If sender Is Me.btnStep1Finish AndAlso Me.txtClauseTitle.Text = "" Then
            If Me.Text.Contains("clause") Then
                MessageBox.Show("Please enter a clause title.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("Please enter a system title.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        ElseIf IsClauseNumberAndTitleInUse(CType(Me.nudClauseNumber.Value, Integer), Me.txtClauseTitle.Text) Then
            MessageBox.Show(String.Format("The clause number ({0}) is in use. Please choose a different number.", Me.nudClauseNumber.Value.ToString), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.nudClauseNumber.Focus()
        Else
            ' Sort orders are set before DialogResult closes the dialog, so the Keywords and
            ' RelationalKeywords properties read afterwards carry them.
            UpdateKeywords()
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub txtClauseTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtClauseTitle.TextChanged

    End Sub

    Private Sub frmNewOMPMClause_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F1 Then
            Dim strHelpTopic As String = "Clause"
            ' Uses the type the form was opened with, so switching clause types does not change
            ' the help page; the topic is the form name plus "_System" or "_Clause".
            If Me.m_objOriginalClauseType = Entity.enumEntityType.SystemSpanOutline Then
                strHelpTopic = "System"
            End If

            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name + "_" + strHelpTopic)
        End If

    End Sub

    Private Sub biMoreContracts_Click(sender As Object, e As EventArgs) Handles biMoreContracts.Click

    End Sub


    ''' <summary>
    ''' Replaces the contract menu with the contracts for the selected work section. An error or an
    ''' empty result leaves the menu as it was, and a "-1" key means no contract applies, which
    ''' restores the single common item with code "-1".
    ''' </summary>
    Private Sub Service_GetContractsForWorksectionCompleted(sender As Object, e As QUAVOVEXSpecificationOnlineServices.GetContractsForWorksectionAndServiceLevelCompletedEventArgs)
        CloseServiceClient(TryCast(sender, System.ServiceModel.ICommunicationObject))
        If e.Error IsNot Nothing Then
            Exit Sub
        End If

        Dim contracts As Dictionary(Of String, String) = e.Result
        If contracts Is Nothing OrElse contracts.Count < 1 Then
            'No valid contracts -- do nothing
            Exit Sub
        End If

        If contracts.ContainsKey("-1") Then
            'No contract applies -- restore the default item
            Me.btnContract.SubItems.Clear()
            Me.btnContract.SubItems.Add(Me.btnContractCommon)
            Me.btnContract.Text = Me.btnContractCommon.Text
            Me.btnContract.Tag = "-1"
            Me.btnContractCommon.Checked = True
            Exit Sub
        End If

        Dim selectedContractCode As String = ""
        Dim selectedContractDescription As String = ""
        ' The spec's contract number, when set, is preferred as the selection below.
        If Me.m_objSpec IsNot Nothing AndAlso Me.m_objSpec.ContractNumber IsNot Nothing Then
            selectedContractCode = Me.m_objSpec.ContractNumber
        End If

        'clear out the default items
        Me.btnContract.SubItems.Clear()

        'Add items from web service
        Dim lstContracts As New List(Of ButtonItem)
        For Each objCode In contracts
            ' Each item is named by its contract code, shows its description and keeps the code in
            ' Tag for ContractCode.
            Dim ctrlButtonItem As New ButtonItem(objCode.Key, objCode.Value)
            ctrlButtonItem.Tag = objCode.Key
            If selectedContractCode <> "" AndAlso selectedContractCode = objCode.Key Then
                selectedContractDescription = objCode.Value
            End If
            ctrlButtonItem.OptionGroup = "SuggestedContract"
            AddHandler ctrlButtonItem.Click, AddressOf ContractClicked
            lstContracts.Add(ctrlButtonItem)
        Next
        Me.btnContract.SubItems.AddRange(lstContracts.ToArray)

        ' The first returned contract is the default. The spec's contract number, when set, is
        ' chosen instead: its item when among the returned contracts, else its code alone.
        Dim objButtonItem As ButtonItem = CType(Me.btnContract.SubItems(0), ButtonItem)
        If selectedContractCode <> "" Then
            For Each objContractItem As ButtonItem In lstContracts
                If selectedContractCode = CStr(objContractItem.Tag) Then objButtonItem = objContractItem
            Next
        End If
        ' Example: with contracts A and B returned and a spec contract of B, B's item is checked
        ' and shown; with a spec contract of C, no item is checked and the button shows and holds
        ' C.
        If selectedContractCode <> "" AndAlso selectedContractCode <> CStr(objButtonItem.Tag) Then
            Me.btnContract.Text = selectedContractCode
            Me.btnContract.Tag = selectedContractCode
        Else
            Me.btnContract.Text = objButtonItem.Text
            Me.btnContract.Tag = objButtonItem.Tag
            objButtonItem.Checked = True
        End If


    End Sub

#End Region

End Class
