' A dialog that fills in a default job reference, title and temporary file path on load, then asks
' an online service for the contract's common work sections without blocking while a spinner
' shows. When the reply arrives, the service client is closed and each returned section becomes a
' checked list row tagged with a navigator node tag. Callers read the tags of the still-checked
' rows through AutomaticallyIncludedSections.
Imports System.Windows.Forms

Public Class frmNewQuick
    Public Property JobRef As String
    Public Property JobTitle As String
    Public Property FileLocation As String

    Private Sub frmNewQuick_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.JobRef = "001"
        Me.JobTitle = "BlankSpec"
        ' GetTempFileName creates an empty file on disk and returns its path.
        Me.FileLocation = System.IO.Path.GetTempFileName()

        GetContractCommonWorkSections()
    End Sub


    Private Sub lvSections_Resize(sender As Object, e As EventArgs) Handles lvSections.Resize
        ' Uses only the list's size, not its position; for example, a list 200 high and a spinner
        ' 40 high give a Top of 80.
        Me.CircularProgress1.Top = (Me.lvSections.Height / 2) - (Me.CircularProgress1.Height / 2)
        Me.CircularProgress1.Left = (Me.lvSections.Width / 2) - (Me.CircularProgress1.Width / 2)
    End Sub

    Private Sub GetContractCommonWorkSections()
        Me.CircularProgress1.Visible = True
        Me.CircularProgress1.IsRunning = True

        Dim eraClient As New ElteNex.QUAVOVEXOnlineService.CAWSServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)

        ' The handler is attached before the async call starts, so the completion event reaches
        ' GetContractCommonWorkSectionsCompleted.
        AddHandler eraClient.GetContractCommonWorkSectionsCompleted, AddressOf GetContractCommonWorkSectionsCompleted
        eraClient.GetContractCommonWorkSectionsAsync()

    End Sub

    Private Sub CloseServiceClient(client As ElteNex.QUAVOVEXOnlineService.CAWSServiceClient)
        If client Is Nothing Then Return
        Try
            ' Closing a faulted channel throws, so it is aborted instead; if Close still throws,
            ' the Catch aborts.
            If client.State = ServiceModel.CommunicationState.Faulted Then
                client.Abort()
            Else
                client.Close()
            End If
        Catch
            client.Abort()
        End Try
    End Sub

    Private Sub GetContractCommonWorkSectionsCompleted(sender As Object, e As ElteNex.QUAVOVEXOnlineService.GetContractCommonWorkSectionsCompletedEventArgs)
        Dim listitems As New List(Of ListViewItem)
        ' The client is released before any early exit on error.
        CloseServiceClient(TryCast(sender, ElteNex.QUAVOVEXOnlineService.CAWSServiceClient))

        If e.Error IsNot Nothing Then
            ' On any failure the spinner stops and the list stays empty, so the dialog
            ' can still be confirmed with no sections.
            If TypeOf (e.Error) Is ServiceModel.EndpointNotFoundException Or TypeOf (e.Error) Is ServiceModel.CommunicationException Then
                Me.CircularProgress1.IsRunning = False
                Me.CircularProgress1.Visible = False
                Exit Sub
            Else
                Me.CircularProgress1.IsRunning = False
                Me.CircularProgress1.Visible = False
                Exit Sub
            End If
        End If


        ' With no result, the list is still cleared and the spinner hidden.
        If e.Result IsNot Nothing Then
            For Each ws As ElteNex.QUAVOVEXOnlineService.WorkSectionClassificationItem In e.Result

                Dim lvi As New ListViewItem(ws.FriendlyNotation)
                lvi.SubItems.Add(ws.Title)
                lvi.Tag = FenneTro.QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(ws)
                ' Each section starts checked, so all are included unless the user unchecks them.
                lvi.Checked = True

                listitems.Add(lvi)
            Next
        End If

        lvSections.BeginUpdate()
        lvSections.Items.Clear()
        lvSections.Items.AddRange(listitems.ToArray)
        lvSections.EndUpdate()
        Me.CircularProgress1.IsRunning = False
        Me.CircularProgress1.Visible = False
    End Sub


    ''' <summary>
    ''' Tags come back in list order; the array is empty if nothing is checked or nothing has
    ''' loaded.
    ''' </summary>
    Public ReadOnly Property AutomaticallyIncludedSections As FenneTro.QUAVOVEXNavigatorNodeTag()
        Get
            Dim sections As New List(Of FenneTro.QUAVOVEXNavigatorNodeTag)
            For Each lvi As ListViewItem In lvSections.Items
                If lvi.Checked Then
                    ' Every row built in the completion handler carries this tag type, so the cast
                    ' holds for those rows.
                    sections.Add(CType(lvi.Tag, FenneTro.QUAVOVEXNavigatorNodeTag))
                End If
            Next
            Return sections.ToArray
        End Get
    End Property

    Private Sub frmNewQuick_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub
End Class
