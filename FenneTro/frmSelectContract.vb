' A dialog that fetches contracts from a web service, keeps those the licence's service level
' allows, and lists the chosen contract's work sections as checked items. Both service calls are
' asynchronous: the list reply fills the combo, a selection change starts a section request, and
' that reply fills the checklist. SelectedContract holds the user's choice and also serves as the
' token that matches a section reply to the current selection. SetSelectedContract only has effect
' if it is called before the contract list reply arrives. The OK button copies the checked
' sections into WorkSections and closes the dialog with OK.
Imports ElteNex.QUAVOVEXOnlineService
Imports NorleZo

Public Class frmSelectContract

#Region "Properties"
    Public Property SelectedContract As SuggestedContractItemTag
    Public Property WorkSections As QUAVOVEXNavigatorNodeTag()
#End Region

#Region "Declarations"
    ''' <summary>
    ''' Read when the contract list reply arrives, so it must not be Nothing by then.
    ''' </summary>
    Private m_objLicenceInfo As LicenceInfo
    ''' <summary>
    ''' An empty value means no contract is preselected.
    ''' </summary>
    Private m_strPreSelectedContractCode As String = String.Empty
#End Region

#Region "Methods"
    ''' <summary>
    ''' The dialog type only sets the texts: both known values share the same labels and differ only
    ''' in the title, and any other value leaves all three empty.
    ''' </summary>
    Public Sub New(enmDialogType As SelectContractDialogType, objLicenceInfo As LicenceInfo)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objLicenceInfo = objLicenceInfo

        'Set control text based on requested dialog type
        Dim strTitle As String = String.Empty
        Dim strContractLabel As String = String.Empty
        Dim strSectionsLabel As String = String.Empty
        Select Case enmDialogType
            Case SelectContractDialogType.SectionsOnly
                strTitle = "Select sections to add"
                strContractLabel = "Contract:"
                strSectionsLabel = "The following project management sections will be added to your " &
                                   "job:"
            Case SelectContractDialogType.ContractAndSections
                strTitle = "Select contract and sections to add"
                strContractLabel = "Contract:"
                strSectionsLabel = "The following project management sections will be added to your " &
                                   "job:"
        End Select
        Me.Text = strTitle
        lblContract.Text = strContractLabel
        lblWorkSections.Text = strSectionsLabel

    End Sub
#End Region

#Region "General Event VbMembers"
    Private Sub frmSelectContract_Load(sender As Object, e As System.EventArgs) _
            Handles MyBase.Load

        ' The wait cursor is reset only inside the reply handlers.
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        DisplayListOfContracts()

    End Sub
#End Region

#Region "Return list of Contracts"
    Private Sub DisplayListOfContracts()

        Dim objSuggestedValuesClient As New SuggestedValuesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)
        AddHandler objSuggestedValuesClient.ReturnContractListCompleted, AddressOf Service_ReturnContractListCompleted
        ' Nothing is passed as the user state, so the reply is not tied to any request token.
        objSuggestedValuesClient.ReturnContractListAsync("", "", "", "", "", "", "", "", "", Nothing)

    End Sub

    Private Sub Service_ReturnContractListCompleted(sender As Object, e As ReturnContractListCompletedEventArgs)

        ' Each client is closed in its reply handler, so a client serves exactly one call.
        CloseServiceClient(DirectCast(sender, System.ServiceModel.ICommunicationObject))

        ' A failed request leaves the combo as it was and only restores the cursor.
        If e.Error IsNot Nothing Then
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Return
        End If

        If e.Result IsNot Nothing Then

            'Prepare filtered result

            'Prepare new list object
            Dim lstContracts As New List(Of SuggestedContractItemTag)

            'Filter
            For Each objContract In e.Result

                Dim objSuggestedContract As SuggestedContractItemTag = SuggestedContractItemTag.CreateItemTag(objContract)

                'Does the user have service level access to this contract
                If ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objSuggestedContract.ServiceLevel, False) Then
                    lstContracts.Add(objSuggestedContract)
                End If
            Next

            ' BeginUpdate and EndUpdate hold off redrawing while the whole list is replaced.
            cboContractList.BeginUpdate()
            cboContractList.Items.Clear()
            cboContractList.Items.AddRange(lstContracts.ToArray)
            cboContractList.EndUpdate()

            'Is a specific contract selected?
            If String.IsNullOrEmpty(m_strPreSelectedContractCode) = False Then
                For Each objContractItem As SuggestedContractItemTag In cboContractList.Items
                    ' String.Compare here is case-sensitive, so "ABC" does not match "abc".
                    ' Setting SelectedItem raises SelectedIndexChanged, which starts the section
                    ' request without any user action.
                    If String.Compare(objContractItem.Code, m_strPreSelectedContractCode) = 0 Then
                        cboContractList.SelectedItem = objContractItem
                        Exit For
                    End If
                Next
            End If

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Every change of selection starts a new section request with the contract tag as its user
    ''' state.
    ''' </summary>
    Private Sub cboContractList_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboContractList.SelectedIndexChanged

        If cboContractList.SelectedIndex > -1 Then

            'Get contract code for selected item
            Dim objContractTag As SuggestedContractItemTag = DirectCast(cboContractList.SelectedItem, SuggestedContractItemTag)
            ' Assigned before the request starts, so the reply handler's reference check can match
            ' this tag.
            SelectedContract = objContractTag

            Dim objCAWSServiceClient As New CAWSServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            AddHandler objCAWSServiceClient.GetContractSpecificWorkSectionsCompleted, AddressOf Service_GetContractSpecificWorkSectionsCompleted
            objCAWSServiceClient.GetContractSpecificWorkSectionsAsync(objContractTag.Code, objContractTag)

        Else
            'No contract selected, so clear out sections and unselect contract
            clbSections.BeginUpdate()
            clbSections.Items.Clear()
            clbSections.EndUpdate()
            SelectedContract = Nothing
            btnOK.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Replies are matched by reference, not by code. For example, if the user picks A and then B,
    ''' and A's reply arrives late, its UserState is A while SelectedContract is B, so the reply is
    ''' dropped.
    ''' </summary>
    Private Sub Service_GetContractSpecificWorkSectionsCompleted(sender As Object, e As GetContractSpecificWorkSectionsCompletedEventArgs)

        CloseServiceClient(DirectCast(sender, System.ServiceModel.ICommunicationObject))

        ' Replies for a contract that is no longer selected are ignored.
        If e.UserState IsNot SelectedContract Then Return

        ' A failed request leaves no sections of another contract to return.
        If e.Error IsNot Nothing Then
            clbSections.Items.Clear()
            btnOK.Enabled = False
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Return
        End If

        If e.Result IsNot Nothing Then

            clbSections.BeginUpdate()
            clbSections.Items.Clear()

            'Add sections to checklistbox and ensure items are checked
            For Each objSection In From tmpSection In e.Result Order By tmpSection.FriendlyNotation
                clbSections.Items.Add(QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(objSection), True)
            Next

            ' The label is shown only when the reply held no sections.
            If clbSections.Items.Count = 0 Then
                lblNoSections.Show()
            Else
                lblNoSections.Hide()
            End If

            clbSections.EndUpdate()

            'Enable OK button
            btnOK.Enabled = True

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Only checked items are collected, in their list order. Setting DialogResult closes a modally
    ''' shown form.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click

        'Get selected contract sections
        Dim lstWorkSectionTags As New List(Of QUAVOVEXNavigatorNodeTag)

        For Each objWorkSectionTag As QUAVOVEXNavigatorNodeTag In clbSections.CheckedItems
            lstWorkSectionTags.Add(objWorkSectionTag)
        Next

        WorkSections = lstWorkSectionTags.ToArray

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Public Sub SetSelectedContract(strContractCode As String)

        m_strPreSelectedContractCode = strContractCode

    End Sub

    ''' <summary>
    ''' The button state is worked out again from the current checked count.
    ''' </summary>
    Private Sub clbSections_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles clbSections.SelectedIndexChanged

        If clbSections.CheckedItems.Count < 1 Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If

    End Sub

    Private Sub clbSections_ItemCheck(sender As Object, e As Windows.Forms.ItemCheckEventArgs) Handles clbSections.ItemCheck

        ' The tick changes after this event, so count the new value in.
        Dim intChecked As Integer = clbSections.CheckedItems.Count
        ' For example, with two items ticked, unticking one gives 2 - 1 = 1 and leaves OK enabled,
        ' while unticking the last one gives 0 and disables OK.
        If e.CurrentValue <> Windows.Forms.CheckState.Unchecked Then intChecked -= 1
        If e.NewValue <> Windows.Forms.CheckState.Unchecked Then intChecked += 1
        btnOK.Enabled = intChecked > 0

    End Sub

    ''' <summary>
    ''' A faulted channel cannot be closed cleanly, so it is aborted. A Close that fails with a
    ''' communication or timeout error is also aborted, and any other exception propagates to the
    ''' caller.
    ''' </summary>
    Private Shared Sub CloseServiceClient(objClient As System.ServiceModel.ICommunicationObject)

        Try
            If objClient.State = System.ServiceModel.CommunicationState.Faulted Then
                objClient.Abort()
            Else
                objClient.Close()
            End If
        Catch ex As System.ServiceModel.CommunicationException
            objClient.Abort()
        Catch ex As TimeoutException
            objClient.Abort()
        End Try

    End Sub

#Region "Child Enumerations"
    ''' <summary>
    ''' The extra names share the values of the first two members, so the constructor's Select Case
    ''' treats each one exactly like the member it equals.
    ''' </summary>
    Public Enum SelectContractDialogType
        SectionsOnly = 0
        ContractAndSections = 1
        ' 014's names: a contract already chosen (wizard, editor) leaves the sections to pick; an existing job picks both.
        SelectClause = SectionsOnly : AddPreliminCacheProgress = SectionsOnly : ExistingSpecification = ContractAndSections
    End Enum
#End Region

End Class
