''' <summary>
''' Each outline spec item
''' </summary>
''' <remarks></remarks>
Friend Class clsGeneralDescription


    Private lstSubSection As New List(Of clsGeneralDescriptionSection)()
    Private m_strSectionName As String = "Outline Specification"

	Private m_bkmrkId As String = "Outline Specification"
    ''' <summary>
    ''' Builds one top-level section for each Ents element directly under the QUAVOVEXPage root, in
    ''' document order. When the content manager's outline-spec-by-selection flag is set, every
    ''' top-level section that neither matches nor contains a selected GUID is marked skipped.
    ''' ContainsSelectedSection also marks the unmatched descendants of the other sections as
    ''' skipped, so the tree is pruned before any output call.
    ''' </summary>
    Public Sub New(xml As XDocument, pReportManager As DralaRel.ContentManager)

        For Each elm In xml.Elements("QUAVOVEXPage").Elements("Ents")
            ' Each Ents element under the QUAVOVEXPage root becomes a top-level section at level
            ' 1.
            Me.lstSubSection.Add(New clsGeneralDescriptionSection(elm, 1))
        Next

        'Allows content manager to be passed from the form isreportwizard from the input rather then 
        'be passed from the spec by number in the cls general description constructor
        Dim bOutlineSpecBySelection As Boolean = pReportManager.OutlineSpecBySelection
        If bOutlineSpecBySelection Then
            For Each oSub As clsGeneralDescriptionSection In lstSubSection
                If Not oSub.ContainsSelectedSection(pReportManager.OutlineSpecSelectedGUIDs) Then
                    oSub.Skip = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The hyperlink and the page reference both target m_bkmrkId, which only resolves once
    ''' BuildMigraDoc or GenerateRTFMigraDoc has placed that bookmark on the title paragraph. The
    ''' tab separates the title from the page number.
    ''' </summary>
    Friend Sub CreateTOCEntry(para As MigraDocCore.DocumentObjectModel.Paragraph)

        Dim hlink = para.AddHyperlink(m_bkmrkId)
        hlink.AddText(m_strSectionName & vbTab)
        hlink.AddPageRefField(m_bkmrkId)


    End Sub

    ''' <summary>
    ''' Writes the GDTitle heading carrying the bookmark, then each top-level section in list order.
    ''' Skipped sections write nothing themselves.
    ''' </summary>
    Friend Sub BuildMigraDoc(ByRef sect As MigraDocCore.DocumentObjectModel.Section, bShowBlankInserts As Boolean, strBlankInsertsText As String)

        Dim oPara As MigraDocCore.DocumentObjectModel.Paragraph
        ' m_strSectionName is initialised at its declaration and is not reassigned in this class,
        ' so this first branch is the one taken.
        If m_strSectionName IsNot Nothing Then
            oPara = sect.AddParagraph
            oPara.Style = "GDTitle"
            oPara.AddText(m_strSectionName)

        Else
            oPara = sect.AddParagraph
            oPara.Style = "GDTitle"
            oPara.AddText("Dummy Text")
        End If
        oPara.AddBookmark(m_bkmrkId)


        For Each SubSection As clsGeneralDescriptionSection In lstSubSection
            SubSection.BuildMigraDoc(sect, bShowBlankInserts, strBlankInsertsText)
        Next
    End Sub

	''' <summary>
	''' Mirrors BuildMigraDoc, but calls the RTF path of each section. bEmptySubsectionsAreHidden is
	''' accepted but not passed on.
	''' </summary>
	Friend Sub GenerateRTFMigraDoc(sect As MigraDocCore.DocumentObjectModel.Section, bEmptySubsectionsAreHidden As Boolean, bShowBlankInserts As Boolean, strBlankInsertsText As String)

		Dim oPara As MigraDocCore.DocumentObjectModel.Paragraph
		If m_strSectionName IsNot Nothing Then
			oPara = sect.AddParagraph
			oPara.Style = "GDTitle"
			oPara.AddText(m_strSectionName)

		Else
			oPara = sect.AddParagraph
			oPara.Style = "GDTitle"
			oPara.AddText("Dummy Text")
		End If
		oPara.AddBookmark(m_bkmrkId)

		For Each SubSection As clsGeneralDescriptionSection In lstSubSection
			SubSection.GenerateRTFMigraDoc(sect, bShowBlankInserts, strBlankInsertsText)
		Next
	End Sub


End Class

''' <summary>
''' Tree node whose depth is m_intLvl: roots start at 1 and each child is one level deeper. The
''' level decides which heading style the node gets.
''' </summary>
Friend Class clsGeneralDescriptionSection
    Private m_strName As String
    Private m_lstSubSects As New List(Of clsGeneralDescriptionSection)
    Private m_lstKeywords As New List(Of clsKeyword)
    Private m_strGUID As String
    Private m_intLvl As Integer
    ''' <summary>
    ''' Once set, this node and its whole subtree produce no output in either generation path.
    ''' </summary>
    Private m_boolSkip As Boolean = False

    Public WriteOnly Property Skip As Boolean
        Set(value As Boolean)
            m_boolSkip = value
        End Set
    End Property

    Public Sub New(xElem As XElement, intLvl As Integer)
        m_intLvl = intLvl
        ' xelem role param is now an ent so 'ttl' cannot be found from this level

        'Changed code so that if The Clause number and the title exist and have been refenced
        'it will look into the PInf for the relating
        If xElem.@ttl Is Nothing Then
            ' With no ttl attribute, the name comes from the PInf child, e.g. ClsNum "4.2" and Ttl
            ' "Walls" give "4.2 Walls", and a ClsSuf of "A" makes it "4.2 Walls A".
            m_strName = xElem.<PInf>.<ClsNum>.Value + " " + xElem.<PInf>.<Ttl>.Value
            If xElem.<PInf>.<ClsSuf>.Any Then
				m_strName += " " + xElem.<PInf>.<ClsSuf>.Value
			End If
		Else
            m_strName = xElem.@cde.ToString + " " + xElem.@ttl.ToString
        End If

		' When there is no ID child, the GUID stays Nothing, so ContainsSelectedSection can only
		' match this node through its children.
		If xElem.<ID>.Value IsNot Nothing Then
            m_strGUID = xElem.<ID>.Value
        End If

       
		Dim lstKwds As IEnumerable(Of XElement)

        lstKwds = From el In xElem.Elements("EBdyU").Elements("Pr")

        Dim oKwd As clsKeyword
        For Each k In lstKwds
            ' Items for which Create returns Nothing are dropped.
            oKwd = clsKeyword.Create(k, 1, True) ' level 1 = BULLETS
            If Not oKwd Is Nothing Then
                ' Ids ending in U_Des are inserted at the front, so if there are several, the last
                ' one read ends up first. U_Tpe items are kept only when isIdentifier converts to
                ' True. All other items are appended in document order.
                If k.@id.ToString.EndsWith("U_Des") Then
                    m_lstKeywords.Insert(0, oKwd)

                ElseIf k.@id.ToString.EndsWith("U_Tpe") Then
                    If Not String.IsNullOrEmpty(k.<isIdentifier>.Value) AndAlso CBool(k.<isIdentifier>.Value) Then
                        m_lstKeywords.Add(oKwd)
                    End If
                Else
                    m_lstKeywords.Add(oKwd)
                End If
                oKwd = Nothing
            End If
        Next

        Dim SubSecLst As IEnumerable(Of XElement)
        ' Children from nested Ents elements are added before children from Ent elements, whatever
        ' their order in the document.
        SubSecLst = From el In xElem.Elements("Ents")

        For Each SubSub In SubSecLst
            Me.m_lstSubSects.Add(New clsGeneralDescriptionSection(SubSub, intLvl + 1))
        Next

        Dim EntsLst As IEnumerable(Of XElement)
        EntsLst = From el In xElem.Elements("Ent")
        
        For Each SubSub In EntsLst
            Me.m_lstSubSects.Add(New clsGeneralDescriptionSection(SubSub, intLvl + 1))
        Next
    End Sub

    ''' <summary>
    ''' Heading rules: level 3 uses GDGroupTitle and deeper levels use GDSystemTitle. Levels 1 and 2
    ''' get a GDGroupTitle only when they have keywords. For example, a level-2 node with no
    ''' keywords writes no heading, but its children are still output.
    ''' </summary>
    Friend Sub BuildMigraDoc(ByRef sect As MigraDocCore.DocumentObjectModel.Section, bShowBlankInserts As Boolean, strBlankInsertsText As String)

        If Not Me.m_boolSkip Then

            If Me.m_intLvl >= 3 Then
                If Me.m_strName IsNot Nothing Then
                    Dim oPara As MigraDocCore.DocumentObjectModel.Paragraph
                    oPara = sect.AddParagraph
                    If Me.m_intLvl = 3 Then
                        oPara.Style = "GDGroupTitle"
                    Else
                        oPara.Style = "GDSystemTitle"
                    End If
                    oPara.AddText(Me.m_strName)
                Else
                    Dim oPara = sect.AddParagraph
                    oPara.Style = "Heading1"
                    oPara.AddText("Dummy Text")
                End If

            ElseIf Me.m_lstKeywords.Any Then

                Dim oPara = sect.AddParagraph
                oPara.Style = "GDGroupTitle"
                oPara.AddText(Me.m_strName)
            End If

            ' False for the first keyword and True after it, so each keyword can tell whether an
            ' earlier one in this section came first.
            Dim inserted As Boolean = False
            If Me.m_lstKeywords.Any Then

                For Each oKwd In m_lstKeywords

                    oKwd.GenerateMigraDoc(sect, inserted, bShowBlankInserts, strBlankInsertsText, True)
                    If inserted = False Then
                        inserted = True
                    End If
                   
                Next

            End If


            ' Children follow this node's own keywords, giving a depth-first, pre-order layout.
            For Each attSub In m_lstSubSects

                attSub.BuildMigraDoc(sect, bShowBlankInserts, strBlankInsertsText)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Returns True at once when this node's GUID is in the list. Its children are then not visited
    ''' and none are marked skipped, so the whole subtree is kept. Example: A (no match) has
    ''' children B (match) and C (no match). C is marked skipped, A returns True, and A stays
    ''' visible.
    ''' </summary>
    Friend Function ContainsSelectedSection(lstOfGuids As List(Of String)) As Boolean
        If Me.m_strGUID IsNot Nothing AndAlso lstOfGuids.Contains(Me.m_strGUID) Then
            Return True
        Else
            Dim bContains As Boolean = False

            If Me.m_lstSubSects.Any() Then
                ' Each child without a match is marked skipped. Every child is searched, including
                ' those after the first match.
                For Each oSub As clsGeneralDescriptionSection In Me.m_lstSubSects
                    If oSub.ContainsSelectedSection(lstOfGuids) Then
                        bContains = True
                    Else
                        oSub.Skip = True
                    End If
                Next
            End If
            ' True when any child matched, otherwise False.
            Return bContains
        End If
    End Function
	''' <summary>
	''' Same heading and ordering rules as BuildMigraDoc. Only the keyword call differs, and here
	''' sect is passed by value.
	''' </summary>
	Friend Sub GenerateRTFMigraDoc(sect As MigraDocCore.DocumentObjectModel.Section, bShowBlankInserts As Boolean, strBlankInsertsText As String)

		If Not Me.m_boolSkip Then

			If Me.m_intLvl >= 3 Then
				If Me.m_strName IsNot Nothing Then
					Dim oPara As MigraDocCore.DocumentObjectModel.Paragraph
					oPara = sect.AddParagraph
					If Me.m_intLvl = 3 Then
						oPara.Style = "GDGroupTitle"
					Else
						oPara.Style = "GDSystemTitle"
					End If
					oPara.AddText(Me.m_strName)
				Else
					Dim oPara = sect.AddParagraph
					oPara.Style = "Heading1"
					oPara.AddText("Dummy Text")
				End If

			ElseIf Me.m_lstKeywords.Any Then

				Dim oPara = sect.AddParagraph
				oPara.Style = "GDGroupTitle"
				oPara.AddText(Me.m_strName)
			End If

			Dim inserted As Boolean = False
			If Me.m_lstKeywords.Any Then
				For Each oKwd In m_lstKeywords

					'This addition will check if any of the keywords were inserted before hand, the second should be prepended by a period
					oKwd.GenerateRTFMigraDoc(sect, inserted, bShowBlankInserts, strBlankInsertsText, True)

					If inserted = False Then
						inserted = True
					End If

				Next

			End If


			For Each attSub In m_lstSubSects

				attSub.GenerateRTFMigraDoc(sect, bShowBlankInserts, strBlankInsertsText)
			Next

		End If
	End Sub

End Class
