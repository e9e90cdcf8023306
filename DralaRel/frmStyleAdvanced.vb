''' <summary>
''' Edits the text styles held by the shared StylesManager. The constructor fills the font, size and
''' style lists, and selecting the first style loads it. LoadStyle saves the style being edited,
''' fetches the new one, copies its settings into the controls and sets the preview text. Each
''' control's change handler updates the preview and writes the value back into the current style
''' only while m_bIsStyleLoaded is True, so filling the controls during a load does not echo values
''' back. Closing saves the current style, and reset drops it unsaved before reloading.
''' </summary>
Public Class frmStyleAdvanced
    ''' <summary>
    ''' Holds one Style element's migraName and UIName attributes; MigraName is the key handed to
    ''' LoadStyle.
    ''' </summary>
    Private Class styleCombo
        Public Property MigraName As String
        Public Property UIName As String


        Public Sub New(objElem As XElement)
            ' The XML attribute axis yields Nothing when the attribute is absent.
            _MigraName = objElem.@migraName
            _UIName = objElem.@UIName
        End Sub
    End Class


    Private m_styleMan As StylesManager

    Private m_currentStyle As clsStyle
    ''' <summary>
    ''' False while LoadStyle pushes values into the controls, so the change handlers then touch
    ''' only the preview.
    ''' </summary>
    Private m_bIsStyleLoaded As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        comboFonts.Items.Clear()
        For Each strFontName As String In FontChecker.ListOfValidFonts
            comboFonts.Items.Add(strFontName)
        Next

        LazySetupSizes()

        m_styleMan = StylesManager.SharedManager

        For Each objElem As XElement In m_styleMan.RawStyles.Descendants(XName.Get("Style"))
            ' A style with no UIVisible attribute is listed; one with it is listed only when CBool
            ' converts it to True.
            If objElem.@UIVisible Is Nothing OrElse CBool(objElem.@UIVisible) Then
                comboStyle.Items.Add(New styleCombo(objElem))
            End If

        Next
        ' This raises SelectedIndexChanged, which loads the first style, so at least one visible
        ' style must exist.
        comboStyle.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Items are Integers, so LoadStyle's CInt value can match one by equality.
    ''' </summary>
    Private Sub LazySetupSizes()
        'lazy code!
        With comboSize.Items
            .Clear()
            .Add(6)
            .Add(7)
            .Add(8)
            .Add(9)
            .Add(10)
            .Add(11)
            .Add(12)
            .Add(14)
            .Add(16)
            .Add(18)
            .Add(20)
            .Add(22)
            .Add(24)
            .Add(26)
            .Add(28)
            .Add(32)
            .Add(36)
            .Add(48)
            .Add(72)
        End With
    End Sub

    Private Sub LoadStyle(strMigName As Object)

        ' Saves the outgoing style before switching so its edits are kept.
        If Not m_currentStyle Is Nothing Then
            m_styleMan.SaveStyle(m_currentStyle)
        End If

        m_currentStyle = m_styleMan.GetStyle(CStr(strMigName))

        ' Cleared before the assignments below, since each one fires a handler that would
        ' otherwise write the same value back.
        Me.m_bIsStyleLoaded = False

        With m_currentStyle

            ' IndexOf returns -1 for a font outside the valid list, which leaves no font selected.
            comboFonts.SelectedIndex = comboFonts.Items.IndexOf(.GetNamedSetting("fontName"))
            comboSize.SelectedItem = CInt(.GetNamedSetting("fontSize"))

            cbItalic.Checked = CBool(.GetNamedSetting("Italic"))
            cbUnderline.Checked = CBool(.GetNamedSetting("Underline"))
            cbBold.Checked = CBool(.GetNamedSetting("Bold"))

            ' The indexes assume comboAlign lists Left, Center, Right in that order; any other
            ' value falls back to Left.
            Select Case .GetNamedSetting("Alignment")
                Case "Left"
                    comboAlign.SelectedIndex = 0
                Case "Right"
                    comboAlign.SelectedIndex = 2
                Case "Center"
                    comboAlign.SelectedIndex = 1
                Case Else
                    comboAlign.SelectedIndex = 0
            End Select

            colourPicker.SelectedColor = .GetNamedSetting("Color")

            ' Removes every hyphen, then leading spaces: "-- Heading 1" becomes " Heading 1", then
            ' "Heading 1".
            txtPreview.Text = .UIName.Replace("-", "").TrimStart()

            m_bIsStyleLoaded = True
        End With

    End Sub


    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click


        If Not m_currentStyle Is Nothing Then
            m_styleMan.SaveStyle(m_currentStyle)
        End If

        Me.Close()
    End Sub

    Private Sub comboStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboStyle.SelectedIndexChanged
        LoadStyle(comboStyle.SelectedItem.MigraName)

    End Sub

    Private Sub btnResetStyle_Click(sender As Object, e As EventArgs) Handles btnResetStyle.Click
        ' Without a current style, LoadStyle skips the save and fetches the style from the manager
        ' again.
        m_currentStyle = Nothing

        LoadStyle(comboStyle.SelectedItem.MigraName)

    End Sub


    Private Sub comboFonts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFonts.SelectedIndexChanged
        ' Only the family changes; size and style carry over from the preview's font.
        txtPreview.Font = New Font((comboFonts.SelectedItem.ToString), txtPreview.Font.Size, txtPreview.Font.Style)

        If m_bIsStyleLoaded Then
            m_currentStyle.SetNamedSetting("fontName", comboFonts.SelectedItem.ToString)
        End If
    End Sub


    Private Sub comboAlign_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboAlign.SelectedIndexChanged
        If m_bIsStyleLoaded Then
            m_currentStyle.SetNamedSetting("Alignment", comboAlign.SelectedItem.ToString)
        End If

    End Sub

    Private Sub comboSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboSize.SelectedIndexChanged
        ' The Integer item goes through a string to a Single: 14 becomes "14", then 14.0.
        txtPreview.Font = New Font(txtPreview.Font.Name, Single.Parse(CStr(comboSize.SelectedItem)), txtPreview.Font.Style)

        If m_bIsStyleLoaded Then
            m_currentStyle.SetNamedSetting("fontSize", comboSize.SelectedItem)
        End If
    End Sub

    Private Sub cbBold_CheckedChanged(sender As Object, e As EventArgs) Handles cbBold.CheckedChanged
        Dim fs As FontStyle = txtPreview.Font.Style

        If cbBold.Checked Then
            ' Or adds Bold only when absent, and Xor below runs only when Bold is present, so it
            ' always clears the bit rather than setting it.
            If Not txtPreview.Font.Bold Then
                fs = fs Or FontStyle.Bold
            End If
        Else
            If txtPreview.Font.Bold Then
                fs = fs Xor FontStyle.Bold
            End If
        End If

        ' This Font constructor keeps the family and size and applies the new style flags.
        txtPreview.Font = New Font(txtPreview.Font, fs)

        If m_bIsStyleLoaded Then
            m_currentStyle.SetNamedSetting("Bold", cbBold.Checked)
        End If
    End Sub

    Private Sub cbItalic_CheckedChanged(sender As Object, e As EventArgs) Handles cbItalic.CheckedChanged
        Dim fs As FontStyle = txtPreview.Font.Style

        If cbItalic.Checked Then
            If Not txtPreview.Font.Italic Then
                fs = fs Or FontStyle.Italic
            End If
        Else
            If txtPreview.Font.Italic Then
                fs = fs Xor FontStyle.Italic
            End If
        End If

        txtPreview.Font = New Font(txtPreview.Font, fs)

        If m_bIsStyleLoaded Then
            m_currentStyle.SetNamedSetting("Italic", cbItalic.Checked)
        End If
    End Sub

    Private Sub cbUnderline_CheckedChanged(sender As Object, e As EventArgs) Handles cbUnderline.CheckedChanged
        Dim fs As FontStyle = txtPreview.Font.Style

        If cbUnderline.Checked Then
            If Not txtPreview.Font.Underline Then
                fs = fs Or FontStyle.Underline
            End If
        Else
            If txtPreview.Font.Underline Then
                fs = fs Xor FontStyle.Underline
            End If
        End If

        txtPreview.Font = New Font(txtPreview.Font, fs)

        If m_bIsStyleLoaded Then
            m_currentStyle.SetNamedSetting("Underline", cbUnderline.Checked)
        End If
    End Sub

    Private Sub colourPicker_SelectedColorChanged(sender As Object, e As EventArgs) Handles colourPicker.SelectedColorChanged
        txtPreview.ForeColor = colourPicker.SelectedColor

        If m_bIsStyleLoaded Then
            ' The Color itself is stored, matching the type LoadStyle assigns back to
            ' SelectedColor.
            m_currentStyle.SetNamedSetting("Color", colourPicker.SelectedColor)
        End If
    End Sub
End Class
