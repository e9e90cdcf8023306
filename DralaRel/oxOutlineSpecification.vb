' Builds the outline specification part of a Word export from an XML page. The root object reads
' each top-level Ents element into a section, and each section recursively reads its nested Ents
' and Ent elements one level deeper. Each section also turns its EBdyU/Pr elements into keyword
' objects. Generate then walks the tree depth first: the root writes its heading, each section
' writes its title, then its keywords, then its subsections, and a page break closes the part.
Imports ElteNex
Imports FenviTo
Imports Welronor.Common.OpenXML.Helpers
Imports WordDoc = Welronor.Common.OpenXML.Helpers.WordExporter

''' <summary>Represents a top-level section in an Outline Specification. Child oxOutlineSpecificationSection objects can be assigned to the SubItems collection.</summary>
Public Class oxOutlineSpecification
    Inherits oxBase(Of oxOutlineSpecificationSection)

    ''' <summary>
    ''' Only a root element named QUAVOVEXPage is read; any other root yields a specification with
    ''' no sections.
    ''' </summary>
    Public Sub New(ByVal xml As XDocument)
        Me.Title = "Outline Specification"
        CreateSubItems(xml)
    End Sub

    Private Sub CreateSubItems(ByVal xml As XDocument)
        ' Only direct Ents children of the root are read; deeper sections are picked up by each
        ' section's own constructor.
        Dim query = From elm In xml.Elements("QUAVOVEXPage").Elements("Ents") Select elm

        For Each xElem In query
            Dim outlineSection As New oxOutlineSpecificationSection(xElem, 1)
            If outlineSection IsNot Nothing Then
                Me.SubItems.Add(outlineSection)
            End If
        Next
    End Sub

    Public Sub Generate(ByVal document As WordDoc)

        If Me.Title IsNot Nothing Then
            document.AddParagraph(New WordParagraph("Heading 1").AppendText(Me.Title))
        End If

        ' Sections are written in the order they were read from the XML.
        Me.SubItems.ForEach(Sub(s) s.Generate(document))

        document.AddPageBreak()
    End Sub

    ''' <summary>
    ''' Always true, so the specification counts as content even when it has no sections.
    ''' </summary>
    Public Overrides Function HasContent() As Boolean
        Return True
    End Function

End Class

''' <summary>Represents a section in an Outline Specification. It could be at any level. Child oxOutlineSpecificationSection objects can be assigned to the SubItems collection.</summary>
Public Class oxOutlineSpecificationSection
    Inherits oxBase(Of oxOutlineSpecificationSection)

    ''' <summary>
    ''' Keeps a description keyword at the front so it is written before the other properties of the
    ''' section.
    ''' </summary>
    Private _keywords As New List(Of oxKeyword)
    Private _level As Integer

    Public Sub New(ByVal xElem As XElement, ByVal level As Integer)
        _level = level

        ' Without a ttl attribute the title is built from PInf, e.g. ClsNum "4.2" and Ttl "Walls"
        ' give "4.2 Walls", and a ClsSuf of "A" makes it "4.2 Walls A".
        If xElem.@ttl Is Nothing Then
            Me.Title = xElem.Elements("PInf").Elements("ClsNum").Value & " " & xElem.Elements("PInf").Elements("Ttl").Value
            If xElem.Elements("PInf").Elements("ClsSuf").Any() Then
                Me.Title += " " & xElem.Elements("PInf").Elements("ClsSuf").Value
            End If
        Else
            Me.Title = xElem.@cde.ToString & " " & xElem.@ttl.ToString
        End If

        ' A missing ID element yields Nothing, which leaves Id unchanged.
        If xElem.Elements("ID").Value IsNot Nothing Then
            Me.Id = xElem.Elements("ID").Value
        End If

        Dim queryEStd = From elm In xElem.Elements("EBdyU").Elements("Pr") Select elm
        For Each xe In queryEStd
            ' Level 1 with the outline flag set makes a Description keyword use the Normal style
            ' and omit its bulleted name.
            Dim key As New oxKeyword(xe, 1, True)

            If key IsNot Nothing AndAlso key.ShouldInclude Then

                ' Each U_Des keyword is inserted at index 0, so if there are several, the last one
                ' read ends up first.
                If xe.@id.ToString.EndsWith("U_Des") Then
                    _keywords.Insert(0, key)
                ElseIf xe.@id.ToString.EndsWith("U_Tpe") Then
                    'Only key this clause if the type is an identifier. Otherwise other keyworks with clause types will be overridden.
                    If xe.Elements("isIdentifier").Value <> "" AndAlso CBool(xe.Elements("isIdentifier").Value) Then
                        _keywords.Add(key)
                    End If
                Else
                    _keywords.Add(key)
                End If
            End If
        Next

        ' Every Ents child is added before any Ent child, whatever their order in the XML.
        Dim query = From elm In xElem.Elements("Ents") Select elm

        For Each xe In query
            Me.SubItems.Add(New oxOutlineSpecificationSection(xe, level + 1))
        Next

        Dim query2 = From elm In xElem.Elements("Ent") Select elm

        For Each xe In query2
            Me.SubItems.Add(New oxOutlineSpecificationSection(xe, level + 1))
        Next
    End Sub

    Public Sub Generate(ByVal document As WordDoc)
        ' Levels 3 and 4 map to Heading 2 and Heading 3, while deeper levels get an empty style
        ' name. Levels 1 and 2 write a plain title only when they have keywords.
        If _level >= 3 Then
            If Me.Title IsNot Nothing Then
                Dim styleName As String = String.Empty
                Select Case _level
                    Case 3
                        styleName = "Heading 2"
                    Case 4
                        styleName = "Heading 3"
                End Select

                Dim paraHead As New WordParagraph(styleName)
                paraHead.AppendText(Me.Title)
                document.AddParagraph(paraHead)

            End If
        ElseIf _keywords.Any Then
            Dim para = New WordParagraph(Nothing)
            para.AppendText(Me.Title)
            document.AddParagraph(para)
        End If

        If _keywords IsNot Nothing AndAlso _keywords.Any Then
            For Each k As oxKeyword In _keywords
                k.Generate(document)
            Next
        End If

        For Each subSection As oxOutlineSpecificationSection In Me.SubItems
            subSection.Generate(document)
        Next
    End Sub

End Class
