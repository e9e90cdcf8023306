''' <summary>
''' Represents a titled group of clauses read from one XML element. Create is the only way to build
''' an instance, since the constructor is private. The group can add a table-of-contents hyperlink,
''' and then write a heading with a bookmark followed by its clauses into a MigraDoc section.
''' GenerateMigraDoc can compact shared clauses using a list that the caller passes to every
''' subsection: the first clause seen for a section GUID is rendered normally and recorded, and
''' later matches are rendered as repeats with that list. GenerateRTFMigraDoc skips compaction and
''' flags only the first clause of a "System Outline" subsection.
''' </summary>
Friend Class clsSubSection
    Private m_lstChildren As New List(Of clsClause)
    Private m_strSubSectionName As String = ""
    Private m_bkmrkId As String = ""
    ''' <summary>
    ''' Declared without a type, so it is an Object; GenerateMigraDoc replaces it with the caller's
    ''' compacted list.
    ''' </summary>
    Private m_CompactList = New List(Of clsClause)
    Private Sub New()
        
    End Sub

    Friend ReadOnly Property Name As String
        Get
            Return m_strSubSectionName
        End Get
    End Property

    ''' <summary>
    ''' Returns the live child list, so changes made by callers affect this subsection.
    ''' </summary>
    Friend ReadOnly Property GetLastChildren As List(Of clsClause)
        Get
            If Not m_lstChildren Is Nothing Then
                Return m_lstChildren
            Else
                Return New List(Of clsClause)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns False with no clauses, True whenever the shared manager shows blank inserts, and
    ''' otherwise True only if some clause has content of its own.
    ''' </summary>
    Friend Function HasContentToOutput() As Boolean
        If Not m_lstChildren.Any Then Return False

        If DralaRel.ContentManager.SharedManager.ShowBlankInsertsMigra = True Then Return True

        For Each clause As clsClause In m_lstChildren
            If clause.HasContentToOutput Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' The bookmark id is the base plus the cde attribute, e.g. base "SS_" and cde "03" give
    ''' "SS_03". Descendants finds Ent elements at any depth, including ones nested in other Ent
    ''' elements, in document order.
    ''' </summary>
    Friend Shared Function Create(xElem As XElement, strBaseIDforBookmark As String) As clsSubSection
        Dim oSubSect = New clsSubSection
        Dim oCls As clsClause

        oSubSect.m_strSubSectionName = xElem.@ttl
        oSubSect.m_bkmrkId = strBaseIDforBookmark & xElem.@cde

        For Each el In From el1 In xElem.Descendants("Ent")
            oCls = clsClause.Create(el, False)
            If Not oCls Is Nothing Then
                oSubSect.m_lstChildren.Add(oCls)
                oCls = Nothing
            End If
        Next

        Return oSubSect
    End Function

    Friend Sub CreateTOCEntry(para As MigraDocCore.DocumentObjectModel.Paragraph)
        Dim hlink = para.AddHyperlink(m_bkmrkId)
        hlink.AddText(m_strSubSectionName & vbTab)
        hlink.AddPageRefField(m_bkmrkId)
    End Sub

    Friend Sub GenerateMigraDoc(ByRef sect As MigraDocCore.DocumentObjectModel.Section, bEmptySubsectionsAreHidden As Boolean, bShowBlankInserts As Boolean, strBlankInsertsText As String, ByRef compactSharedClauses As Boolean, compactedList As List(Of clsClause))

        ' Output happens when there are clauses, or when empty subsections are not hidden.
        If m_lstChildren.Any OrElse Not bEmptySubsectionsAreHidden Then
            m_CompactList = compactedList
            Dim oPara As MigraDocCore.DocumentObjectModel.Paragraph
            If m_strSubSectionName = "System Outline" Then
                '   Do not add it!

            Else
                'DUMMY TEXT START
                If m_strSubSectionName IsNot Nothing Then
                    oPara = sect.AddParagraph
                    oPara.Style = "ssh"
                    oPara.AddText(m_strSubSectionName)
                Else
                    oPara = sect.AddParagraph
                    oPara.Style = "ssh"
                    oPara.AddText("Dummy Text")
                End If

                oPara.AddBookmark(m_bkmrkId)
                ' Keeps the heading on the same page as the first clause; the RTF path does not
                ' set this.
                oPara.Format.KeepWithNext = True
            End If
            Try
                For Each clause As clsClause In m_lstChildren
                    If compactSharedClauses = True Then
                        'call generation method that cheks for repetitive clauses
                        'generate acording to repetition
                        If m_strSubSectionName = "System outline" Then
                            clause.GenerateMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, False, False, False, Nothing)
                        Else
                            Dim repeated As Boolean = False
                            For Each clauseinlist As clsClause In compactedList
                                ' Each listed clause is checked, and a single match is enough to
                                ' mark this one as repeated.
                                If clause.GetSectionGUID.Contains(clauseinlist.GetSectionGUID) Then
                                    repeated = True
                                End If
                            Next
                            If repeated = False Then
                                clause.GenerateMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, repeated, False, False, Nothing)
                                ' Adding the clause to the caller's list is what lets later
                                ' subsections sharing that list treat the same GUID as repeated.
                                compactedList.Add(clause)
                            Else
                                clause.GenerateMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, repeated, False, False, compactedList)
                            End If

                        End If
                    Else
                        clause.GenerateMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, False, False, False, Nothing)
                    End If

                Next
            Catch ex As Exception
                ' Any failure while rendering clauses is wrapped in this message, even when
                ' compaction is off.
                Throw New Exception("An Error has occured during the compacting of repeated shared clauses", ex)
            End Try

           
        End If
        

    End Sub

    Friend Sub GenerateRTFMigraDoc(ByRef sect As MigraDocCore.DocumentObjectModel.Section, bEmptySubsectionsAreHidden As Boolean, bShowBlankInserts As Boolean, strBlankInsertsText As String)

        If m_lstChildren.Any OrElse Not bEmptySubsectionsAreHidden Then
            Dim oPara As MigraDocCore.DocumentObjectModel.Paragraph
            If m_strSubSectionName = "System Outline" Then
                '   Do not add it!

            Else
                'DUMMY TEXT START
                If m_strSubSectionName IsNot Nothing Then
                    oPara = sect.AddParagraph
                    oPara.Style = "ssh"
                    oPara.AddText(m_strSubSectionName)
                Else
                    oPara = sect.AddParagraph
                    oPara.Style = "ssh"
                    oPara.AddText("Dummy Text")
                End If

                oPara.AddBookmark(m_bkmrkId)
            End If

            ' Only the first clause of a subsection titled "System Outline" receives True as the
            ' last argument; every other clause receives False.
            Dim bFirstClause As Boolean = True
            For Each clause As clsClause In m_lstChildren
                If bFirstClause Then
                    If m_strSubSectionName = "System Outline" Then
                        clause.GenerateRTFMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, False, True)
                    Else
                        clause.GenerateRTFMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, False, False)
                    End If
                    
                    bFirstClause = False
                Else
                    clause.GenerateRTFMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, False, False)

                End If

            Next
        End If

    End Sub

End Class
