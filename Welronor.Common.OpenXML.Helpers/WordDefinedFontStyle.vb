' Describes one Word style through settable properties and turns it into OpenXML Style elements on
' demand. Font settings are forwarded to an inner WordFontStyle, whose run properties are appended
' to every generated style, while paragraph-level settings are kept here. CreateOpenXMLStyle picks
' one or two styles by StyleType and calls CreateStyle for each. CreateStyle emits only the
' elements whose properties are set, using GetSpacing and GetIndentation to build the compound
' ones. Raw elements registered with AppendOpenXMLObject are cloned into each style that is built.
Imports System.Drawing
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing


Public Class WordDefinedFontStyle
    ''' <summary>
    ''' Linked produces a paragraph style and a companion character style that refer to each other;
    ''' the other two values each produce a single style of that kind.
    ''' </summary>
    Public Enum StyleType
        [Character]
        Paragraph
        Linked
    End Enum

    ''' <summary>
    ''' Holds every font setting exposed by the delegate properties below; only its run properties
    ''' reach the output.
    ''' </summary>
    Private _wordFontStyle As New WordFontStyle()
    ''' <summary>
    ''' Raw elements added by callers, kept unattached and cloned on each CreateStyle call.
    ''' </summary>
    Private _additionalElements As New List(Of DocumentFormat.OpenXml.OpenXmlElement)

#Region " Font Style delegates"
    ''' <summary>
    ''' Each property in this region reads and writes the matching member of _wordFontStyle, so this
    ''' class keeps no font state of its own.
    ''' </summary>
    Public Property Italic As Boolean?
        Get
            Return _wordFontStyle.Italic
        End Get
        Set(value As Boolean?)
            _wordFontStyle.Italic = value
        End Set
    End Property

    Public Property Bold As Boolean?
        Get
            Return _wordFontStyle.Bold
        End Get
        Set(value As Boolean?)
            _wordFontStyle.Bold = value
        End Set
    End Property

    Public Property Underline As Boolean?
        Get
            Return _wordFontStyle.Underline
        End Get
        Set(value As Boolean?)
            _wordFontStyle.Underline = value
        End Set
    End Property

    Public Property Spacing As Integer?
        Get
            Return _wordFontStyle.Spacing
        End Get
        Set(value As Integer?)
            _wordFontStyle.Spacing = value
        End Set
    End Property

    Public Property FontSize As Short?
        Get
            Return _wordFontStyle.FontSize
        End Get
        Set(value As Short?)
            _wordFontStyle.FontSize = value
        End Set
    End Property

    Public Property Font As String
        Get
            Return _wordFontStyle.Font
        End Get
        Set(value As String)
            _wordFontStyle.Font = value
        End Set
    End Property

    Public Property Color As Wordprocessing.Color
        Get
            Return _wordFontStyle.Color
        End Get
        Set(value As Wordprocessing.Color)
            _wordFontStyle.Color = value
        End Set
    End Property

    Public Property Kern As Integer?
        Get
            Return _wordFontStyle.Kern
        End Get
        Set(value As Integer?)
            _wordFontStyle.Kern = value
        End Set
    End Property

    Public Property Strikeout As Boolean?
        Get
            Return _wordFontStyle.Strikeout
        End Get
        Set(value As Boolean?)
            _wordFontStyle.Strikeout = value
        End Set
    End Property

    Public Property DoubleStrikeout As Boolean?
        Get
            Return _wordFontStyle.DoubleStrikeout
        End Get
        Set(value As Boolean?)
            _wordFontStyle.DoubleStrikeout = value
        End Set
    End Property
#End Region

    Public Sub New(id As String,
                       type As StyleType,
                       Optional name As String = Nothing)
        Me.ID = id
        ' VB string equality treats Nothing and an empty string as equal, so both a missing name
        ' and an empty name fall back to the id.
        Me.Name = If(name = Nothing, id, name)
        Me.Type = type

    End Sub

    Public Property ID As String

    Public Property Name As String

    Public Property Type As StyleType

    Public Property BasedOn As String = Nothing

    Public Property UIPriority As Integer? = Nothing

    Public Property QuickStyle As Boolean = False

    Public Property NextParagraphStyle As String = Nothing

    Public Property SpacingBefore As Integer? = Nothing

    Public Property SpacingAfter As Integer? = Nothing

    ''' <summary>
    ''' Only emitted when SpacingBefore or SpacingAfter is also set, because GetSpacing is called
    ''' only in that case.
    ''' </summary>
    Public Property Line As Integer? = Nothing

    Public Property UnhideWhenUsed As Boolean = False

    Public Property Indentation As Integer? = Nothing

    Public Property ContextualSpacing As Boolean = False

    Public Property IsDefaultStyle As Boolean = False

    Public Property CustomStyle As Boolean = False

    Public Property KeepNext As Boolean = False

    Public Property KeepLines As Boolean = False

    Public Property OutlineLevel As Integer? = Nothing

    Public Property IndentationLeft As Integer? = Nothing

    Public Property IndentationHanging As Integer? = Nothing

    ''' <summary>
    ''' Numbering instance id for paragraphs using this style; a value of 1 matches the instance
    ''' that WordBulletList.CreateOpenXMLBulletList creates.
    ''' </summary>
    Public Property NumberingReference As Integer? = Nothing

    Public Property PageBreakBefore As Boolean = False

    Public Sub AppendOpenXMLObject(element As DocumentFormat.OpenXml.OpenXmlElement)
        Me._additionalElements.Add(element)
    End Sub

    ''' <summary>
    ''' Returns a container whose CharacterStyle, ParagraphStyle or both are filled according to
    ''' Type; a slot that is not used stays unset.
    ''' </summary>
    Public Function CreateOpenXMLStyle() As StyleContainer
        Dim ds As New StyleContainer()

        If Me.Type = StyleType.[Character] Then
            ds.CharacterStyle = CreateStyle(StyleValues.Character, Me.ID, Me.Name)
        ElseIf Me.Type = StyleType.Paragraph Then
            ds.ParagraphStyle = CreateStyle(StyleValues.Paragraph, Me.ID, Me.Name)
        ElseIf Me.Type = StyleType.Linked Then
            ' For ID "Heading1" and Name "Heading 1", this yields paragraph style Heading1 linked
            ' to "Heading1 char". It also yields character style "Heading1 char", named "Heading 1
            ' char" and linked back to Heading1. Both styles share every other setting, including
            ' paragraph properties.
            ds.ParagraphStyle = CreateStyle(StyleValues.Paragraph, Me.ID, Me.Name, ID & " char")
            ds.CharacterStyle = CreateStyle(StyleValues.Character, Me.ID & " char", Me.Name & " char", Me.ID)
        End If

        Return ds
    End Function

    ''' <summary>
    ''' Builds one Style with the given id, name and type, then appends each optional child in a
    ''' fixed order only when its property is set, with run properties last. Paragraph-level
    ''' settings go into StyleParagraphProperties, which is created even for character styles and
    ''' may stay empty.
    ''' </summary>
    Public Function CreateStyle(type As StyleValues,
                                styleID As String,
                                styleName As String,
                                Optional linkedTo As String = Nothing) As DocumentFormat.OpenXml.Wordprocessing.Style

        Dim style As DocumentFormat.OpenXml.Wordprocessing.Style = New DocumentFormat.OpenXml.Wordprocessing.Style()
        style.StyleParagraphProperties = New DocumentFormat.OpenXml.Wordprocessing.StyleParagraphProperties()

        style.StyleId = styleID
        style.StyleName = New StyleName() With {.Val = styleName}
        style.Type = type
        style.[Default] = Me.IsDefaultStyle

        style.CustomStyle = Me.CustomStyle

        If BasedOn IsNot Nothing Then
            style.BasedOn = New BasedOn() With {.Val = BasedOn}
        End If

        ' UIPriority is written as one less than the stored value, so 10 becomes 9.
        If UIPriority IsNot Nothing Then
            style.Append(
                New OpenXmlElement() {
                    New UIPriority() With {.Val = UIPriority - 1}
                }
            )
        End If

        If QuickStyle Then
            style.Append(
                New OpenXmlElement() {
                    New PrimaryStyle()
                }
            )
        End If

        If NextParagraphStyle IsNot Nothing Then
            style.Append(
                New OpenXmlElement() {
                    New NextParagraphStyle() With {.Val = NextParagraphStyle}
                }
            )
        End If

        If (Me.SpacingAfter IsNot Nothing) OrElse (Me.SpacingBefore IsNot Nothing) Then
            style.StyleParagraphProperties.Append(
                New OpenXmlElement() {
                    Me.GetSpacing()
                }
            )
        End If

        If UnhideWhenUsed Then
            style.Append(
                New OpenXmlElement() {
                    New UnhideWhenUsed()
                }
            )
        End If

        If ContextualSpacing Then
            style.StyleParagraphProperties.Append(
                New OpenXmlElement() {
                    New ContextualSpacing()
                }
            )
        End If

        ' Set only by CreateOpenXMLStyle for the two halves of a Linked style.
        If linkedTo IsNot Nothing Then
            style.Append(
                New OpenXmlElement() {
                    New LinkedStyle() With {.Val = linkedTo}
                }
            )
        End If

        If KeepNext Then
            style.StyleParagraphProperties.Append(
                New OpenXmlElement() {
                    New KeepNext()
                }
            )
        End If

        If KeepLines Then
            style.StyleParagraphProperties.Append(
                New OpenXmlElement() {
                    New KeepLines()
                }
            )
        End If

        If OutlineLevel IsNot Nothing Then
            style.StyleParagraphProperties.Append(
                New OpenXmlElement() {
                    New OutlineLevel() With {.Val = OutlineLevel}
                }
            )
        End If

        If (Me.IndentationLeft IsNot Nothing) OrElse (Me.Indentation IsNot Nothing) OrElse (Me.IndentationHanging IsNot Nothing) Then
            style.StyleParagraphProperties.Append(
                New OpenXmlElement() {
                    Me.GetIndentation()
                }
            )
        End If

        If NumberingReference IsNot Nothing Then
            style.StyleParagraphProperties.Append(
                        New OpenXmlElement() {
                            New Wordprocessing.NumberingProperties(
                            New OpenXmlElement() {
                                New Wordprocessing.NumberingId() With {.Val = NumberingReference}
                            }
                        )
                    }
                )
        End If

        If PageBreakBefore Then
            style.StyleParagraphProperties.Append(
                New OpenXmlElement() {
                    New PageBreakBefore()
                }
            )
        End If

        ' Cloning leaves the stored elements without a parent, so the same list can be added to
        ' both halves of a Linked style and to later calls. Appending an element that already has
        ' a parent would fail in the SDK.
        Me._additionalElements.ForEach(Sub(el) style.Append(el.Clone()))

        ' Run properties are built fresh from the delegated font settings on each call and
        ' appended after every other child.
        Dim rp As RunProperties = _wordFontStyle.GetRunProperties()

        style.Append(
            New OpenXmlElement() {
                rp
            }
        )

        Return style

    End Function

    ''' <summary>
    ''' Maps Indentation to Start, IndentationLeft to Left and IndentationHanging to Hanging,
    ''' leaving unset ones absent; it is called only when at least one of them is set.
    ''' </summary>
    Private Function GetIndentation() As DocumentFormat.OpenXml.Wordprocessing.Indentation
        Dim ind As New Indentation()

        If Me.Indentation IsNot Nothing Then
            ind.Start = Me.Indentation
        End If

        If Me.IndentationLeft IsNot Nothing Then
            ind.Left = Me.IndentationLeft
        End If

        If Me.IndentationHanging IsNot Nothing Then
            ind.Hanging = Me.IndentationHanging
        End If

        Return ind
    End Function

    Private Function GetSpacing() As DocumentFormat.OpenXml.Wordprocessing.SpacingBetweenLines
        ' The line rule is always Auto, Before and After are written as strings, and Line is added
        ' only if set. So with SpacingBefore 120 alone, the element carries before 120 and the
        ' auto rule.
        Dim spc As New SpacingBetweenLines() With {.LineRule = LineSpacingRuleValues.Auto}

        If Me.SpacingBefore IsNot Nothing Then
            spc.Before = Me.SpacingBefore.ToString()
        End If

        If Me.SpacingAfter IsNot Nothing Then
            spc.After = Me.SpacingAfter.ToString()
        End If

        If Me.Line IsNot Nothing Then
            spc.Line = Me.Line
        End If

        Return spc
    End Function

End Class
