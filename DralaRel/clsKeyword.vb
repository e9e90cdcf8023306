' Turns a nested keyword XML element into a tree of clsKeyword objects and then writes that tree
' into a MigraDoc section as bulleted "name: value" paragraphs. Create walks the element
' recursively, drops entries by their flags and records each node's nesting depth.
' GenerateMigraDoc and GenerateRTFMigraDoc then walk the tree depth-first, parent before children.
' Each picks bullet level and indent from the stored depth. A per-instance flag makes later
' paragraphs continue the list an earlier one began.
Imports MigraDocCore.DocumentObjectModel

''' <summary>
'''     Represents a 'Keyword' contained within the Content of a 'Clause'.
''' </summary>
Public Class clsKeyword

#Region "Member Variables"
    ''' <summary>
    ''' Text element of the keyword's name; Create always sets it, and both generators read its
    ''' Value, so it is never Nothing on a built instance.
    ''' </summary>
    Private m_xElemName As XElement = Nothing
    ''' <summary>
    ''' Stays Nothing when there is no PrV/Txt or that Txt is empty (self-closing), which both
    ''' generators treat as "no value".
    ''' </summary>
    Private m_xElemValue As XElement = Nothing

    ''' <summary>
    ''' Nesting depth from Create; it picks bullet level 1, 2 or 3, and any depth above 3 is
    ''' formatted like level 1.
    ''' </summary>
    Private m_intLevel As Integer = 1
    Private m_boolisHidden As Boolean = False
    Private m_lstChildren As List(Of clsKeyword) = New List(Of clsKeyword)()
    ''' <summary>
    ''' Once True it is never reset, so every later paragraph of this instance continues the
    ''' previous list.
    ''' </summary>
    Private m_bConList As Boolean

#End Region

    ''' <summary>
    ''' Builds the keyword tree from a Pr element. It returns Nothing for parked, excluded,
    ''' identifier or [[AppearsWith]] entries, but keeps an outline specification's identifier type
    ''' keyword. intLevel is 1 at the top and grows by one per nesting.
    ''' </summary>
    Friend Shared Function Create(xKeyword As XElement, Optional intLevel As Integer = 1, Optional fromOutlineSpec As Boolean = False) As clsKeyword

        ' The VB axis Value yields Nothing when the element is missing, so an absent flag counts
        ' as not "true".
        If xKeyword.Elements("isParked").Value = "true" Then Return Nothing
        If xKeyword.Elements("isExcluded").Value = "true" Then Return Nothing
        ' An identifier survives only at the level where fromOutlineSpec is True and its id ends
        ' with that suffix; the recursive call below passes the default False, so nested
        ' identifiers are always dropped.
        If xKeyword.Elements("isIdentifier").Value = "true" AndAlso Not (fromOutlineSpec AndAlso If(xKeyword.@id, "").EndsWith("U_Tpe")) Then Return Nothing

        Dim newKeyword As New clsKeyword
        newKeyword.m_intLevel = intLevel
        ' First throws if the element has no PrN/Txt, so a name text is a precondition of every
        ' keyword element.
        newKeyword.m_xElemName = xKeyword.Elements("PrN").Elements("Txt").First
        If newKeyword.m_xElemName.Value = "[[AppearsWith]]" Then Return Nothing
        If xKeyword.Element("PrV") IsNot Nothing Then
            Dim xTempElemValue = xKeyword.Elements("PrV").Elements("Txt").FirstOrDefault

            If xTempElemValue IsNot Nothing Then
                If xTempElemValue.IsEmpty Then
                Else
                    newKeyword.m_xElemValue = xTempElemValue
                End If
            End If
        End If

        ' Children are the Pr elements under every PrV element, not only the first; each is built
        ' one level deeper.
        Dim lstElem = xKeyword.Elements("PrV").Elements("Pr")

        For Each xElem As XElement In lstElem
            ' Filtered children come back as Nothing and are skipped, so a parent whose children
            ' are all parked or excluded ends up with an empty list.
            Dim tmpKeyword As clsKeyword = clsKeyword.Create(xElem, intLevel + 1)

            If tmpKeyword IsNot Nothing Then
                newKeyword.m_lstChildren.Add(tmpKeyword)
                tmpKeyword = Nothing
            End If

        Next
        Return newKeyword
    End Function

    ''' <summary>
    ''' Private so instances can only come from Create, which fills the name and level.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' False for a keyword with an empty value and no surviving children; note this ignores the
    ''' blank-insert option that GenerateMigraDoc honours.
    ''' </summary>
    Friend Function HasContentToOutput() As Boolean
        If m_lstChildren.Any OrElse m_xElemValue IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    '''     Adds the keyword to the provided section
    ''' </summary>
    Friend Sub GenerateMigraDoc(ByRef sect As Section, bContinueList As Boolean, bShowBlankInserts As Boolean, strBlankInsertsText As String, Optional bIsGenDes As Boolean = False)
        If bContinueList Then m_bConList = True

        ' Nothing is written for a keyword with no value and no children unless blank inserts are
        ' shown; such a keyword has no children, so the whole call is then a no-op.
        If Not m_xElemValue Is Nothing OrElse bShowBlankInserts OrElse m_lstChildren.Any Then
            Dim para As Paragraph = sect.AddParagraph()
            para.Format.Alignment = ParagraphAlignment.Left
            Dim formattext As FormattedText

            If bIsGenDes Then
                If m_xElemName.Value = "Description" Then
                    formattext = para.AddFormattedText
                    formattext.Style = "GDKWDes"
                Else
                    ' This 1 mm indent is overridden by the list helpers below, which set 13, 23
                    ' or 33 mm by level.
                    para.Format.LeftIndent = Unit.FromMillimeter(1)
                    formattext = para.AddFormattedText()
                    formattext.Style = "GDKeyword-Name"
                    QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(formattext, m_xElemName)
                    formattext.AddText(":")
                    para.AddSpace(1)

                    formattext = para.AddFormattedText()
                    formattext.Style = "GDKeyword-Value"

                End If

            Else
                para.Format.LeftIndent = Unit.FromMillimeter(1)
                formattext = para.AddFormattedText()
                formattext.Style = "Keyword-Name"
                QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(formattext, m_xElemName)
                formattext.AddText(":")
                para.AddSpace(1)

                formattext = para.AddFormattedText()
                formattext.Style = "Keyword-Value"

            End If

            ' A parent with children but no value prints only its name and colon; blank-insert
            ' text goes only on leaf keywords without a value.
            If Not m_xElemValue Is Nothing Then

                QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(formattext, m_xElemValue)
            ElseIf bShowBlankInserts AndAlso (Not m_lstChildren.Any) Then
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(formattext, strBlankInsertsText)
            End If

            ' A Description keyword in this mode gets neither name nor list formatting, so it
            ' appears as a plain paragraph in the GDKWDes style.
            If Not bIsGenDes OrElse Not m_xElemName.Value = "Description" Then
                Select Case m_intLevel
                    Case 1
                        AddToList(para)
                    Case 2
                        AddToList2(para)
                    Case 3
                        AddToList3(para)
                    Case Else
                        AddToList(para)
                End Select
            End If
        End If
        ' Children follow their parent's paragraph in document order and are told to continue the
        ' list; bIsGenDes is not passed, so they always use the Keyword-Name and Keyword-Value
        ' styles.
        If m_lstChildren.Any Then
            For Each child In m_lstChildren
                child.GenerateMigraDoc(sect, True, bShowBlankInserts, strBlankInsertsText)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Same flow as GenerateMigraDoc, but it leaves alignment unset and uses the RTF list helpers,
    ''' which omit the bullet NumberPosition.
    ''' </summary>
    Friend Sub GenerateRTFMigraDoc(ByRef sect As Section, bContinueList As Boolean, bShowBlankInserts As Boolean, strBlankInsertsText As String, Optional bIsGenDes As Boolean = False)
        If bContinueList Then m_bConList = True

        If Not m_xElemValue Is Nothing OrElse bShowBlankInserts OrElse m_lstChildren.Any Then
            Dim para As Paragraph = sect.AddParagraph()
            Dim formattext As FormattedText

            If bIsGenDes Then
                If m_xElemName.Value = "Description" Then
                    formattext = para.AddFormattedText
                    formattext.Style = "GDKWDes"
                Else
                    para.Format.LeftIndent = Unit.FromMillimeter(1)
                    formattext = para.AddFormattedText()
                    formattext.Style = "GDKeyword-Name"
                    QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(formattext, m_xElemName)
                    formattext.AddText(":")
                    para.AddSpace(1)

                    formattext = para.AddFormattedText()
                    formattext.Style = "GDKeyword-Value"

                End If

            Else
                para.Format.LeftIndent = Unit.FromMillimeter(1)
                formattext = para.AddFormattedText()
                formattext.Style = "Keyword-Name"
                QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(formattext, m_xElemName)
                formattext.AddText(":")
                para.AddSpace(1)

                formattext = para.AddFormattedText()
                formattext.Style = "Keyword-Value"

            End If

            If Not m_xElemValue Is Nothing Then

                QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(formattext, m_xElemValue)
            ElseIf bShowBlankInserts AndAlso (Not m_lstChildren.Any) Then
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(formattext, strBlankInsertsText)
            End If

            If Not bIsGenDes OrElse Not m_xElemName.Value = "Description" Then
                Select Case m_intLevel
                    Case 1
                        AddToListRTF(para)
                    Case 2
                        AddToList2RTF(para)
                    Case 3
                        AddToList3RTF(para)
                    Case Else
                        AddToListRTF(para)
                End Select
            End If
        End If
        If m_lstChildren.Any Then
            For Each child In m_lstChildren
                child.GenerateRTFMigraDoc(sect, True, bShowBlankInserts, strBlankInsertsText)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Worked numbers: level 1 places the bullet at 8 mm and the text at 13 mm, a 5 mm gap; levels
    ''' 2 and 3 keep that gap at 18/23 and 28/33 mm.
    ''' </summary>
    Private Sub AddToList(ByVal para As Paragraph)
        Dim listinfo As ListInfo = New ListInfo()
        listinfo.ContinuePreviousList = m_bConList
        listinfo.ListType = ListType.BulletList1
        listinfo.NumberPosition = Unit.FromMillimeter(8)
        para.Format.LeftIndent = Unit.FromMillimeter(13)
        para.Format.ListInfo = listinfo
        ' The flag belongs to this instance and starts False, so only a second generation of the
        ' same keyword, or a call asked to continue the list, continues the earlier list.
        m_bConList = True
    End Sub

    Private Sub AddToList2(ByVal para As Paragraph)
        Dim listinfo As ListInfo = New ListInfo()
        listinfo.ContinuePreviousList = m_bConList
        listinfo.ListType = ListType.BulletList2
        listinfo.NumberPosition = Unit.FromMillimeter(18)
        para.Format.LeftIndent = Unit.FromMillimeter(23)
        para.Format.ListInfo = listinfo
        m_bConList = True
    End Sub

    Private Sub AddToList3(ByVal para As Paragraph)
        Dim listinfo As ListInfo = New ListInfo()
        listinfo.ContinuePreviousList = m_bConList
        listinfo.ListType = ListType.BulletList3
        listinfo.NumberPosition = Unit.FromMillimeter(28)
        para.Format.LeftIndent = Unit.FromMillimeter(33)
        para.Format.ListInfo = listinfo
        m_bConList = True
    End Sub

    ''' <summary>
    ''' No LeftIndent is set here, so a level-1 RTF paragraph keeps the 1 mm indent from the
    ''' generator, unlike levels 2 and 3 at 23 and 33 mm.
    ''' </summary>
    Private Sub AddToListRTF(ByVal para As Paragraph)
        Dim listinfo As ListInfo = New ListInfo()
        listinfo.ContinuePreviousList = m_bConList
        listinfo.ListType = ListType.BulletList1
        para.Format.ListInfo = listinfo
        m_bConList = True
    End Sub

    Private Sub AddToList2RTF(ByVal para As Paragraph)
        Dim listinfo As ListInfo = New ListInfo()
        listinfo.ContinuePreviousList = m_bConList
        listinfo.ListType = ListType.BulletList2

        para.Format.LeftIndent = Unit.FromMillimeter(23)
        para.Format.ListInfo = listinfo
        m_bConList = True
    End Sub

    Private Sub AddToList3RTF(ByVal para As Paragraph)
        Dim listinfo As ListInfo = New ListInfo()
        listinfo.ContinuePreviousList = m_bConList
        listinfo.ListType = ListType.BulletList3
        para.Format.LeftIndent = Unit.FromMillimeter(33)
        para.Format.ListInfo = listinfo
        m_bConList = True
    End Sub

End Class
