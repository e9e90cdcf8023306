' Holds the active style sheet as an XML tree, checks it against an embedded schema, and turns its
' Style elements into MigraDocCore styles and fonts. The constructor loads the default styles from
' resources and registers itself as the shared instance. Later LoadStylesheet calls replace the
' tree only when the version rules allow, then fill in any missing root font settings. GetStyle
' resolves a Style by its migraName and layers on font settings from each enclosing element up to
' DocumentStyles, so nested styles inherit from their ancestors. Validation messages build up in
' Errors, and every validation path appends to it.
Imports System.Xml.Schema

Friend Class StylesManager

    ''' <summary>
    ''' Root element of the loaded stylesheet. Every lookup, save and export method reads or edits
    ''' this tree in place.
    ''' </summary>
    Private m_XElemStyles As XElement
    ''' <summary>
    ''' The most recently constructed instance. It stays Nothing until the constructor or Reset
    ''' runs.
    ''' </summary>
    Private Shared m_objSharedManager As StylesManager
    Private m_XfontColl As PdfSharp.Fonts.XPrivateFontCollection
    Public Shared ReadOnly Property SharedManager As StylesManager
        Get
            Return m_objSharedManager
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh manager, which reloads the default styles. The new instance becomes the
    ''' shared one because the constructor assigns itself there.
    ''' </summary>
    Friend Shared Sub Reset()
        m_objSharedManager = New StylesManager
    End Sub

    Friend Sub New() '--Construct shared manager, keep a reference
        ' Errors must exist before LoadStylesheet runs, because Validate writes its messages into
        ' it.
        Errors = New List(Of String)
        '---Load in default styles
        Dim xelemDefault As XElement = XElement.Parse(My.Resources.DefaultStyles)
        ' On this first load m_XElemStyles is still Nothing, so the version comparison is skipped.
        ' A schema-valid default is always accepted.
        If Not LoadStylesheet(xelemDefault) Then
            Throw New Exception("Critical Failure in styles initalisation")
        End If
        m_XfontColl = New PdfSharp.Fonts.XPrivateFontCollection()
        ' The shared reference is set only after loading succeeds, so a failed constructor leaves
        ' the previous shared manager in place.
        m_objSharedManager = Me
    End Sub

    Friend Function LoadStylesheet(ByVal xElem As XElement) As Boolean

        ' An invalid sheet is rejected and the current tree stays untouched. The reasons are in
        ' Errors.
        If Validate(xElem) Then
            If Not m_XElemStyles Is Nothing Then
                Dim dblCurrentVersion As Double, dblNewVersion As Double
                ' Version rules apply only when the current sheet has a Version attribute. If it
                ' has none, any valid sheet replaces it.
                If Not m_XElemStyles.@Version Is Nothing Then
                    dblCurrentVersion = m_XElemStyles.@Version
                    ' A versioned sheet is never replaced by an unversioned one. Returning True
                    ' reports success even though nothing changed.
                    If xElem.@Version Is Nothing Then Return True
                    dblNewVersion = xElem.@Version
                    ' The current sheet is kept only when its version is strictly higher. For
                    ' example, current 2.0 against new 1.5 keeps the current sheet, while current
                    ' 2.0 against new 2.0 takes the new one.
                    If dblCurrentVersion.CompareTo(dblNewVersion) > 0 Then Return True
                End If
            End If
            m_XElemStyles = xElem
            ' Runs after every accepted sheet so that each required font setting exists at least
            ' once.
            CheckRootFontSettings()
            Return True
        Else
            Return False
        End If

    End Function

    Friend ReadOnly Property RawStyles As XElement
        Get
            Return m_XElemStyles
        End Get
    End Property

    ''' <summary>
    ''' Hands back the live tree rather than a copy, and only when it still passes schema
    ''' validation. Otherwise it returns Nothing and the reasons are in Errors.
    ''' </summary>
    Friend Function SaveStylesheet() As XElement
        If Validate(m_XElemStyles) Then
            Return m_XElemStyles
        End If
        Return Nothing
    End Function

    Friend Function GetStyle(ByVal strMigraName As String) As clsStyle
        ' Returns Nothing when no Style has this migraName. If more than one matches, Single on
        ' the next line throws.
        If Not (From el In m_XElemStyles.Descendants("Style") Where CStr(el.Attribute("migraName")) = strMigraName Select el).Any Then Return Nothing
        Dim StyleElem As XElement = (From el In m_XElemStyles.Descendants("Style") Where CStr(el.Attribute("migraName")) = strMigraName Select el).Single
        ' A self-closing Style element with no content gives Nothing instead of a style.
        If Not StyleElem.IsEmpty Then
            Dim tmpStyle As clsStyle = New clsStyle(StyleElem.@UIName, _
                                                    StyleElem.@migraName, _
                                                    StyleElem.@basedon, _
                                                    StyleElem.<Font>.FirstOrDefault)
            'Now need to iterate up the tree
            Dim tmpElem As XElement = StyleElem.Parent
            ' Walks outward from the style's parent, passing each ancestor's first Font element,
            ' nearest ancestor first. It stops on reaching DocumentStyles, and that element's own
            ' Font is not passed.
            Do While Not tmpElem.Name.LocalName = "DocumentStyles"
                tmpStyle.InitialiseFontSettings(tmpElem.<Font>.FirstOrDefault, False, False)
                tmpElem = tmpElem.Parent
            Loop
            Return tmpStyle
        End If
        Return Nothing
    End Function

    Friend Sub SaveStyle(ByVal objStyle As clsStyle)
        'Replace a style in the stylesmanager contained styles with the one passed to it.
        If (From el In objStyle.GetStyleElementsToBeSaved).Any Then
            If (From el In m_XElemStyles.Descendants("Style") Where CStr(el.Attribute("migraName")) = objStyle.migraName Select el).Any Then
                Dim xelemstyle As XElement = (From el In m_XElemStyles.Descendants("Style") Where CStr(el.Attribute("migraName")) = objStyle.migraName Select el).Single
                For Each styleelem As clsStyleElement In objStyle.GetStyleElementsToBeSaved
                    Dim strname As String = styleelem.Name
                    ' Any existing setting with this name is removed first. A pending element
                    ' whose value is Nothing therefore deletes the setting instead of replacing
                    ' it.
                    xelemstyle.<Font>.Elements(strname).Remove()
                    If Not styleelem.GetValue(True) Is Nothing Then
                        Dim xelemnew As New XElement(strname, styleelem.GetValue(True))
                        xelemnew.SetAttributeValue("dataType", styleelem.dataType)
                        'Check to see whether dealing with a colour
                        If styleelem.dataType = "color" Then
                            ' Colours are stored as R, G and B attributes with empty text,
                            ' matching the Color entry in CheckRootFontSettings.
                            xelemnew.Value = ""
                            Dim tmpColor As Color = CType(styleelem.GetValue(True), Color)
                            xelemnew.SetAttributeValue("R", tmpColor.R)
                            xelemnew.SetAttributeValue("G", tmpColor.G)
                            xelemnew.SetAttributeValue("B", tmpColor.B)
                        End If
                        ' The new setting is appended to the first Font child of the style.
                        xelemstyle.<Font>.FirstOrDefault.Add(xelemnew)

                    End If
                Next
            End If
        End If
    End Sub

    Friend Function GetLoadedHiarachy() As XElement
        ' Round-trips through a string to get a detached deep copy, so removing hidden styles
        ' never touches the loaded stylesheet.
        Dim xeloutput As XElement = XElement.Parse(m_XElemStyles.ToString)
        'we need to remove all the non UIvisible styles here...
        Dim colRemoves As New List(Of XElement)
        ' Matches are collected before any removal, because removing nodes while the Descendants
        ' query is still enumerating would disturb it. A style with no UIVisible attribute stays
        ' visible.
        For Each elem In (From el In xeloutput.Descendants("Style") Where el.Attribute("UIVisible") IsNot Nothing AndAlso
                CBool(el.Attribute("UIVisible").Value) = False Select el)
            colRemoves.Add(elem)
        Next
        For i = 0 To colRemoves.Count - 1
            ' Removing a hidden Style also removes every Style nested inside it, even those marked
            ' visible.
            colRemoves(i).Remove()
        Next
        Return xeloutput
    End Function

    ''' <summary>
    ''' Defaults for each font setting that GetStyle callers and ApplyMigraStyles read by name.
    ''' </summary>
    Friend Sub CheckRootFontSettings()
        Dim xelem_Rootfont As XElement = <Font>
                                             <fontName dataType="string">Arial</fontName>
                                             <fontSize dataType="double">12</fontSize>
                                             <Bold dataType="boolean">false</Bold>
                                             <Italic dataType="boolean">false</Italic>
                                             <Underline dataType="boolean">false</Underline>
                                             <Color R="0" G="0" B="0" dataType="color"/>
                                             <SpaceBefore dataType="integer">1</SpaceBefore>
                                             <SpaceAfter dataType="integer">1</SpaceAfter>
                                             <PageBreakBefore dataType="boolean">false</PageBreakBefore>
                                             <Alignment dataType="string">Justify</Alignment>
                                             <LineSpaceingRule dataType="integer">0</LineSpaceingRule>
                                         </Font>
        For Each el As XElement In xelem_Rootfont.Descendants
            ' Checks every Font under the root's direct Style children. A setting present in any
            ' of them counts as present, and a missing one is added to the first such Font.
            If m_XElemStyles.<Style>.<Font>.Elements(el.Name).Count = 0 Then

                m_XElemStyles.<Style>.<Font>.FirstOrDefault.Add(el)
            End If
        Next

    End Sub

    Friend Sub ApplyMigraStyles(ByRef doc As MigraDocCore.DocumentObjectModel.Document)
        Dim migraStyle As MigraDocCore.DocumentObjectModel.Style
        Dim objStyle As clsStyle = Nothing
        ' Visits every Style at any depth in document order. Each one is resolved through
        ' GetStyle, so inherited ancestor font settings are applied.
        For Each styleElem As XElement In m_XElemStyles.Descendants("Style")
            objStyle = GetStyle(styleElem.@migraName)
            'Specific fudge
            If objStyle.migraName = "WD" Then 'Its meant to be that word default style
                migraStyle = doc.Styles("Normal")
            Else
                migraStyle = doc.Styles(styleElem.@migraName)
            End If
            If migraStyle Is Nothing Then
                ' Styles the document does not already have are created from the element's
                ' migraName and basedon attributes.
                migraStyle = doc.AddStyle(styleElem.@migraName, styleElem.@basedon)
            End If
            With migraStyle.Font
                .Name = objStyle.GetNamedSetting("fontName")
                .Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(objStyle.GetNamedSetting("fontSize"))
                .Bold = objStyle.GetNamedSetting("Bold")
                If objStyle.GetNamedSetting("Underline") = True Then
                    .Underline = MigraDocCore.DocumentObjectModel.Underline.Single
                Else
                    .Underline = MigraDocCore.DocumentObjectModel.Underline.None
                End If
                .Italic = objStyle.GetNamedSetting("Italic")
                Dim colr As Color = objStyle.GetNamedSetting("Color")
                .Color = New MigraDocCore.DocumentObjectModel.Color(Byte.Parse(colr.A), Byte.Parse(colr.R), Byte.Parse(colr.G), Byte.Parse(colr.B))
            End With
            With migraStyle.ParagraphFormat
                .PageBreakBefore = objStyle.GetNamedSetting("PageBreakBefore")
                .SpaceBefore = MigraDocCore.DocumentObjectModel.Unit.FromPoint(objStyle.GetNamedSetting("SpaceBefore"))
                .SpaceAfter = MigraDocCore.DocumentObjectModel.Unit.FromPoint(objStyle.GetNamedSetting("SpaceAfter"))
                Select Case objStyle.GetNamedSetting("Alignment")
                    Case "Justify" : .Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Justify
                    Case "Left" : .Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                    Case "Right" : .Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                    Case "Center" : .Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                    ' Alignment text other than the four listed values falls back to Left.
                    Case Else : .Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                End Select
            End With

            'Now some specific fudges...
            If migraStyle.Name = "Keyword-Value" Then
                ' Gives Keyword-Value paragraphs one tab stop 3.5 cm from the left.
                migraStyle.ParagraphFormat.AddTabStop(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(3.5))
            End If

            If migraStyle.Name = "TOC" Then
                'Need to add a few tab stops
                Dim dblTabRight As Double = 1.25
                Dim dblTabLeft As Double = -(1 + (dblTabRight * 2))
                Dim dblTotalTextWidth As Double = doc.DefaultPageSetup.PageWidth.Centimeter
                ' Sets the dotted right tab at the right edge of the text area, less the right
                ' indent. For example, a 21 cm page with 2.5 cm margins on each side gives 21 - 5
                ' - 1.25 = 14.75 cm.
                dblTotalTextWidth -= PageManager.SharedManager.MarginInCM_Left + PageManager.SharedManager.MarginInCM_Right + dblTabRight
                migraStyle.ParagraphFormat.RightIndent = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblTabRight)
                migraStyle.ParagraphFormat.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                migraStyle.ParagraphFormat.AddTabStop(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblTotalTextWidth), MigraDocCore.DocumentObjectModel.TabAlignment.Right, MigraDocCore.DocumentObjectModel.TabLeader.Dots)
            End If
        Next
        objStyle = Nothing
    End Sub

    ''' <summary>
    ''' Returns the migraNames of every Style nested at any depth under the named style, not only
    ''' its direct children. The list is empty when the name is unknown or the element has no
    ''' content.
    ''' </summary>
    Friend Function GetListOfChildren(ByVal strMigraName As String) As List(Of String)
        Dim tmpList As New List(Of String)
        'Need the beginning 'style'
        If Not (From el In m_XElemStyles.Descendants("Style") Where CStr(el.Attribute("migraName")) = strMigraName Select el).Any Then Return tmpList
        'Next need the corrent element...
        Dim StyleElem As XElement = (From el In m_XElemStyles.Descendants("Style") Where CStr(el.Attribute("migraName")) = strMigraName Select el).Single
        If Not StyleElem.IsEmpty Then
            For Each elem As XElement In StyleElem.Descendants("Style")
                tmpList.Add(elem.@migraName)
            Next
        End If
        Return tmpList
    End Function

    ''' <summary>
    ''' Scans only the top level of the fixed Windows Fonts folder for .ttf files and builds a new
    ''' collection from them.
    ''' </summary>
    Friend Function GeneratePrivateFonts() As PdfSharp.Fonts.XPrivateFontCollection
        Dim tmpFC As New PdfSharp.Fonts.XPrivateFontCollection
        Dim strfamilyname As String = Nothing
        Dim tmpCollection As System.Drawing.Text.PrivateFontCollection

        For Each afile As String In My.Computer.FileSystem.GetFiles("C:\Windows\Fonts", FileIO.SearchOption.SearchTopLevelOnly, "*.ttf")
            tmpCollection = New System.Drawing.Text.PrivateFontCollection
            tmpCollection.AddFontFile(afile)
            ' The System.Drawing collection is used only to read the family name. Files reporting
            ' zero or several families are skipped, and the rest are added from their raw bytes
            ' under that name.
            If tmpCollection.Families.Length = 1 Then
                strfamilyname = tmpCollection.Families(0).Name
                Dim fontData As Byte() = System.IO.File.ReadAllBytes(afile)
                tmpFC.AddFont(fontData, strfamilyname)
            End If
            ' Each temporary collection is disposed per file, so only the PdfSharp collection
            ' keeps the font data.
            tmpCollection.Dispose()
        Next
        Return tmpFC
    End Function

    ''' <summary>
    ''' Same scan as the function above, but it adds fonts to the caller's collection instead of
    ''' creating a new one.
    ''' </summary>
    Friend Sub GeneratePrivateFonts(ByRef tmpFC As PdfSharp.Fonts.XPrivateFontCollection)
        Dim strfamilyname As String = Nothing
        Dim tmpCollection As System.Drawing.Text.PrivateFontCollection

        For Each afile As String In My.Computer.FileSystem.GetFiles("C:\Windows\Fonts", FileIO.SearchOption.SearchTopLevelOnly, "*.ttf")
            tmpCollection = New System.Drawing.Text.PrivateFontCollection
            tmpCollection.AddFontFile(afile)
            If tmpCollection.Families.Length = 1 Then
                strfamilyname = tmpCollection.Families(0).Name
                Dim fontData As Byte() = System.IO.File.ReadAllBytes(afile)
                tmpFC.AddFont(fontData, strfamilyname)
            End If
            tmpCollection.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Builds one font per Style, in document order, using the same inherited settings and mappings
    ''' as ApplyMigraStyles. The fonts are not attached to any document.
    ''' </summary>
    Friend Function GetAllFonts() As List(Of MigraDocCore.DocumentObjectModel.Font)
        Dim tmpList As New List(Of MigraDocCore.DocumentObjectModel.Font)
        Dim migraFont As MigraDocCore.DocumentObjectModel.Font
        Dim objStyle As clsStyle
        For Each styleElem As XElement In m_XElemStyles.Descendants("Style")
            objStyle = GetStyle(styleElem.@migraName)
            migraFont = New MigraDocCore.DocumentObjectModel.Font
            With migraFont
                .Name = objStyle.GetNamedSetting("fontName")
                .Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(objStyle.GetNamedSetting("fontSize"))
                .Bold = objStyle.GetNamedSetting("Bold")
                If objStyle.GetNamedSetting("Underline") = True Then
                    .Underline = MigraDocCore.DocumentObjectModel.Underline.Single
                Else
                    .Underline = MigraDocCore.DocumentObjectModel.Underline.None
                End If
                .Italic = objStyle.GetNamedSetting("Italic")
                Dim colr As Color = objStyle.GetNamedSetting("Color")
                .Color = New MigraDocCore.DocumentObjectModel.Color(Byte.Parse(colr.A), Byte.Parse(colr.R), Byte.Parse(colr.G), Byte.Parse(colr.B))
            End With
            tmpList.Add(migraFont)
        Next
        Return tmpList
    End Function

#Region "Validation, Errors, Fatal Errors and Warnings"

    ''' <summary>
    ''' Messages build up across every validation call and are not cleared here. ValidateStyleXml
    ''' decides pass or fail by comparing the count before and after.
    ''' </summary>
    Friend Property Errors As List(Of String)

    Private Sub xmlSettingsValidationEventHandler(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs)
        ' Only Error severity is recorded, so schema warnings never cause validation to fail.
        If e.Severity = XmlSeverityType.Error Then
            Me.Errors.Add(e.Message)
        End If
    End Sub

    Friend Function Validate(ByVal objXmlToValidate As XElement) As Boolean

        If objXmlToValidate Is Nothing Then
            ' A missing tree counts as a validation failure and leaves a message, so
            ' SaveStylesheet on an unloaded manager returns Nothing.
            Errors.Add("Publish xml is null")
            Return False
        ElseIf ValidateStyleXml(objXmlToValidate.ToString, GetStyleSchema) = False Then
            Return False
        End If

        Return True
    End Function

    Friend Function ValidateStyleXml(ByVal strXML As String, ByVal objStyleSchema As System.Xml.XmlReader) As Boolean
        Dim intErrorCount As Integer = Errors.Count

        ' An empty string is treated as valid without loading the schema.
        If String.IsNullOrEmpty(strXML) Then
            Return True
        End If

        'Check schema is present
        If objStyleSchema Is Nothing Then
            Me.Errors.Add("QUAVOVEX Publish Schema could not be found")
            Return False
        End If

        Dim styleSchemaSet As XmlSchemaSet = New XmlSchemaSet
        Dim settingsdoc As New XDocument
        ' Parses the text again into a standalone document so it can be validated against the
        ' schema set.
        Dim rootElement As XElement = XElement.Parse(strXML)
        settingsdoc.Add(rootElement)
        ' The schema is registered for the empty target namespace, so it validates unqualified
        ' style elements.
        styleSchemaSet.Add("", objStyleSchema)

        Try
            ' With a handler supplied, schema violations go to xmlSettingsValidationEventHandler.
            ' Only exceptions thrown during validation reach the catch block below.
            settingsdoc.Validate(styleSchemaSet, AddressOf xmlSettingsValidationEventHandler)
        Catch ex As Exception
            Me.Errors.Add("The comment body XML is not valid Style XML")
            Return False
        End Try

        'Any errors picked up in the settings?
        If Errors.Count > intErrorCount Then
            Return False
        End If

        Return True

    End Function

    Friend Function GetStyleSchema() As System.Xml.XmlReader
        ' Parses the embedded schema resource again and returns a fresh reader on every call, so
        ' each validation starts from an unread reader.
        Return XElement.Parse(My.Resources.StylesSchema).CreateReader
    End Function

#End Region

End Class
