''' <summary>
''' Shows a message dialog whose two designer-set labels act as format templates: the constructor
''' stores the message type, fills the main instruction with "add" or "open", and fills the info
''' text with a quoted title and notation or a default phrase. It then records a telemetry page
''' view, and closing always returns OK.
''' </summary>
Public Class frmOneOfficeMasterEditor

    Public Enum MessageType
        Add = 0
        Open
        ' 014's names: a new office master is added, an existing one opened.
        AddedSourceOfficeMaster = Add : ExistingOfficeMaster = Open
    End Enum

    ''' <summary>
    ''' Must be set before MainInstruction is read in the constructor.
    ''' </summary>
    Private m_messageType As MessageType

    Private ReadOnly Property MainInstruction() As Object
        Get
            ' Any value other than Add, including Open, yields "open".
            If m_messageType = MessageType.Add Then
                Return String.Format(Me.lblMainInstruction.Text, "add")

            Else
                Return String.Format(Me.lblMainInstruction.Text, "open")

            End If

        End Get
    End Property

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Public Sub New(ByVal existingEntityTitle As String, ByVal existingEntityNotation As String, ByVal messageType As MessageType)
        ' This call is required by the designer.

        m_messageType = messageType

        InitializeComponent()

        Dim nodeType As String = "the open Office Master editor"

        ' Both values must be non-empty; otherwise the default phrase stays.
        If existingEntityTitle IsNot Nothing AndAlso
            existingEntityTitle.Length <> 0 AndAlso
            existingEntityNotation IsNot Nothing AndAlso
            existingEntityNotation.Length <> 0 Then

            If existingEntityTitle.Length >= 70 Then
                ' A 100-character title passes 37 and 67.
                existingEntityTitle = ElteNex.StringOperations.CompressString(existingEntityTitle, 37, existingEntityTitle.Length - 33)

            End If

            ' Title "Main" with notation "M1" gives "Main (M1)", wrapped in double quotes.
            nodeType = """" + existingEntityTitle + " (" + existingEntityNotation + ")"""

        End If

        ' Changing instruction lines for end user
        Me.lblMainInstruction.Text = CStr(MainInstruction)
        Me.lblInfo.Text = String.Format(Me.lblInfo.Text, nodeType)
        JalriVik.Insights.Client.Telemetry.TrackPageView("OfficeMasterAlreadyOpen")

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
