' Builds the financial summary section of a MigraDoc document from an ordered list of cost items,
' and keeps that list plus its display options in a shared manager instance. GenerateDoc measures
' the printable width, writes a bookmarked title, then puts each item into a two-column table
' through clsFSItem.GenerateRow, and ends with optional notes and a signature block.
' CreateTOCEntry links to the same bookmark id, so both calls must use the same instance after its
' latest Init. clsFSItem converts items to and from XML elements and treats a cost equal to Math.E
' as "no cost", which leaves the amount cell blank.
Imports System.Math
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables

Class FinancialSummaryManager

    Friend Property IncludeFinancialSummary As Boolean

    ''' <summary>
    ''' When True, the table header shows CollectionTitle instead of the fixed text "Financial
    ''' Summary".
    ''' </summary>
    Friend Property IsCollectionTitleOverridden As Boolean
        Set(bOverride As Boolean)
            m_boolOverrideCollectionTitle = bOverride
        End Set
        Get
            Return m_boolOverrideCollectionTitle
        End Get
    End Property

    Friend Property CollectionTitle As String
        Set(strTitle As String)
            m_strCollectionTitle = strTitle
        End Set
        Get
            Return m_strCollectionTitle
        End Get
    End Property

    Friend Property ShowNotes As Boolean
        Set(bShow As Boolean)
            m_boolShowNotes = bShow
        End Set
        Get
            Return m_boolShowNotes
        End Get
    End Property

    Friend Property FSNotes As String
        Set(strNotes As String)
            m_strNotes = strNotes
        End Set
        Get
            Return m_strNotes
        End Get
    End Property

    Friend Property FSItems As List(Of clsFSItem)
        Set(lstItems As List(Of clsFSItem))
            m_lstFSItems = lstItems
        End Set
        Get
            Return m_lstFSItems
        End Get
    End Property

    ''' <summary>
    ''' Starts as "£" after Init and appears in every table header cell and in the total row label.
    ''' </summary>
    Friend Property Currency As String
        Set(strCurrency As String)
            m_strCurrency = strCurrency
        End Set
        Get
            Return m_strCurrency
        End Get
    End Property

    ''' <summary>
    ''' The default of -1 appends the item; any other value is passed to List.Insert, so it must lie
    ''' between 0 and the current count.
    ''' </summary>
    Friend Sub AddFSItem(fsItem As clsFSItem, Optional location As Integer = -1)
        If location = -1 Then
            m_lstFSItems.Add(fsItem)
        Else
            m_lstFSItems.Insert(location, fsItem)
        End If
    End Sub

    ''' <summary>
    ''' Only the first matching entry is replaced, at its existing index. Once the replacement is
    ''' made, the Contains check finds fsNew and returns True; an item that is not in the list
    ''' returns False and leaves the list unchanged.
    ''' </summary>
    Friend Function ReplaceFSItem(fsOld As clsFSItem, fsNew As clsFSItem) As Boolean
        If Not m_lstFSItems.Contains(fsOld) Then
            Return False
        End If
        m_lstFSItems.Item(m_lstFSItems.IndexOf(fsOld)) = fsNew
        Return m_lstFSItems.Contains(fsNew)
    End Function

    ''' <summary>
    ''' The item is removed and then reinserted one place up or down from its old index, so each
    ''' call moves it by one position.
    ''' </summary>
    Friend Sub MoveFSItem(fsItemToMove As clsFSItem, isUp As Boolean)
        Dim index As Integer = m_lstFSItems.IndexOf(fsItemToMove)
        If index = -1 Then
            Return
        End If
        m_lstFSItems.Remove(fsItemToMove)
        If isUp Then
            m_lstFSItems.Insert(index - 1, fsItemToMove)
        Else
            m_lstFSItems.Insert(index + 1, fsItemToMove)
        End If
    End Sub

    Friend Sub RemoveFSItem(fsItem As clsFSItem)
        m_lstFSItems.Remove(fsItem)
    End Sub

    ''' <summary>
    ''' Each construction and each Init stores that instance here, so this returns the most recently
    ''' constructed or reset manager.
    ''' </summary>
    Public Shared ReadOnly Property SharedManager As FinancialSummaryManager
        Get
            Return m_objSharedManager
        End Get
    End Property

    Friend Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' The new manager registers itself as the shared instance through Init, and it starts with an
    ''' empty list and a new bookmark id.
    ''' </summary>
    Friend Shared Sub Reset()
        m_objSharedManager = New FinancialSummaryManager()
    End Sub

    ''' <summary>
    ''' Restores all defaults and makes this instance the shared one. The bookmark id is regenerated
    ''' here, which breaks any TOC hyperlink created before the call.
    ''' </summary>
    Friend Sub Init()
        m_objSharedManager = Me
        m_lstFSItems = New List(Of clsFSItem)
        m_boolShowNotes = False
        m_strNotes = ""
        m_boolOverrideCollectionTitle = False
        m_strCollectionTitle = ""
        m_strCurrency = "£"
        m_bkmrkId = "pub_" + Guid.NewGuid().ToString()
    End Sub

    ''' <summary>
    ''' The tab before the page reference lets the paragraph's tab stops align the page number;
    ''' hyperlink and page field both target the bookmark that GenerateDoc places on the title.
    ''' </summary>
    Friend Sub CreateTOCEntry(para As Paragraph)
        Dim hyper As Hyperlink = para.AddHyperlink(m_bkmrkId)
        hyper.AddText("Financial Summary" & vbTab)
        hyper.AddPageRefField(m_bkmrkId)
    End Sub

    Friend Sub GenerateDoc(sect As Section)
        ' get the print width of that section
        Dim dblPageWidth As Double = (sect.Document.DefaultPageSetup.PageWidth).Centimeter
        Dim dblLM As Double = (sect.Document.DefaultPageSetup.LeftMargin).Centimeter
        Dim dblRM As Double = (sect.Document.DefaultPageSetup.RightMargin).Centimeter
        ' InitTableTop and the signature table size their columns from this value, so it must be
        ' set before either runs. For example, a 21 cm page with 2.5 cm margins gives 16 cm, which
        ' makes item columns of 13 and 3 cm and signature columns of 10.5 and 5.5 cm.
        m_dblSectionPrintWidth = dblPageWidth - (dblLM + dblRM)

        sect.AddParagraph("Financial Summary", "SchedTitle").AddBookmark(m_bkmrkId)

        InitTableTop(sect, True)
        Dim i As Integer = 0
        Dim rw As Row
        For Each fsi As clsFSItem In m_lstFSItems
            i += 1
            ' The counter equals 30 only once, so items 1–29 go into the first table and item 30
            ' onward go into a second table that follows a page break and a "Total from previous
            ' page" row.
            If i = 30 Then
                InitTableEnd(sect)
                InitTableTop(sect)
            End If
            ' Rows are always added to the section's last table, which is the one InitTableTop has
            ' just created.
            rw = sect.LastTable.AddRow()
            fsi.GenerateRow(rw)

        Next

        ' With bLast set, the final total row is written without a trailing page break.
        InitTableEnd(sect, True)

        If m_boolShowNotes Then
            Dim para As Paragraph = sect.AddParagraph()

            para.AddLineBreak()
            para.AddText(m_strNotes)
            para.AddLineBreak()
        End If


        ' Add the collector signature part
        Dim tbl As Table = sect.AddTable()
        ' The left column holds the labels, aligned right toward the signature line; the right
        ' column is 5.5 cm wide with a bottom border, and that border draws the lines to write on.
        tbl.AddColumn(Unit.FromCentimeter(m_dblSectionPrintWidth - 5.5)).Format.Alignment = ParagraphAlignment.Right

        Dim col2 As Column = tbl.AddColumn(Unit.FromCentimeter(5.5))
        col2.Format.Alignment = ParagraphAlignment.Center
        col2.Borders.Bottom.Visible = True

        rw = tbl.AddRow()
        rw.TopPadding = Unit.FromCentimeter(0.5)
        rw.Cells(0).AddParagraph("Signed")

        rw = tbl.AddRow()
        rw.TopPadding = Unit.FromCentimeter(0.5)
        rw.Cells(0).AddParagraph("For and on behalf of ")

        rw = tbl.AddRow()
        rw.TopPadding = Unit.FromCentimeter(0.5)
        rw.Cells(0).AddParagraph("Date ")

    End Sub

    ''' <summary>
    ''' Creates a bold header row with HeadingFormat, so MigraDoc repeats it when the table crosses
    ''' a page. A blank row follows; tables after the first also get an italic carry-forward row
    ''' whose amount cell is empty, and then another blank row.
    ''' </summary>
    Private Sub InitTableTop(sect As Section, Optional bFirst As Boolean = False)
        Dim tbl As Table
        tbl = sect.AddTable()
        Dim col2 As Column = tbl.AddColumn(Unit.FromCentimeter(m_dblSectionPrintWidth - 3.0))
        col2.Format.Alignment = ParagraphAlignment.Right
        col2.Borders.Right.Visible = True
        col2.Borders.Bottom.Visible = True
        Dim col1 As Column = tbl.AddColumn(Unit.FromCentimeter(3.0))
        col1.Format.Alignment = ParagraphAlignment.Right
        col1.Borders.Right.Visible = True
        col1.Borders.Bottom.Visible = True
        Dim rw As Row = tbl.AddRow()
        rw.HeadingFormat = True
        rw.Format.Font.Bold = True
        If m_boolOverrideCollectionTitle Then
            rw.Cells(0).AddParagraph(m_strCollectionTitle)
        Else
            rw.Cells(0).AddParagraph("Financial Summary")
        End If
        rw.Cells(1).AddParagraph(m_strCurrency)

        rw = tbl.AddRow()
        If Not bFirst Then
            rw = tbl.AddRow()
            rw.Format.Font.Italic = True
            rw.Cells(0).AddParagraph("Total from previous page")
            rw.Cells(1).AddParagraph("")
            rw = tbl.AddRow()
        End If

    End Sub

    ''' <summary>
    ''' Appends a blank row and a bold total row labelled with the currency, whose amount cell is
    ''' left empty, to the section's last table. A page break is added unless this is the final
    ''' table.
    ''' </summary>
    Private Sub InitTableEnd(sect As Section, Optional bLast As Boolean = False)
        Dim tbl As Table = sect.LastTable
        tbl.AddRow()
        Dim rw As Row = tbl.AddRow()
        rw.Format.Font.Bold = True
        rw.Cells(0).AddParagraph("Total " & m_strCurrency)
        If Not bLast Then
            sect.AddPageBreak()
        End If
    End Sub

    Private m_lstFSItems As List(Of clsFSItem)
    Private m_boolShowNotes As Boolean
    Private m_strNotes As String
    Private m_boolOverrideCollectionTitle As Boolean
    Private m_strCollectionTitle As String
    Private m_strCurrency As String

    Private m_dblSectionPrintWidth As Double
    Private m_bkmrkId As String

    Private Shared m_objSharedManager As FinancialSummaryManager

End Class

Class clsFSItem

    ''' <summary>
    ''' Title rows are bold and Space rows stay empty in GenerateRow; only QUAVOVEX items carry an
    ''' ID in XML.
    ''' </summary>
    Public Enum fsItemType
        QUAVOVEX
        User
        Space
        Title
    End Enum

    Friend Property DisplayTitle As String
        Set(value As String)
            m_strDisplayTitle = value
        End Set
        Get
            Return m_strDisplayTitle
        End Get
    End Property

    Friend Property DisplayCode As String
        Set(value As String)
            m_strDisplayCode = value
        End Set
        Get
            Return m_strDisplayCode
        End Get
    End Property

    Friend Property Cost As Double
        Set(value As Double)
            m_dblCost = value
        End Set
        Get
            Return m_dblCost
        End Get
    End Property

    Public ReadOnly Property FormattedCost As String
        Get
            ' A cost within 0.001 of Math.E is treated as having no amount, so the cell shows an
            ' empty string.
            If Abs(m_dblCost - E) <= 0.001 AndAlso Abs(m_dblCost - E) >= -0.001 Then
                Return String.Empty
            Else
                ' The currency symbol is left out, because the column header already shows it.
                ' For example, 1234.5 under en-GB gives "1,234.50".
                Dim nfi As System.Globalization.NumberFormatInfo = CType(System.Globalization.NumberFormatInfo.CurrentInfo.Clone(), System.Globalization.NumberFormatInfo)
                nfi.CurrencySymbol = ""
                Return m_dblCost.ToString("c", nfi).Trim()
            End If
        End Get
    End Property

    Public ReadOnly Property FormattedTitle As String
        Get
            ' Trim removes the joining space when the code is empty; for example, code "" and
            ' title "Fees" give "Fees".
            Return $"{m_strDisplayCode} {m_strDisplayTitle}".Trim()
        End Get
    End Property

    Friend Property ID As String
        Set(value As String)
            m_strID = value
        End Set
        Get
            Return m_strID
        End Get
    End Property

    Friend Property [Type] As fsItemType
        Set(value As fsItemType)
            m_FSType = value
        End Set
        Get
            Return m_FSType
        End Get
    End Property

    ''' <summary>
    ''' A new item defaults to a Space row with the no-cost value, and Create fills in the rest.
    ''' </summary>
    Private Sub New()
        m_FSType = fsItemType.Space
        m_strDisplayTitle = ""
        m_dblCost = E
        m_strDisplayCode = ""
        m_strID = ""
    End Sub

#Region "Serialization Support"

    ''' <summary>
    ''' Leaving dblCost at its default of Math.E produces an item that shows no amount.
    ''' </summary>
    Friend Shared Function Create(fsType As fsItemType, strDisplayText As String, Optional dblCost As Double = E, Optional strCode As String = "", Optional strID As String = "") As clsFSItem
        Dim o As New clsFSItem With {
            .m_FSType = fsType,
            .m_strDisplayTitle = strDisplayText,
            .m_dblCost = dblCost,
            .m_strDisplayCode = strCode,
            .m_strID = strID
        }
        Return o
    End Function

    ''' <summary>
    ''' The element name sets the type. Any unknown name becomes a Space and returns at once,
    ''' without reading attributes. Only fsQUAVOVEX carries an id.
    ''' </summary>
    Friend Shared Function Create(xElem As XElement) As clsFSItem
        Dim od As New clsFSItem()

        Dim strName As XName = xElem.Name
        If strName = "fsUser" Then
            od.m_FSType = fsItemType.User
        ElseIf strName = "fsTitle" Then
            od.m_FSType = fsItemType.Title
        ElseIf strName = "fsQUAVOVEX" Then
            od.m_FSType = fsItemType.QUAVOVEX
            od.m_strID = xElem.@id
        Else
            od.m_FSType = fsItemType.Space
            Return od
        End If
        od.m_strDisplayCode = xElem.@code
        od.m_strDisplayTitle = xElem.@text
        ' The cost is read from the element's text content; empty or unparsable text falls back to
        ' the no-cost value.
        If Not Double.TryParse(xElem.Value, od.m_dblCost) Then
            od.m_dblCost = E
        End If

        Return od

    End Function

    Friend Function ToXML() As XElement
        Select Case m_FSType
            Case fsItemType.User
                ' Type, code and text are written as element name and attributes, and the cost is
                ' written as the element's content, which matches what Create(XElement) reads
                ' back.
                Return <fsUser code=<%= m_strDisplayCode %> text=<%= m_strDisplayTitle %>><%= m_dblCost %></fsUser>
            Case fsItemType.Title
                Return <fsTitle code=<%= m_strDisplayCode %> text=<%= m_strDisplayTitle %>><%= m_dblCost %></fsTitle>
            Case fsItemType.QUAVOVEX
                Return <fsQUAVOVEX id=<%= m_strID %> code=<%= m_strDisplayCode %> text=<%= m_strDisplayTitle %>><%= m_dblCost %></fsQUAVOVEX>
            Case Else
                ' No attributes or content are written; Create(XElement) reads the unknown name
                ' "fsSpace" back as a Space item.
                Return New XElement("fsSpace")
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Title and Space are handled separately; User and QUAVOVEX both fall to Case Else. Code and
    ''' title are joined with a space and are not trimmed, unlike FormattedTitle.
    ''' </summary>
    Friend Sub GenerateRow(ByRef rw As Row)
        Select Case m_FSType
            Case fsItemType.Title
                rw.Format.Font.Bold = True
                rw.Cells(0).AddParagraph(m_strDisplayCode + " " + m_strDisplayTitle)
                ' The amount paragraph is added only when the cost is more than 0.001 away from
                ' Math.E, so items with no cost leave the cell empty.
                If (Abs(m_dblCost - E) > 0.001) OrElse Not (Abs(m_dblCost - E) >= -0.001) Then
                    rw.Cells(1).AddParagraph(FormattedCost)
                End If
            ' Space items leave both cells empty, which gives a blank separator row.
            Case fsItemType.Space

            Case Else

                rw.Cells(0).AddParagraph(m_strDisplayCode + " " + m_strDisplayTitle)
                If (Abs(m_dblCost - E) > 0.001) OrElse Not (Abs(m_dblCost - E) >= -0.001) Then
                    rw.Cells(1).AddParagraph(FormattedCost)
                End If
        End Select
    End Sub

    Private m_FSType As fsItemType
    Private m_strDisplayTitle As String
    Private m_strDisplayCode As String
    ''' <summary>
    ''' Math.E here means the item has no amount; it is set by the constructor and by the Create
    ''' defaults, and parse failures fall back to it.
    ''' </summary>
    Private m_dblCost As Double
    Private m_strID As String
End Class
