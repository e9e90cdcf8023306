Public Class frmUserBooted

#Region "Constants"
    ''' <summary>
    ''' In both format constants {0} takes the library names with a trailing space and {1} takes "y"
    ''' or "ies". So one library reads "the A library" and three read "the A, B and C libraries".
    ''' </summary>
    Public Const NO_SEATS_LEFT_TEXT As String = "QUAVOVEX Create will now run in read only mode."
    Public Const LIBS_LEFT_TEXT As String = "You can continue to use QUAVOVEX Create with the {0}librar{1}."
    Public Const TITLE_TEXT As String = "You can no longer use the {0}librar{1}"
#End Region
#Region "Construction"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This is swapped for the error icon when no libraries were lost.
        pbWarning.Image = System.Drawing.SystemIcons.Warning.ToBitmap

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Properties"
    Private _IsSeriousError As Boolean
    Public Property IsSeriousError() As Boolean
        Get
            Return _IsSeriousError
        End Get
        Set(ByVal value As Boolean)
            _IsSeriousError = value
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Method to set the text on the form to include the number of seats left on the key
    ''' </summary>
    ''' <param name="colListOfLibsInLicence">list of libraries in the users licence</param>
    ''' <param name="colListOfLibsLost">list of libraries in the users licence which they've lost because of deactivation</param>
    ''' <remarks></remarks>
    Public Sub SetLibraryInfoTextToNumberSeats(ByVal colListOfLibsInLicence As List(Of String), ByVal colListOfLibsLost As List(Of String))
        'sort each alphabetically
        colListOfLibsInLicence.Sort()
        ' Both lists are sorted in place, so the caller sees them reordered.
        colListOfLibsLost.Sort()

        Dim introText As String
        ' With no licensed libraries left, the tool runs read-only.
        Select Case colListOfLibsInLicence.Count
            Case 0
                lblInstruction1.Text = NO_SEATS_LEFT_TEXT
            Case 1
                lblInstruction1.Text = String.Format(LIBS_LEFT_TEXT, colListOfLibsInLicence(0) & " ", "y")
            Case Else
                introText = String.Empty
                For count As Integer = 0 To colListOfLibsInLicence.Count - 1
                    introText &= colListOfLibsInLicence(count) & ", "
                Next
                ' For "A, B, C, " the final comma goes, " and" goes in before the last remaining
                ' comma, and that comma goes too, giving "A, B and C ".
                introText = introText.Remove(introText.LastIndexOf(","), 1)
                introText = introText.Insert(introText.LastIndexOf(","), " and")
                introText = introText.Remove(introText.LastIndexOf(","), 1)
                lblInstruction1.Text = String.Format(LIBS_LEFT_TEXT, introText, "ies")
        End Select

        'and now do the title
        Select Case colListOfLibsLost.Count
            Case 0
                'nothing lost - but then why call it in the first place?
                'assume we've failed to read the key for some reason and set the title to something
                'fairly neutral
                Me.Text = "QUAVOVEX Create"
                pbWarning.Image = System.Drawing.SystemIcons.Error.ToBitmap
                ' IsSeriousError must be set before this method is called.
                If IsSeriousError Then
                    lblTitle.Text = "Can’t connect to your licence."
                    lblInstruction1.Text = "To edit jobs and Office Masters in QUAVOVEX Create, sign in again."
                    LabelX2.Text = NO_SEATS_LEFT_TEXT
                    LabelX1.Text = ""
                Else
                    lblTitle.Text = "Can’t connect to your licence because it has timed out"
                    LabelX2.Text = NO_SEATS_LEFT_TEXT
                    lblInstruction1.Text = "If you have any unsaved changes, you will be prompted to save them."
                    LabelX1.Text = "To edit jobs and Office Masters in QUAVOVEX Create, sign in again."
                End If
            Case 1
                lblTitle.Text = String.Format(TITLE_TEXT, colListOfLibsLost(0) & " ", "y")
            Case Else
                Dim titleText As String = String.Empty
                For count As Integer = 0 To colListOfLibsLost.Count - 1
                    titleText &= colListOfLibsLost(count) & ", "
                Next
                titleText = titleText.Remove(titleText.LastIndexOf(","), 1)
                titleText = titleText.Insert(titleText.LastIndexOf(","), " and")
                titleText = titleText.Remove(titleText.LastIndexOf(","), 1)
                lblTitle.Text = String.Format(TITLE_TEXT, titleText, "ies")
                ' This turns "seat." into "seats." in the designer text, and it changes every full
                ' stop in the label.
                LabelX2.Text = LabelX2.Text.Replace(".", "s.")
        End Select

    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Setting this after SetLibraryInfoTextToNumberSeats overwrites the instruction text it built.
    ''' </summary>
    Public Property LibraryInfoText As String
        Get
            Return lblInstruction1.Text
        End Get
        Set(ByVal value As String)
            lblInstruction1.Text = value
        End Set
    End Property
#End Region

End Class
