Namespace Global.JalriVik.UI.UserControls

    ''' <summary>
    ''' The bar above an editor page: the item's code, its title and an icon for its kind.
    ''' </summary>
    Public Class TopBarControl
        Inherits UserControl

        Public Enum IconTypes
            None
            WorkSection
            Redacted
            System
            Schedule
        End Enum

        Private ReadOnly m_lblIcon As New Label With {.Dock = DockStyle.Left, .AutoSize = True, .Padding = New Padding(4, 8, 4, 0)}
        Private ReadOnly m_lblCode As New Label With {.Dock = DockStyle.Left, .AutoSize = True, .Padding = New Padding(4, 8, 8, 0), .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
        ''' <summary>
        ''' AutoEllipsis cuts short a title that is too long for the width left after the two
        ''' left-docked labels.
        ''' </summary>
        Private ReadOnly m_lblTitle As New Label With {.Dock = DockStyle.Fill, .AutoEllipsis = True, .Padding = New Padding(0, 8, 0, 0)}
        ''' <summary>
        ''' Holds the chosen value itself, since the icon label only stores its display text;
        ''' TopBarIcon reads this field.
        ''' </summary>
        Private m_enmIcon As IconTypes = IconTypes.None

        Public Sub New()
            ' Docking lays out the last-added control first, so the icon takes the left edge, the
            ' code sits to its right and the title fills what remains.
            Controls.Add(m_lblTitle)
            Controls.Add(m_lblCode)
            Controls.Add(m_lblIcon)
        End Sub

        Public ReadOnly Property CodeText As String
            Get
                Return m_lblCode.Text
            End Get
        End Property

        Public ReadOnly Property TitleText As String
            Get
                Return m_lblTitle.Text
            End Get
        End Property

        Public ReadOnly Property TopBarIcon As IconTypes
            Get
                Return m_enmIcon
            End Get
        End Property

        Public Sub ChangeCodeText(ByVal strCode As String)
            m_lblCode.Text = strCode
        End Sub

        Public Sub ChangeTitleText(ByVal strTitle As String)
            m_lblTitle.Text = strTitle
        End Sub

        Public Sub ChangeTopBarIcon(ByVal enmIcon As IconTypes)
            m_enmIcon = enmIcon
            ' None clears the label, so the auto-sized icon label shrinks to its padding; any
            ' other value shows its name in brackets, so Schedule gives "[Schedule]".
            m_lblIcon.Text = If(enmIcon = IconTypes.None, String.Empty, "[" & enmIcon.ToString() & "]")
        End Sub

        ''' <summary>The code, the title and the icon at once (020's office-master editor).</summary>
        Public Sub SetTopBar(ByVal strCode As String, ByVal strTitle As String, ByVal enmIcon As IconTypes)
            ' Each part goes through its own Change method, so TopBarIcon and the icon label stay
            ' in step.
            ChangeCodeText(strCode)
            ChangeTitleText(strTitle)
            ChangeTopBarIcon(enmIcon)
        End Sub

    End Class

End Namespace
