Imports ElteNex
Imports FenviTo
Imports Welronor.Common.OpenXML.Helpers
Imports WordDoc = Welronor.Common.OpenXML.Helpers.WordExporter

''' <summary>Represents a single key/value pair or other attribute. Child oxKeyword objects can be assigned to the SubItems collection.</summary>
Public Class oxKeyword
    Inherits oxBase(Of oxKeyword)

    Private _intLevel As Integer
    Private _fromOutlineSpec As Boolean = False
    ''' <param name="fromOutlineSpec">Required for determining logic and styling of description.</param>
    Public Sub New(ByVal xKeyword As XElement, Optional ByVal intLevel As Integer = 1, Optional fromOutlineSpec As Boolean = False)
        CheckXmlIsValid(xKeyword)
        ' Each nesting step adds one level, so a property nested more than three deep throws here.
        If intLevel < 1 Or intLevel > 3 Then Throw New ArgumentException("intLevel")

        'Ignore any parked or excluded keywords.
        If (xKeyword.Elements("isParked").Value = "true" OrElse
            xKeyword.Elements("isExcluded").Value = "true" OrElse
            (xKeyword.Elements("isIdentifier").Value = "true" AndAlso Not (fromOutlineSpec AndAlso If(xKeyword.@id, "").EndsWith("U_Tpe")))) Then
            ' Only the exact lowercase text "true" excludes an item; an outline specification keeps
            ' an identifier type keyword for its section to list. Fields stay unset, so callers
            ' must check ShouldInclude before generating.
            Me.ShouldInclude = False
            Exit Sub
        End If

        _intLevel = intLevel
        _fromOutlineSpec = fromOutlineSpec

        'Tidy possible variations and actual text value in xml.text element.
        Me._xElem = xKeyword.Elements("PrN").Elements("Txt").First

        'Do not generate anything for special revision.
        If _xElem.Value = "[[AppearsWith]]" Then
            Me.ShouldInclude = False
            Exit Sub
        End If

        'We want to pass on the value element if it exists as it could have revisions.
        If xKeyword.Element("PrV") IsNot Nothing Then
            Dim xeVal = xKeyword.Elements("PrV").Elements("Txt").FirstOrDefault()
            ' An empty Txt counts as no value, so the blank-insert placeholder can apply.
            If xeVal IsNot Nothing AndAlso Not xeVal.IsEmpty Then _xElemValue = xeVal
        End If

        CreateSubItems(xKeyword, intLevel)
    End Sub

    Private Sub CreateSubItems(ByVal xKeyword As XElement, ByVal intLevel As Integer)
        'Add keywords encompassed in xKeyword to the SubItems collection. 
        For Each xe As XElement In From element In xKeyword.Elements("PrV").Elements("Pr") Select element
            ' Children use the default fromOutlineSpec of False, so a child named "Description" is
            ' still bulleted with its name.
            Dim keyword As New oxKeyword(xe, intLevel + 1)
            If keyword IsNot Nothing AndAlso keyword.ShouldInclude Then Me.SubItems.Add(keyword)
        Next
    End Sub

    Public Overloads Sub Generate(ByVal document As WordDoc)
        CheckDocumentIsValid(document)

        Dim showBlankInserts As Boolean = ContentManager.SharedManager.ShowBlankInsertsMigra

        ' The paragraph is skipped when there is no value, no children and placeholders are off;
        ' children are still generated.
        If _xElemValue IsNot Nothing OrElse showBlankInserts OrElse Me.SubItems.Any Then

            Dim styleName As String = If((_fromOutlineSpec = True AndAlso _xElem.Value = "Description"), "Normal", "List Paragraph")

            Dim paraKey = New WordParagraph(styleName)
            GenerateKeywordName(document, paraKey)
            GenerateKeywordValue(document, paraKey, showBlankInserts)
            document.AddParagraph(paraKey)
        End If

        'Process child keywords
        GenerateSubItems(document)
    End Sub

    Private Sub GenerateKeywordName(ByRef document As WordDoc, ByRef para As WordParagraph)
        If _fromOutlineSpec = False OrElse (_fromOutlineSpec = True AndAlso _xElem.Value <> "Description") Then
            ' Bullet levels are zero-based: level 1 gives 0 and level 3 gives 2.
            para.MakeBulleted(_intLevel - 1)
            QUAVOVEXOpenXmlHelper.AddXElemToParagraph(document, para, _xElem, "QUAVOVEX Clause Item Title")
            para.AppendText(":")
            para.AddSpace()
        End If
    End Sub

    Private Sub GenerateKeywordValue(ByRef document As WordDoc, ByRef para As WordParagraph, ByVal showBlankInserts As Boolean)
        'NB: We may have a revision in the Xml Value element.

        If _xElemValue IsNot Nothing Then
            QUAVOVEXOpenXmlHelper.AddXElemToParagraph(document, para, _xElemValue, Nothing)
        ElseIf showBlankInserts AndAlso Not Me.SubItems.Any Then
            ' The placeholder is only for leaf keywords; a keyword with children shows just "name:
            ' ".
            para.AppendText(ContentManager.SharedManager.BlankInsertsDisplayText)
        End If
    End Sub

    Private Sub GenerateSubItems(ByVal document As WordDoc)
        For Each k As oxKeyword In Me.SubItems
            k.Generate(document)
        Next
    End Sub

    ''' <summary>Checks if this element has any text content to display.</summary>
    Public Overrides Function HasContent() As Boolean
        ' The blank-insert setting is ignored here, so a childless keyword without a value reports
        ' no content.
        Return Me.SubItems.Any OrElse _xElemValue IsNot Nothing
    End Function
End Class
