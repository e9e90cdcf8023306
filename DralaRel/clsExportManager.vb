' Builds an in-memory export model from the page XDocuments held by clsExportObject and writes it
' out as tab-separated TXT, quoted CSV, an MDB made by an external program, an SPC file or SDLX
' XML. Each Do* entry point asks the listener for a target file, builds the model, then runs its
' writer. The model is built ordered by system or by worksection, except the MDB export, which
' always uses worksection order. Under each notation found in the pages' ClsG there are three
' levels of clsExportGroup, with systems on the lowest level. Each system holds keywords read from
' EBdy/Pr and clauses reached through RlEnt links.
Imports Welronor.Common.OpenXML.Helpers
Imports DorvaBex
Imports DorvaBex.Entity
Imports QUAVOVEXLogging
Imports TallaRex

Public Class clsExportManager
    Private m_strType As String
    Private m_objSpecXML As List(Of XDocument)
    Private m_objPrelimXML As List(Of XDocument)
    ''' <summary>
    ''' Page of the system being processed. ProcessSystems sets it before calling GetClauses, which
    ''' searches it for a clause's Ent when no spec page carries the clause's own notation.
    ''' </summary>
    Private m_objCurrentSystemXML As XDocument

    Private m_oblListOfChildClauses As New List(Of clsExportItem)
    Private m_ObjListOfSystems As New List(Of clsExportItem)

    ''' <summary>
    ''' GetClauses returns an empty list once its depth counter goes past this value. Depths 0 to 9
    ''' are expanded, so at most ten nested levels of clauses hang below a system.
    ''' </summary>
    Public Const RECURSE_LIMIT As Integer = 9

    Private m_objSpecification As DorvaBex.Specification
    ''' <summary>
    ''' Running KeyNote ID for the MDB export. It starts at 0 and goes up by one for each key note
    ''' written. DoAutodeskMDB does not reset it, so a second MDB export on the same instance
    ''' continues the numbering.
    ''' </summary>
    Private m_IntSystemID As Integer = 0
    ''' <summary>
    ''' Keys already written to the MDB XML, which AddMDBSystem uses to spot a clash after
    ''' truncation. DoAutodeskMDB replaces it with an empty list at the start of each export.
    ''' </summary>
    Private m_LstOfUsedKeysForMDB As New List(Of String)
    Private m_strFilePathSuggest As String = ""
    Private m_strFileNameSuggest As String = ""
    ''' <summary>
    ''' Root, Groups and KeyNotes elements of the MDB XML. BuildMDBXML recreates all three and
    ''' OutputToMDB saves the root, so BuildMDBXML has to run first.
    ''' </summary>
    Private m_objExportMDBXML As XElement
    Private m_objExportMDBGroups As XElement
    Private m_objExportMDBKeyNotes As XElement

    ''' <summary>
    ''' Path picked in the file dialog by the last Do* call that got OK. It is set before the model
    ''' is built, so it holds the path even if the export then throws.
    ''' </summary>
    Public Property FileOutput As String

    Public Property m_objExporter As clsExportObject

    Private Property m_objListener As DorvaBex.ICacheProgress


    Private m_strParentWS As String = ChrW(34)
    Private m_strScheduleTitle As String = ""
    ''' <summary>
    ''' ReturnUniqueId appends this counter to m_uniqueIdPrefix and then increments it. The counter
    ''' only grows and the prefix is fixed on first use, so IDs stay distinct across every export
    ''' made with one instance.
    ''' </summary>
    Private m_uniqueIdSuffixCount As Long
    Private m_uniqueIdPrefix As String = ""

    Sub New(objExporter As clsExportObject, objListener As ICacheProgress)
        ' The Long is set from the string "70000" by implicit conversion, so the first ID handed
        ' out by ReturnUniqueId ends in 70000.
        m_uniqueIdSuffixCount = "70000"
        Me.m_objExporter = objExporter
        Me.m_objListener = objListener

    End Sub

#Region "System Specific Functions"

#Region "New Functions"

    ''' <summary>
    ''' Builds export model out of worksection XDocument objects
    ''' </summary>
    ''' <param name="objWS"></param>
    ''' <param name="objEnts"></param>
    ''' <remarks></remarks>
    Public Sub ProcessSystems(ByRef objWS As clsExportGroup, ByVal objEnts As Entity())


        ' Prelim pages go in before spec pages, so when both sets hold a page with the same Not
        ' value, FirstOrDefault below picks the prelim one. Either document list may be Nothing
        ' here.
        Dim lstDocs As New List(Of XDocument)
        If m_objExporter.XPrelimDoc IsNot Nothing Then
            lstDocs.AddRange(m_objExporter.XPrelimDoc)
        End If
        If m_objExporter.XSpecDoc IsNot Nothing Then
            lstDocs.AddRange(m_objExporter.XSpecDoc)
        End If

        ' Only Specification and Project entities become systems; other entity types are ignored.
        ' Everything done for one entity sits in its own Try, so one bad entity is logged and the
        ' loop goes on.
        For Each ent As Entity In objEnts
            Try
                If ent.Type = Entity.enumEntityType.Specification Or ent.Type = Entity.enumEntityType.Project Then
                    Dim objSystem As New clsExportSystem(ent)
                    objSystem.ParentGroup = objWS

                    Dim objXDoc As XDocument
                    Dim objXEls As XElement
                    If ent.Type = Entity.enumEntityType.Project Then
                        ' For a Project entity, the page is found by the parent group's notation
                        ' with each "-" turned into "_", the same form the pages' Not element
                        ' uses. For example, a group notation "A-10" looks for Not "A_10". The Ent
                        ' is then any descendant whose ID equals the system ID.
                        objXDoc = lstDocs.Where(Function(x) x.Elements("QUAVOVEXPage").Elements("Not").Value = objSystem.ParentGroup.ItemNotation.Replace("-", "_")).FirstOrDefault

                        If (objXDoc Is Nothing) Then
                            objSystem.IsVisible = False
                            Continue For
                        Else

                            ' Here XML is set to the Ent itself, which is why
                            ' GetKeywordsForSystem's "prelim clause" branch reads EBdy straight
                            ' off the system XML.
                            objXEls = objXDoc.Descendants("Ent").ToList.Where(Function(e) e.Elements("ID").Value = objSystem.ID).FirstOrDefault
                            objSystem.ClauseGroup = "Prelim Clause"
                            objSystem.XML = objXEls
                        End If

                    Else
                        ' A specification entity matches on two things: the page's Not must equal
                        ' the system's UnformattedNotation, and the first ClsSuf anywhere in the
                        ' page, trimmed, must equal the system Type. A page for the right notation
                        ' but a different suffix is not taken.
                        objXDoc = lstDocs.Where(Function(x) x.Elements("QUAVOVEXPage").Elements("Not").Value = objSystem.UnformattedNotation And x.Descendants("ClsSuf").Value.Trim = objSystem.Type).FirstOrDefault

                        If (objXDoc Is Nothing) Then
                            objSystem.IsVisible = False
                            Continue For
                        Else

                            ' objXEls is the first Ent of type SYSTEM in the page. Its flags and
                            ' dates are read further down, while XML keeps the whole page.
                            objXEls = objXDoc.Descendants("Ent").Where(Function(e) e.Elements("PInf").Elements("Tpe").Value = "SYSTEM").FirstOrDefault
                            objSystem.ClauseGroup = "System Outline"
                            ' XML holds the whole QUAVOVEXPage rather than the SYSTEM Ent, because
                            ' GetKeywordsForSystem searches the descendants for the SYSTEM entity
                            ' again. The ClauseGroup strings set in this method are what that
                            ' function compares, lower-cased, to choose its branch.
                            objSystem.XML = objXDoc.Elements("QUAVOVEXPage").FirstOrDefault
                        End If
                    End If

                    ' Flags and modified data come from the chosen Ent as text and are converted
                    ' on assignment. If no Ent was found, this line throws and the catch below
                    ' drops the entity.
                    objSystem.IsVisible = objXEls.Elements("isVisible").Value
                    objSystem.IsParked = objXEls.Elements("isParked").Value
                    objSystem.LastModifiedDate = objXEls.Elements("lastModifiedDate").Value
                    objSystem.LastModifiedUser = objXEls.Elements("lastModifiedUserID").Value

                    ' Keywords have to be loaded before GetNBSPlusInfoForSystem and GetClauses,
                    ' because both read ChildKeywords. A Nothing returned here makes the next call
                    ' throw, so the entity is then dropped.
                    objSystem.ChildKeywords = GetKeywordsForSystem(objSystem, "")

                    objSystem.QUAVOVEXPlusProduct = GetNBSPlusInfoForSystem(objSystem, m_objExporter.Specification)

                    If objSystem.QUAVOVEXPlusProduct IsNot Nothing Then
                        m_objExporter.QUAVOVEXPlusManufactures.Add(objSystem.QUAVOVEXPlusProduct)
                    End If

                    ' This assignment must come before GetClauses, which falls back to
                    ' m_objCurrentSystemXML when no spec page matches a clause's notation.
                    m_objCurrentSystemXML = objXDoc

                    ' Top-level call: there is no parent clause or keyword, bIsSystem takes the
                    ' keywords from the system, bExportAsSystem looks pages up by the clause's own
                    ' notation, and the depth counter starts at 0.
                    objSystem.ChildClauses = GetClauses(objSystem, Nothing, Nothing, True, True, 0)

                    ' The filter from the included sub-section list is applied after the whole
                    ' clause tree exists, so it reaches nested clauses too.
                    If objSystem.ChildClauses IsNot Nothing Then
                        For Each objC As clsExportClause In objSystem.ChildClauses
                            SecondPassOverClauses(objC)

                        Next
                    End If

                    ' Only entities that got this far are added. An entity whose page was not
                    ' found left the loop through Continue For and never joins ChildSystems.
                    objWS.ChildSystems.Add(objSystem)
                End If
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Worksection-order counterpart of ProcessSystems. Pages are matched by the parent group's
    ''' notation, and the system's ClauseGroup comes from its clause number, so no clause tree is
    ''' built from RlEnt links here.
    ''' </summary>
    Public Sub ProcessWorksections(ByRef objWS As clsExportGroup, ByVal objEnts As Entity())
        'used specificly if ordering by worksection

        If objEnts Is Nothing Then
            Return
        End If
        If objEnts Is Nothing OrElse objEnts.Count = 0 Then
            Return
        End If

        Dim lstDocs As New List(Of XDocument)
        ' Unlike ProcessSystems, XPrelimDoc and XSpecDoc both have to be non-Nothing at this
        ' point, because AddRange is not guarded and this line is outside the per-entity Try.
        lstDocs.AddRange(m_objExporter.XPrelimDoc)
        lstDocs.AddRange(m_objExporter.XSpecDoc)

        For Each ent As Entity In objEnts
            Try

                Dim objSystem As New clsExportSystem(ent)
                objSystem.ParentGroup = objWS

                Dim objXDoc As XDocument
                Dim objXEls As XElement

                If ent.Type = Entity.enumEntityType.Project Then
                    objXDoc = lstDocs.Where(Function(x) x.Elements("QUAVOVEXPage").Elements("Not").Value = objSystem.ParentGroup.ItemNotation.Replace("-", "_")).FirstOrDefault

                    If (objXDoc Is Nothing) Then
                        objSystem.IsVisible = False
                        Continue For
                    Else
                        objXEls = objXDoc.Descendants("Ent").ToList.Where(Function(e) e.Elements("ID").Value = objSystem.ID).FirstOrDefault

                        objSystem.ClauseGroup = "Prelim Clause"
                        objSystem.XML = objXEls
                    End If
                Else
                    ' The page is looked up by the parent group's notation, not by the system's
                    ' own notation. The Ent inside it must then match both the system ID and its
                    ' ClsSuf.
                    objXDoc = lstDocs.Where(Function(x) x.Elements("QUAVOVEXPage").Elements("Not").Value = objSystem.ParentGroup.ItemNotation.Replace("-", "_")).FirstOrDefault

                    If (objXDoc Is Nothing) Then
                        objSystem.IsVisible = False
                        Continue For
                    Else
                        objXEls = objXDoc.Descendants("Ent").Where(Function(e) e.Elements("ID").Value = objSystem.ID And e.Elements("PInf").Elements("ClsSuf").Value = objSystem.Type).FirstOrDefault
                        objXEls = objXEls
                        Dim numberAsString As String = objXEls.Elements("PInf").Elements("Tpe").Value

                        numberAsString = objXEls.Elements("PInf").Elements("ClsNum").Value
                        Dim numberAsInt As Integer = 0

                        ' A ClsNum that is not numeric, or is missing, stays 0 and matches no
                        ' Case, so ClauseGroup keeps whatever clsExportSystem set. For example,
                        ' "315" gives 315 and falls in "Products", while "100" or "1000" match
                        ' nothing.
                        If IsNumeric(numberAsString) Then
                            numberAsInt = CInt(numberAsString)
                        End If

                        ' The group strings differ in case from ProcessSystems, but
                        ' GetKeywordsForSystem and the writers compare them lower-cased. A ClsNum
                        ' in 101 to 199 therefore sends GetKeywordsForSystem to its SYSTEM-Ent
                        ' branch, and every other group uses the CLAUSE-Ent branch.
                        Select Case numberAsInt
                            Case 101 To 199
                                objSystem.ClauseGroup = "System outline"
                            Case 200 To 299
                                objSystem.ClauseGroup = "System performance"
                            Case 300 To 499
                                objSystem.ClauseGroup = "Products"
                            Case 500 To 599
                                objSystem.ClauseGroup = "Custom made products"
                            Case 600 To 799
                                objSystem.ClauseGroup = "Execution"
                            Case 800 To 899
                                objSystem.ClauseGroup = "System completion"
                            Case 900 To 999
                                objSystem.ClauseGroup = "System facility management"
                        End Select
                        ' XML keeps the whole page, because GetKeywordsForSystem searches the
                        ' descendants again by ID and type.
                        objSystem.XML = objXDoc.Elements("QUAVOVEXPage").FirstOrDefault
                    End If
                End If

                objSystem.IsVisible = objXEls.Elements("isVisible").Value
                objSystem.IsParked = objXEls.Elements("isParked").Value
                objSystem.LastModifiedDate = "todo"
                objSystem.LastModifiedUser = "todo"

                objSystem.ChildKeywords = GetKeywordsForSystem(objSystem, "")

                objSystem.QUAVOVEXPlusProduct = GetNBSPlusInfoForSystem(objSystem, m_objExporter.Specification)
                If objSystem.QUAVOVEXPlusProduct IsNot Nothing Then
                    m_objExporter.QUAVOVEXPlusManufactures.Add(objSystem.QUAVOVEXPlusProduct)
                End If

                m_objCurrentSystemXML = objXDoc

                For Each objC As clsExportClause In objSystem.ChildClauses
                    SecondPassOverClauses(objC)

                Next

                objWS.ChildSystems.Add(objSystem)
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Flattens a keyword tree into objReturnObject, which is passed ByRef so the recursive calls
    ''' all add to one list. A keyword is added only if PrV/Txt has at least one RlEnt. Its children
    ''' are still searched when it has Pr values but no RlEnt.
    ''' </summary>
    Public Function GetListOfKeywordsWithRelationships(ByVal objListOfKeywords As List(Of clsExportKeyword), Optional ByRef objReturnObject As List(Of clsExportKeyword) = Nothing) As List(Of clsExportKeyword)
        'need to check the keywords have children with in turn non-empty relationship elements as many have a loose answer being displayed as a blank entry and no related clauses
        'also not having that blank entry shouldn't add it to the list of keywords

        If objReturnObject Is Nothing Then
            objReturnObject = New List(Of clsExportKeyword)
        End If

        Try
            For Each objK As clsExportKeyword In objListOfKeywords
                Try
                    Dim blnHasOnly1rlEntForWhichTheresAVisibleClauseRef As Boolean = False

                    ' Worked cases: a keyword with two RlEnt under PrV/Txt is added, and so are
                    ' its qualifying descendants. A keyword with no RlEnt but some PrV/Pr is not
                    ' added, but its children are searched. A keyword with neither is skipped
                    ' together with its whole subtree.
                    If objK.XML.Elements("PrV").Elements("Txt").Elements("RlEnt") Is Nothing = True Or objK.XML.Elements("PrV").Elements("Txt").Elements("RlEnt").Count = 0 Then
                        blnHasOnly1rlEntForWhichTheresAVisibleClauseRef = True
                        If objK.XML.Elements("PrV").Elements("Pr").ToArray.Count = 0 Then
                            Continue For
                        End If
                    Else
                        blnHasOnly1rlEntForWhichTheresAVisibleClauseRef = False
                    End If

                    If blnHasOnly1rlEntForWhichTheresAVisibleClauseRef = False Then
                        objReturnObject.Add(objK)
                    End If

                    ' The recursive call returns the same list instance, so its return value is
                    ' not needed. An exception from one keyword, such as ChildKeywords being
                    ' Nothing, is logged and the loop moves to the next keyword.
                    GetListOfKeywordsWithRelationships(objK.ChildKeywords, objReturnObject)
                Catch ex As Exception
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                End Try
            Next

            ' The list comes back in depth-first order: a parent keyword comes before the keywords
            ' found beneath it.
            Return objReturnObject
        Catch ex As Exception

            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Return Nothing
        End Try
    End Function

#End Region

#Region "Worksection"

    ''' <summary>
    ''' Builds the system-ordered model. Each notation found in a page's ClsG becomes a level-0
    ''' group, with its child and grandchild classification items as levels 1 and 2. ProcessSystems
    ''' fills the systems in at level 2. Exclusion then rolls upward, so a group is excluded when
    ''' every child beneath it is.
    ''' </summary>
    Public Sub BuildExportSystemsModel()
        Try
            Dim objSystems As New List(Of clsExportItem)
            Dim objWS As clsExportGroup

            Dim lstAllClauseGroups As New List(Of String)

            ' Collects distinct ClsG values, spec pages first and then prelim pages. The order of
            ' first appearance becomes the order of top-level groups. Both document lists must be
            ' non-Nothing here.
            For Each xdoc In m_objExporter.XSpecDoc
                Dim strClauseGroup As String = xdoc.Elements("QUAVOVEXPage").Elements("PInf").Elements("ClsG").Value
                If lstAllClauseGroups.Contains(strClauseGroup) = False Then
                    lstAllClauseGroups.Add(strClauseGroup)
                End If
            Next

            For Each xdoc In m_objExporter.XPrelimDoc
                Dim strClauseGroup As String = xdoc.Elements("QUAVOVEXPage").Elements("PInf").Elements("ClsG").Value
                If lstAllClauseGroups.Contains(strClauseGroup) = False Then
                    lstAllClauseGroups.Add(strClauseGroup)
                End If
            Next

            'Final check here for potential error due to no specification or project management content
            If lstAllClauseGroups.Count = 0 Then
                Throw New Exception("No Specification or Project Management content found")
            End If

            For Each strNot As String In lstAllClauseGroups
                ' A notation with no matching classification item is skipped without a log entry.
                Dim objCI As DorvaBex.ClassificationItem = m_objExporter.Specification.GetClassificationItemByCawsNotation(strNot)
                If objCI IsNot Nothing Then
                    objWS = New clsExportGroup(objCI, "0")

                    For Each objC As DorvaBex.ClassificationItem In objCI.GetChildClassificationItems(True)
                        Dim objS As New clsExportGroup(objC, "1")
                        objS.ParentGroup = objWS
                        For Each objCC As DorvaBex.ClassificationItem In objC.GetChildClassificationItems(True)
                            Dim objSS As New clsExportGroup(objCC, "2")
                            objSS.ParentGroup = objS
                            ProcessSystems(objSS, objCC.GetEntitiesByNotation)
                            ' A level-2 group stays included only if at least one of its systems
                            ' is both visible and not excluded. A group with no systems, or with
                            ' only hidden systems, ends up excluded.
                            Dim bIsExcluded As Boolean = True
                            For Each objE In objSS.ChildSystems
                                If objE.IsVisible And objE.IsExcluded = False Then
                                    bIsExcluded = False
                                End If
                            Next

                            If bIsExcluded Then
                                objSS.IsExcluded = True
                            End If

                            objS.ChildGroups.Add(objSS)
                        Next
                        'working on the sections here
                        Dim allSubCategoriesAreExcluded As Boolean = True

                        ' A level-1 group is excluded when all of its level-2 children are,
                        ' including when it has none. The level-0 rollup below uses the same rule.
                        ' A writer can therefore check only the lowest level and still get the
                        ' same result.
                        For Each child In objS.ChildGroups
                            If child.IsExcluded = False Then
                                allSubCategoriesAreExcluded = False
                            End If
                        Next

                        If allSubCategoriesAreExcluded Then
                            objS.IsExcluded = True
                        End If

                        objWS.ChildGroups.Add(objS)
                    Next

                    'working on divisions here
                    Dim allSectionsAreExcluded As Boolean = True

                    For Each child In objWS.ChildGroups
                        If child.IsExcluded = False Then
                            allSectionsAreExcluded = False
                        End If
                    Next

                    If allSectionsAreExcluded Then
                        objWS.IsExcluded = True
                    End If

                    ' Classification items go to Sections and everything else goes to Prelims. Of
                    ' the writers here, only the CSV output walks Prelims.
                    If objCI.Type = DorvaBex.ClassificationItem.ClassificationItemType.Classification Then
                        m_objExporter.Sections.Add(objWS)
                    Else
                        m_objExporter.Prelims.Add(objWS)
                    End If
                End If
            Next
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' The rethrow keeps only the message. The calling Do* method logs it again and
            ' rethrows once more.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The ClauseGroup picks where the Pr elements come from. "system outline" reads the first EBdy
    ''' of the page's SYSTEM Ent of the system's ID, and "prelim clause" reads the system XML's own
    ''' EBdy. Any other group reads the CLAUSE Ent of its ID. A missing Ent or EBdy throws, is logged,
    ''' and Nothing is returned.
    ''' </summary>
    Public Function GetKeywordsForSystem(ByVal objParentSystem As clsExportSystem, ByVal strKeywordTree As String) As List(Of clsExportKeyword)
        Dim retList As New List(Of clsExportKeyword)
        Dim xPrOnlyEls() As XElement
        Try

            If objParentSystem.ClauseGroup.ToLower = "system outline" Then
                xPrOnlyEls = objParentSystem.XML.Descendants("Ent").Where(Function(e) e.Elements("PInf").Elements("Tpe").Value = "SYSTEM" And e.Elements("ID").Value = objParentSystem.ID).FirstOrDefault.Elements("EBdy").FirstOrDefault.Elements("Pr").ToArray
            ElseIf objParentSystem.ClauseGroup.ToLower = "prelim clause" Then
                xPrOnlyEls = objParentSystem.XML.Elements("EBdy").Elements("Pr").ToArray
            Else
                xPrOnlyEls = objParentSystem.XML.Descendants("Ent").Where(Function(e) e.Elements("PInf").Elements("Tpe").Value = "CLAUSE" And e.Elements("ID").Value = objParentSystem.ID).FirstOrDefault.Elements("EBdy").FirstOrDefault.Elements("Pr").ToArray
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Return Nothing
        End Try

        ' A body with no keywords gives an empty list, so the system is still exported.
        If xPrOnlyEls Is Nothing OrElse xPrOnlyEls.Length = 0 Then
            Return retList
        End If

        ' Each Pr element becomes one top-level keyword tied to the parent system. A Pr that fails
        ' to construct is logged and left out, and the rest are still returned.
        For Each objChildK As XElement In xPrOnlyEls
            Try

                Dim objTopKeyword As New clsExportKeyword(objChildK, objParentSystem, Nothing, "0", m_objExporter.Specification)
                retList.Add(objTopKeyword)
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            End Try
        Next
        Return retList
    End Function

    ''' <summary>
    ''' Only the direct Pr children of the clause's first EBdy are read. A clause with no EBdy gives
    ''' Nothing, and an EBdy with no Pr gives an empty list.
    ''' </summary>
    Public Function GetKeywordsForClause(ByVal objParentClause As clsExportClause, ByVal strKeywordTree As String) As List(Of clsExportKeyword)
        Dim retList As New List(Of clsExportKeyword)
        Dim xEBdyEls() As XElement
        Try
            'the issue here is that the keywords are in edition bodies with pr elements that are immediate children, as such going to have to alter how we find these elements
            'it is also worth remembering that they might need an  edition name to specified first
            Dim xEBdyEl As XElement = objParentClause.XML.Elements("EBdy").FirstOrDefault()
            Try
                xEBdyEls = xEBdyEl.Elements("Pr").ToArray
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Return Nothing
            End Try

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Return Nothing
        End Try

        If xEBdyEls Is Nothing OrElse xEBdyEls.Length = 0 Then
            Return retList
        End If

        ' Same construction as for systems, but the parent is the clause. XML is set again to the
        ' Pr element right after construction.
        For Each objChildK As XElement In xEBdyEls
            Try
                Dim objTopKeyword As New clsExportKeyword(objChildK, objParentClause, Nothing, "0", m_objExporter.Specification)
                objTopKeyword.XML = objChildK
                retList.Add(objTopKeyword)
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            End Try
        Next
        Return retList
    End Function

    ''' <summary>
    ''' Only top-level keywords are searched. The first one whose Name is "1" builds the object from
    ''' its XML, and if one is found, the first keyword named "16692" supplies ProductReference. If
    ''' no "1" keyword exists, Nothing is returned and the caller records no product.
    ''' </summary>
    Public Function GetNBSPlusInfoForSystem(objSystem As clsExportSystem, objSpec As DorvaBex.Specification) As clsQUAVOVEXPlusExportObject
        Dim objNBSPlus As clsQUAVOVEXPlusExportObject = Nothing
        For Each objK In objSystem.ChildKeywords
            If objK.Name = "1" Then
                objNBSPlus = New clsQUAVOVEXPlusExportObject(objK.XML, objSpec)

                Exit For
            End If
        Next
        If objNBSPlus IsNot Nothing Then
            For Each objK In objSystem.ChildKeywords
                If objK.Name = "16692" Then
                    objNBSPlus.ProductReference = objK.Value

                    Exit For
                End If
            Next
        End If

        Return objNBSPlus
    End Function

    ''' <summary>
    ''' Matches on KeywordID rather than Name. If the first "30" keyword yields no
    ''' ManufacturerTextName, Nothing is returned at once and any later "30" keywords are not tried.
    ''' Otherwise the first "1191" keyword sets ProductReference.
    ''' </summary>
    Public Function GetNBSPlusInfoForClause(objClause As clsExportClause, objSpec As DorvaBex.Specification) As clsQUAVOVEXPlusExportObject
        Dim objNBSPlus As clsQUAVOVEXPlusExportObject = Nothing
        For Each objK In objClause.ChildKeywords
            If objK.KeywordID = "30" Then

                objNBSPlus = New clsQUAVOVEXPlusExportObject(objK.XML, objSpec)

                If objNBSPlus.ManufacturerTextName IsNot Nothing Then
                    Exit For

                Else
                    objNBSPlus = Nothing
                    Return Nothing
                End If

            End If
        Next
        If objNBSPlus IsNot Nothing Then
            For Each objK In objClause.ChildKeywords
                If objK.KeywordID = "1191" Then

                    objNBSPlus.ProductReference = objK.Value

                    Exit For

                End If
            Next
        End If

        Return objNBSPlus
    End Function

    ''' <summary>
    ''' For every keyword that has relationships, each RlEnt under its PrV becomes one clause. Each
    ''' clause gets its entity by Guid, its Ent from the page XML, a group from ClsNum, parent
    ''' links, keywords and product info, plus its own children by recursion. A clause linked twice
    ''' appears twice, since nothing removes duplicates.
    ''' </summary>
    Public Function GetClauses(ByVal objParentSystem As clsExportSystem, ByVal objParentClause As clsExportClause, ByVal objParentKeyword As clsExportKeyword, ByVal bIsSystem As Boolean, ByVal bExportAsSystem As Boolean, Optional intRecursionCount As Integer = 0) As List(Of clsExportClause)
        Dim retList As New List(Of clsExportClause)

        ' The counter starts at 0 from ProcessSystems and goes up by one per nesting level. A call
        ' made with 10 returns an empty list, so clauses at depth 9 end up with no children.
        If intRecursionCount > RECURSE_LIMIT Then
            Return retList
        End If

        Try
            Dim lstAllKeywords As New List(Of clsExportKeyword)
            ' When bIsSystem is False, objParentClause must be set, because its keywords are the
            ' source. When it is True, the system's keywords are used.
            If bIsSystem = False Then
                lstAllKeywords = objParentClause.ChildKeywords
            Else
                lstAllKeywords = objParentSystem.ChildKeywords
            End If

            Dim lstAllVisibleKeywords As New List(Of clsExportKeyword)
            ' The flattened list includes nested keywords, so clauses linked from a keyword deep
            ' in the tree still land in this same retList, each with that keyword as
            ' ParentKeyword.
            lstAllVisibleKeywords = GetListOfKeywordsWithRelationships(lstAllKeywords)
            For Each objCK In lstAllVisibleKeywords
                Dim strTempNot As String = objCK.ItemNotation

                ' Descendants finds RlEnt at any depth under PrV, which is wider than the
                ' PrV/Txt/RlEnt test used to select the keyword.
                Dim relEles As XElement() = objCK.XML.Elements("PrV").Descendants("RlEnt").ToArray
                For Each relEle As XElement In relEles
                    Try
                        Dim objID As String = relEle.@id
                        ' The id attribute has to parse as a Guid. A missing or malformed id
                        ' throws, is logged, and only that one link is skipped.
                        Dim objExportClause As New clsExportClause(m_objExporter.Specification.GetEntityByID(New Guid(objID)), m_objExporter.Specification)
                        Dim objXEls As XElement
                        If bExportAsSystem = True Then
                            Dim strNotList() As String = objExportClause.ItemNotation.Split(New Char() {"/"c})
                            Dim strItemNot As String = (strNotList(0)).Replace("-", "_")
                            ' The page is matched by the clause's own UnformattedNotation. When no
                            ' spec page carries it, the Ent is searched in the current system's
                            ' page, matched by Not and ClsSuf.
                            Dim objXDoc As XDocument = m_objExporter.XSpecDoc.Where(Function(x) x.Elements("QUAVOVEXPage").Elements("Not").Value = objExportClause.UnformattedNotation).FirstOrDefault
                            If objXDoc IsNot Nothing Then
                                objXEls = objXDoc.Descendants("Ent").Where(Function(e) e.Elements("Not").Value = objExportClause.UnformattedNotation And e.Elements("PInf").Elements("ClsSuf").Value = objExportClause.Type).FirstOrDefault
                            Else
                                objXEls = m_objCurrentSystemXML.Descendants("Ent").Where(Function(e) e.Elements("Not").Value = objExportClause.UnformattedNotation And e.Elements("PInf").Elements("ClsSuf").Value = objExportClause.Type).FirstOrDefault

                            End If
                        Else
                            ' Worksection path: the page comes from the first "/"-separated part
                            ' of ItemNotation, with "-" turned into "_". For example, "A-10/2"
                            ' looks for page "A_10". If that page is missing, FirstOrDefault gives
                            ' Nothing, the chain throws, and the link is logged and skipped.
                            Dim sItemNot As String = ""
                            Dim strNotList() As String = objExportClause.ItemNotation.Split(New Char() {"/"c})
                            sItemNot = strNotList(0)
                            sItemNot = sItemNot.Replace("-", "_")
                            objXEls = m_objExporter.XSpecDoc.Where(Function(x) x.Elements("QUAVOVEXPage").Elements("Not").Value = sItemNot).FirstOrDefault.Descendants("Ent").Where(Function(e) e.Elements("Not").Value = objExportClause.UnformattedNotation And e.Elements("PInf").Elements("ClsSuf").Value = objExportClause.Type).FirstOrDefault
                        End If
                        Dim numberAsString As String = ""
                        If objXEls IsNot Nothing Then
                            numberAsString = objXEls.Elements("PInf").Elements("ClsNum").Value
                        End If
                        numberAsString = objXEls.Elements("PInf").Elements("ClsNum").Value
                        Dim numberAsInt As Integer = 0

                        ' The same ClsNum-to-group ranges as in ProcessWorksections. For example,
                        ' "612" becomes 612 and falls in "Execution", while a non-numeric value
                        ' leaves ClauseGroup unchanged.
                        If IsNumeric(numberAsString) Then
                            numberAsInt = CInt(numberAsString)
                        End If


                        Select Case numberAsInt

                            Case 101 To 199
                                objExportClause.ClauseGroup = "System outline"
                            Case 200 To 299
                                objExportClause.ClauseGroup = "System performance"
                            Case 300 To 499
                                objExportClause.ClauseGroup = "Products"
                            Case 500 To 599
                                objExportClause.ClauseGroup = "Custom made products"
                            Case 600 To 799
                                objExportClause.ClauseGroup = "Execution"
                            Case 800 To 899
                                objExportClause.ClauseGroup = "System completion"
                            Case 900 To 999
                                objExportClause.ClauseGroup = "System facility management"

                        End Select

                        ' ParentKeyword is the keyword whose RlEnt produced this clause, and the
                        ' CSV writer puts its notation in the parent column. ParentSystem is
                        ' always the top system, even for deeply nested clauses.
                        objExportClause.ParentClause = objParentClause
                        objExportClause.ParentSystem = objParentSystem
                        objExportClause.ParentKeyword = objCK
                        objExportClause.XML = objXEls
                        ' XML must be set before GetKeywordsForClause, which reads its EBdy. A
                        ' missing Ent makes these lines throw, so the link is dropped.
                        objExportClause.IsVisible = objXEls.Elements("isVisible").Value
                        objExportClause.IsParked = objXEls.Elements("isParked").Value
                        Dim objXEBdyEl As XElement = objXEls.Elements("EBdy").FirstOrDefault()

                        objExportClause.ChildKeywords = GetKeywordsForClause(objExportClause, "")

                        objExportClause.QUAVOVEXPlusProduct = GetNBSPlusInfoForClause(objExportClause, m_objExporter.Specification)

                        If objExportClause.QUAVOVEXPlusProduct IsNot Nothing Then
                            m_objExporter.QUAVOVEXPlusManufactures.Add(objExportClause.QUAVOVEXPlusProduct)
                        End If

                        ' Children are gathered from this clause's own keywords (bIsSystem False).
                        ' The same system and lookup mode are passed down, so every nested clause
                        ' shares one ParentSystem.
                        objExportClause.ChildClauses = GetClauses(objParentSystem, objExportClause, objCK, False, bExportAsSystem, intRecursionCount + 1)
                        retList.Add(objExportClause)
                    Catch ex As Exception
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                    End Try
                Next
            Next
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' If the keyword filtering itself fails, the clauses collected so far are still
            ' returned.
            Return retList

        End Try

        Return retList
    End Function

    ''' <summary>
    ''' Same three-level build and exclusion rollup as BuildExportSystemsModel. The only difference
    ''' is that level-2 groups are filled by ProcessWorksections, so each system's group comes from
    ''' its clause number.
    ''' </summary>
    Public Sub BuildExportWorksectionsModel()
        Try
            Dim objSystems As New List(Of clsExportItem)
            Dim objWS As clsExportGroup

            Dim lstAllClauseGroups As New List(Of String)

            For Each xdoc In m_objExporter.XSpecDoc
                Dim strClauseGroup As String = xdoc.Elements("QUAVOVEXPage").Elements("PInf").Elements("ClsG").Value
                If lstAllClauseGroups.Contains(strClauseGroup) = False Then
                    lstAllClauseGroups.Add(strClauseGroup)
                End If
            Next

            For Each xdoc In m_objExporter.XPrelimDoc
                Dim strClauseGroup As String = xdoc.Elements("QUAVOVEXPage").Elements("PInf").Elements("ClsG").Value
                If lstAllClauseGroups.Contains(strClauseGroup) = False Then
                    lstAllClauseGroups.Add(strClauseGroup)
                End If
            Next

            'Final check here for potential error due to no specification or project management content
            If lstAllClauseGroups.Count = 0 Then
                Throw New Exception("No Specification or Project Management content found")
            End If

            For Each strNot As String In lstAllClauseGroups
                Dim objCI As DorvaBex.ClassificationItem = m_objExporter.Specification.GetClassificationItemByCawsNotation(strNot)
                If objCI IsNot Nothing Then
                    objWS = New clsExportGroup(objCI, "0")

                    For Each objC As DorvaBex.ClassificationItem In objCI.GetChildClassificationItems(True)
                        Dim objS As New clsExportGroup(objC, "1")
                        objS.ParentGroup = objWS
                        For Each objCC As DorvaBex.ClassificationItem In objC.GetChildClassificationItems(True)
                            Dim objSS As New clsExportGroup(objCC, "2")
                            objSS.ParentGroup = objS
                            ProcessWorksections(objSS, objCC.GetEntitiesByNotation)
                            Dim bIsExcluded As Boolean = True
                            For Each objE In objSS.ChildSystems
                                If objE.IsVisible And objE.IsExcluded = False Then
                                    bIsExcluded = False
                                End If
                            Next

                            If bIsExcluded Then
                                objSS.IsExcluded = True
                            End If

                            objS.ChildGroups.Add(objSS)
                        Next
                        'working on the sections here
                        Dim allSubCategoriesAreExcluded As Boolean = True

                        For Each child In objS.ChildGroups
                            If child.IsExcluded = False Then
                                allSubCategoriesAreExcluded = False
                            End If
                        Next

                        If allSubCategoriesAreExcluded Then
                            objS.IsExcluded = True
                        End If

                        objWS.ChildGroups.Add(objS)
                    Next

                    'working on divisions here
                    Dim allSectionsAreExcluded As Boolean = True

                    For Each child In objWS.ChildGroups
                        If child.IsExcluded = False Then
                            allSectionsAreExcluded = False
                        End If
                    Next

                    If allSectionsAreExcluded Then
                        objWS.IsExcluded = True
                    End If

                    If objCI.Type = DorvaBex.ClassificationItem.ClassificationItemType.Classification Then
                        m_objExporter.Sections.Add(objWS)
                    Else
                        m_objExporter.Prelims.Add(objWS)
                    End If
                End If
            Next
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' When the shared included sub-section list has any entries, each clause's visibility is
    ''' replaced by whether its ClauseGroup is in that list. This can hide a clause that was visible
    ''' in the XML or show one that was hidden. An empty list leaves the XML flags as they are.
    ''' </summary>
    Private Sub SecondPassOverClauses(ByRef objClause As clsExportClause)
        Try
            If ContentManager.SharedManager.ListOfIncludedSubSections.Any Then
                ' List.Contains compares exact strings, so the ClauseGroup casing set by
                ' GetClauses has to match the entries in the list.
                If ContentManager.SharedManager.ListOfIncludedSubSections.Contains(objClause.ClauseGroup) Then
                    objClause.IsVisible = True
                Else
                    objClause.IsVisible = False
                End If
            End If

            For Each o In objClause.ChildClauses
                SecondPassOverClauses(o)

            Next
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

#Region "Revit TXT Export"

    ''' <summary>
    ''' Cancelling the file picker returns False before any model is built. Otherwise the result is
    ''' whatever OutputToRevit returns, which is True unless it throws.
    ''' </summary>
    Public Function DoRevit(bIsOrderedBySystem As Boolean) As Boolean
        Dim bSuccess As Boolean = False
        Try

            Dim objResult As FilePickerResult = m_objListener.FilePicker(m_objExporter.FilePathSuggest, m_objExporter.FileNameSuggest, "txt", "TXT files (*.txt)|*.txt")

            If objResult.Result = DialogResult.OK Then
                FileOutput = objResult.FileName

                ' Progress stays at 0. The second array item carries the status text, and the
                ' first is left Nothing.
                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Building export model"})
                If bIsOrderedBySystem = True Then
                    BuildExportSystemsModel()
                Else
                    BuildExportWorksectionsModel()
                End If

                ' The warning only informs the user. The export still runs whatever clause groups
                ' are present.
                Dim lstOutputClauses As List(Of String) = ReturnListOfOutputClauses()
                If bIsOrderedBySystem Then
                    If lstOutputClauses.Contains("products") = False And lstOutputClauses.Contains("custom made products") = False And lstOutputClauses.Contains("system outline") = False Then
                        MsgBox("With the current publishing options, this export will only contain systems.", , "Warning")
                    End If
                End If

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Outputting export model"})
                bSuccess = OutputToRevit(m_objExporter, objResult.FileName)


            Else
                Return False
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try

        Return bSuccess
    End Function

    ''' <summary>
    ''' Walks Sections only. Each included level-2 group writes a tab-separated header line,
    ''' followed by its visible, included systems. Levels 0 and 1 need no check, because the rollup
    ''' excludes them only when all their level-2 groups are excluded.
    ''' </summary>
    Private Function OutputToRevit(ByVal objExporter As clsExportObject, ByVal strFilename As String) As Boolean

        Try

            ' The StreamWriter constructor creates the file or overwrites an existing one, writing
            ' UTF-8 text.
            Dim sbWriter As New System.IO.StreamWriter(strFilename)

            For Each objC As clsExportGroup In objExporter.Sections
                For Each objSS As clsExportGroup In objC.ChildGroups
                    For Each objS As clsExportGroup In objSS.ChildGroups
                        If Not objS.IsExcluded Then
                            sbWriter.WriteLine(objS.ItemNotation & vbTab & objS.Name)
                            For Each objSys As clsExportSystem In objS.ChildSystems
                                If Not objSys.IsExcluded AndAlso objSys.IsVisible Then
                                    OutputRevitSystem(sbWriter, objSys)
                                End If
                            Next
                        End If
                    Next
                Next
            Next

            sbWriter.Close()

        Catch ex As System.IO.IOException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception("Error using the file: '" & strFilename & "'. Please make sure it is not open or set to read only.")
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Each line has three tab-separated fields: key, name, and the level-2 group notation. The key
    ''' is ItemNotation with DisplayType appended, so ItemNotation "A10" with DisplayType "_2" gives
    ''' "A10_2". Only systems in the system outline, products and custom made products groups write
    ''' a line, but their visible clauses are written either way.
    ''' </summary>
    Public Sub OutputRevitSystem(ByVal sbWriter As IO.StreamWriter, ByVal objSystem As clsExportSystem)
        'StreamWriter
        Dim sNot As String = ""
        If String.IsNullOrEmpty(objSystem.DisplayType) Then
            sNot = objSystem.ItemNotation
        Else
            sNot = objSystem.ItemNotation & objSystem.DisplayType
        End If

        If objSystem.ClauseGroup.ToLower = "system outline" = True Or objSystem.ClauseGroup.ToLower = "products" = True Or objSystem.ClauseGroup.ToLower = "custom made products" = True Then
            sbWriter.WriteLine(sNot & vbTab & objSystem.Name & vbTab & objSystem.ParentGroup.ItemNotation)
        End If

        Try
            If objSystem.ChildClauses IsNot Nothing Then

                For Each objC As clsExportClause In objSystem.ChildClauses
                    ' A hidden or excluded top-level clause is skipped together with its whole
                    ' subtree.
                    If objC.IsExcluded = False AndAlso objC.IsVisible Then
                        OutputRevitClause(sbWriter, objC)
                    End If
                Next
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The clause line uses Type, not DisplayType, as its suffix, and names the parent system's key
    ''' in the third field.
    ''' </summary>
    Public Sub OutputRevitClause(ByRef sbWriter As IO.StreamWriter, ByVal objClause As clsExportClause)
        'StreamWriter
        If objClause.ClauseGroup.ToLower = "system outline" = True Or objClause.ClauseGroup.ToLower = "products" = True Or objClause.ClauseGroup.ToLower = "custom made products" = True Then
            Dim strParentSysNotn As String = ""

            If String.IsNullOrEmpty(objClause.ParentSystem.DisplayType) Then
                strParentSysNotn = objClause.ParentSystem.ItemNotation
            Else
                strParentSysNotn = objClause.ParentSystem.ItemNotation & objClause.ParentSystem.DisplayType
            End If

            If objClause.IsExcluded = False AndAlso objClause.IsVisible Then
                If String.IsNullOrEmpty(objClause.Type) Then
                    sbWriter.WriteLine(objClause.ItemNotation & vbTab & objClause.Name & vbTab & strParentSysNotn)
                Else
                    sbWriter.WriteLine(objClause.ItemNotation & objClause.Type & vbTab & objClause.Name & vbTab & strParentSysNotn)
                End If
            End If
        End If

        ' Children are visited whatever this clause's group or visibility is. A nested clause can
        ' therefore be written under a parent that was not, and each child filters only on its own
        ' flags.
        For Each objC As clsExportClause In objClause.ChildClauses
            OutputRevitClause(sbWriter, objC)
        Next
    End Sub

#End Region

#Region "Generic CSV Export"

    ''' <summary>
    ''' Returns True after any completed export, since OutputToCSV's result is not used. A cancelled
    ''' picker returns False without building anything.
    ''' </summary>
    Public Function DoCSV(bIsOrderedBySystem As Boolean) As Boolean
        Dim bSuccess As Boolean = True

        Try

            Dim objResult As FilePickerResult = m_objListener.FilePicker(m_objExporter.FilePathSuggest, m_objExporter.FileNameSuggest, "csv", "CSV files (*.csv)|*.csv")


            If objResult.Result = DialogResult.OK Then
                FileOutput = objResult.FileName

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Building export model"})
                If bIsOrderedBySystem = True Then
                    BuildExportSystemsModel()
                Else
                    BuildExportWorksectionsModel()
                End If

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Outputting export model"})
                OutputToCSV(m_objExporter, objResult.FileName)


            Else
                Return False
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try

        Return bSuccess
    End Function

    ''' <summary>
    ''' Every row has five quoted fields: notation, parent notation, type, name and value. Prelims
    ''' are written before Sections. Group rows are written even when the group is excluded, and
    ''' only their contents are skipped.
    ''' </summary>
    Private Function OutputToCSV(ByVal objExporter As clsExportObject, ByVal strFilename As String) As Boolean

        Try

            Dim sbWriter As New System.IO.StreamWriter(strFilename)

            For Each objC As clsExportGroup In objExporter.Prelims
                ' A level-0 row has an empty parent field. Lower group rows name their
                ' ParentGroup. Field values are inserted as they are, inside the quotes.
                sbWriter.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objC.ItemNotation, "", "", objC.Name, ""))
                If objC.IsExcluded = False Then
                    For Each objSS As clsExportGroup In objC.ChildGroups
                        sbWriter.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objSS.ItemNotation, objSS.ParentGroup.ItemNotation, "", objSS.Name, ""))
                        If objSS.IsExcluded = False Then
                            For Each objS As clsExportGroup In objSS.ChildGroups
                                sbWriter.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objS.ItemNotation, objS.ParentGroup.ItemNotation, "", objS.Name, ""))
                                If objS.IsExcluded = False Then
                                    For Each objSys As clsExportSystem In objS.ChildSystems
                                        If objSys.IsExcluded = False AndAlso objSys.IsVisible Then
                                            OutputCSVSystem(sbWriter, objSys)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If
            Next

            For Each objC As clsExportGroup In objExporter.Sections
                sbWriter.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objC.ItemNotation, "", "", objC.Name, ""))
                If objC.IsExcluded = False Then
                    For Each objSS As clsExportGroup In objC.ChildGroups
                        sbWriter.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objSS.ItemNotation, objSS.ParentGroup.ItemNotation, "", objSS.Name, ""))
                        If objSS.IsExcluded = False Then
                            For Each objS As clsExportGroup In objSS.ChildGroups
                                sbWriter.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objS.ItemNotation, objS.ParentGroup.ItemNotation, "", objS.Name, ""))
                                If objS.IsExcluded = False Then
                                    For Each objSys As clsExportSystem In objS.ChildSystems
                                        If objSys.IsExcluded = False AndAlso objSys.IsVisible Then
                                            OutputCSVSystem(sbWriter, objSys)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If
            Next

            sbWriter.Close()

        Catch ex As System.IO.IOException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception("Error using the file: '" & strFilename & "'. Please make sure it is not open or set to read only.")

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' A system row uses ItemNotation with DisplayType appended as its notation, and Type as its
    ''' classifier. Top-level keywords come next, each in its own Try, then clauses, so a failure in
    ''' one does not stop its siblings.
    ''' </summary>
    Public Sub OutputCSVSystem(ByRef sbWrite As System.IO.StreamWriter, ByVal objSystem As clsExportSystem)
        If objSystem.IsExcluded = False Then
            sbWrite.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objSystem.ItemNotation & objSystem.DisplayType, objSystem.ParentGroup.ItemNotation, objSystem.Type, objSystem.Name, ""))
            For Each objK In objSystem.ChildKeywords
                Logging.WriteLogEntry(Logging.enumItemSeverity.Verbose, objK.KeywordID)
                Try
                    OutputCSVKeyword(sbWrite, objK)
                Catch ex As Exception
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                End Try
            Next
            For Each objC As clsExportClause In objSystem.ChildClauses
                Try
                    OutputCSVClauses(sbWrite, objC)
                Catch ex As Exception
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hidden or excluded keywords are skipped along with their children. The parent field depends
    ''' on the nearest parent in the order keyword, then clause, then system.
    ''' </summary>
    Public Sub OutputCSVKeyword(ByRef sbWrite As System.IO.StreamWriter, ByVal objKeyword As clsExportKeyword)
        If objKeyword.IsExcluded = False AndAlso objKeyword.IsVisible Then
            Dim strParentItemNot As String = ""
            Dim strParentClassifier As String = ""
            Dim strDisplayType As String = ""

            ' For a nested keyword, the classifier comes from the clause if one is set, otherwise
            ' from the system. strDisplayType stays empty, so no suffix is added to either
            ' notation.
            If objKeyword.ParentKeyword IsNot Nothing Then ' Parent is Keyword
                strParentItemNot = objKeyword.ParentKeyword.ItemNotation
                If objKeyword.ParentClause IsNot Nothing Then
                    strParentClassifier = objKeyword.ParentClause.Type
                ElseIf objKeyword.ParentSystem IsNot Nothing Then
                    strParentClassifier = objKeyword.ParentSystem.Type
                End If
            ElseIf objKeyword.ParentClause IsNot Nothing Then ' Parent is Clause
                strParentItemNot = objKeyword.ParentClause.ItemNotation
                strParentClassifier = objKeyword.ParentClause.Type
                strDisplayType = objKeyword.ParentClause.DisplayType
            ElseIf objKeyword.ParentSystem IsNot Nothing Then ' Parent is System
                strParentItemNot = objKeyword.ParentSystem.ItemNotation
                strParentClassifier = objKeyword.ParentSystem.Type
                strDisplayType = objKeyword.ParentSystem.DisplayType
            End If


            ' DisplayType is added to the parent notation only when there is a classifier. For
            ' example, a clause "A10" with Type "x" and DisplayType "_2" gives parent "A10_2",
            ' while an empty Type leaves "A10".
            If String.IsNullOrEmpty(strParentClassifier) = False Then
                strParentItemNot = strParentItemNot & strDisplayType
            End If

            ' Replace removes each pair of spaces entirely, so "a  b" becomes "ab" and three
            ' spaces shrink to one. A Nothing Value would throw here, and OutputCSVSystem's Try
            ' catches it.
            sbWrite.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objKeyword.ItemNotation & strDisplayType, strParentItemNot, strParentClassifier, objKeyword.Name, objKeyword.Value.Replace("  ", "")))
            If objKeyword.ChildKeywords IsNot Nothing Then
                For Each objC As clsExportKeyword In objKeyword.ChildKeywords
                    OutputCSVKeyword(sbWrite, objC)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the keyword writer, this one fills the parent field only from ParentKeyword, the
    ''' keyword whose link produced the clause. A hidden or excluded clause hides its keywords and
    ''' every nested clause.
    ''' </summary>
    Public Sub OutputCSVClauses(ByRef sbWrite As System.IO.StreamWriter, ByVal objClause As clsExportClause)
        If objClause.IsExcluded = False And objClause.IsVisible = True Then
            Logging.WriteLogEntry(Logging.enumItemSeverity.Verbose, objClause.ItemNotation)
            Dim strParentItemNot As String = ""
            If objClause.ParentKeyword IsNot Nothing Then strParentItemNot = objClause.ParentKeyword.ItemNotation

            sbWrite.WriteLine(String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}""", objClause.ItemNotation & objClause.DisplayType, strParentItemNot, objClause.Type, objClause.Name, ""))
            For Each objK In objClause.ChildKeywords
                OutputCSVKeyword(sbWrite, objK)
            Next
            For Each objC As clsExportClause In objClause.ChildClauses
                OutputCSVClauses(sbWrite, objC)
            Next
        End If
    End Sub

#End Region

#Region "Autodesk Revit MDB Export"


    ''' <summary>
    ''' Always builds the worksection-ordered model. The steps run in fixed order: BuildMDBXML fills
    ''' the elements that OutputToMDB then saves and hands to the external program.
    ''' </summary>
    Public Function DoAutodeskMDB() As Boolean
        Dim bSuccess As Boolean = True
        ' A fresh key list for each export, so key clashes are checked only within this export.
        m_LstOfUsedKeysForMDB = New List(Of String)


        Try

            Dim objResult As FilePickerResult = m_objListener.FilePicker(m_objExporter.FilePathSuggest, m_objExporter.FileNameSuggest, "mdb", "MDB files (*.mdb)|*.mdb")


            If objResult.Result = DialogResult.OK Then
                FileOutput = objResult.FileName

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Building export model"})
                BuildExportWorksectionsModel()

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Outputting export model"})
                BuildMDBXML(m_objExporter)

                OutputToMDB(objResult.FileName)


            Else
                Return False
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try

        Return bSuccess
    End Function

    ''' <summary>
    ''' Writes one Grp per included level-0 group and one per included level-2 group, pointed
    ''' straight at its level-0 parent. Level-1 groups get no Grp of their own. Systems become
    ''' KeyNotes under their level-2 group's ID.
    ''' </summary>
    Public Sub BuildMDBXML(ByVal objExporter As clsExportObject)
        m_objExportMDBXML = New XElement("MDBEXPORT", "")
        m_objExportMDBGroups = New XElement("Groups", "")
        m_objExportMDBKeyNotes = New XElement("KeyNotes", "")
        ' ID ranges keep the kinds apart: level-0 groups count up from 1, and level-2 groups from
        ' 10001 across the whole export. For example, two data groups under the first top group
        ' get 10001 and 10002, both with Parent 1, and the next top group's first data group gets
        ' 10003.
        Dim intGrpId As Integer = 1
        Dim intSubGrpId As Integer = 1001
        Dim intSystemGroupId As Integer = 10001
        Dim intSystemId As Integer = 100001
        Dim eleExportDoc As XElement
        eleExportDoc = New XElement("MDBEXPORT")

        For Each objC As clsExportGroup In objExporter.Sections
            If objC.IsExcluded = False Then
                '--add doc elements-needs GrpId,ParentId,Group,Description
                AddToGroupXML(intGrpId.ToString, "0", objC.ItemNotation, objC.Name, "False")

                For Each objSS As clsExportGroup In objC.ChildGroups
                    If objSS.IsExcluded = False Then
                        For Each objS As clsExportGroup In objSS.ChildGroups
                            ' Excluded level-2 groups consume no ID, because the counter moves
                            ' only inside this If.
                            If objS.IsExcluded = False Then

                                'Write out data group
                                AddToGroupXML(intSystemGroupId.ToString, intGrpId.ToString, objS.ItemNotation, objS.Name, "False")

                                For Each objSys As clsExportSystem In objS.ChildSystems
                                    If objSys.IsExcluded = False AndAlso objSys.IsVisible Then
                                        Try
                                            AddMDBSystem(objSys, intSystemGroupId, intSystemId)
                                        Catch ex As Exception
                                            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                                        End Try
                                    End If
                                Next
                                intSystemGroupId = intSystemGroupId + 1

                            End If
                        Next
                        intSubGrpId = intSubGrpId + 1
                    End If
                Next
                intGrpId = intGrpId + 1
            End If
        Next

        ' Groups are added to the root before KeyNotes, so the saved XML lists them in that order.
        m_objExportMDBXML.Add(m_objExportMDBGroups)
        '--add keynotes-needs RecId/ID,Key,Note,ParentGroup
        m_objExportMDBXML.Add(m_objExportMDBKeyNotes)
    End Sub

    ''' <summary>
    ''' One Grp element holds ID, Parent, Group, Description and Modified, in that order. Every
    ''' caller here passes "False" for Modified.
    ''' </summary>
    Private Sub AddToGroupXML(ByVal ID As String, ByVal ParentValue As String, ByVal GroupValue As String, ByVal DescriptionValue As String, ByVal bMod As String)
        Dim eleGroup As XElement = New XElement("Grp")
        Dim eleID As XElement = New XElement("ID", ID)
        eleGroup.Add(eleID)
        Dim eleParent As XElement = New XElement("Parent", ParentValue)
        eleGroup.Add(eleParent)
        Dim eleGrp As XElement = New XElement("Group", GroupValue)
        eleGroup.Add(eleGrp)
        Dim eleDesc As XElement = New XElement("Description", DescriptionValue)
        eleGroup.Add(eleDesc)
        Dim eleMod As XElement = New XElement("Modified", bMod)
        eleGroup.Add(eleMod)
        m_objExportMDBGroups.Add(eleGroup)
    End Sub

    ''' <summary>
    ''' One KeyNote element holds ID, Key, Note and ParentGroup, in that order, all as text.
    ''' </summary>
    Private Sub AddKeyNoteXML(ByVal KNID As String, ByVal pKey As String, ByVal pNote As String, ByVal pParentGroup As String)
        Dim eleKN As XElement = New XElement("KeyNote")
        Dim eleID As XElement = New XElement("ID", KNID)
        eleKN.Add(eleID)
        Dim eleKey As XElement = New XElement("Key", pKey)
        eleKN.Add(eleKey)
        Dim eleNote As XElement = New XElement("Note", pNote)
        eleKN.Add(eleNote)
        Dim eleParentGr As XElement = New XElement("ParentGroup", pParentGroup)
        eleKN.Add(eleParentGr)
        m_objExportMDBKeyNotes.Add(eleKN)
    End Sub

    ''' <summary>
    ''' Only systems in the system outline, products and custom made products groups become key
    ''' notes. Their ID comes from m_IntSystemID, and the ByRef SystemID counter is also advanced.
    ''' </summary>
    Private Sub AddMDBSystem(ByVal objSystem As clsExportSystem, ByVal ParentGroup As Integer, ByRef SystemID As Integer)
        Dim lst As String = objSystem.ClauseGroup.ToLower
        If lst = "system outline" OrElse lst = "products" OrElse lst = "custom made products" Then

            Dim strKEY As String = ""
            Dim strNote As String = ""
            ' With no Type, the key is the plain ItemNotation. Such keys are neither truncated nor
            ' checked against earlier ones.
            If String.IsNullOrEmpty(objSystem.Type) Then
                strKEY = objSystem.ItemNotation
                strNote = objSystem.Name
            Else
                strKEY = objSystem.ItemNotation & objSystem.DisplayType
                strNote = objSystem.Name & " " & objSystem.DisplayType
                ' A key longer than 20 characters is cut to its first 20. If that truncated form
                ' is already in use, the key becomes ItemNotation followed by the number of keys
                ' used so far. For example, with 3 keys used, "A10" gives "A103".
                If strKEY.Length > 20 Then
                    strKEY = strKEY.Substring(0, 20)
                    If m_LstOfUsedKeysForMDB.Contains(strKEY) = True Then
                        strKEY = objSystem.ItemNotation & m_LstOfUsedKeysForMDB.Count
                    End If
                End If
            End If
            Logging.WriteLogEntry(Logging.enumItemSeverity.Verbose, m_IntSystemID)
            Logging.WriteLogEntry(Logging.enumItemSeverity.Verbose, strKEY)

            ' The key is recorded after it is written, so later systems can detect a clash with
            ' it.
            AddKeyNoteXML(m_IntSystemID.ToString, strKEY, strNote, ParentGroup.ToString)
            m_LstOfUsedKeysForMDB.Add(strKEY)
            SystemID += 1
            m_IntSystemID += 1
        End If
    End Sub

    ''' <summary>
    ''' Saves the MDB XML to a temporary file, then runs ExportMDB32.exe from the install folder
    ''' with three arguments: output file, XML file and resources folder. It waits for the program
    ''' to finish, deletes the XML, and turns known exit codes into exceptions.
    ''' </summary>
    Public Sub OutputToMDB(ByVal strFileName As String)
        Dim strInstallLocation As String = ElteNex.Settings.GeneralSettings.InstallLocation

        Dim pathResources As String = System.IO.Path.Combine(strInstallLocation, "Resources")

        ' SpecialFolderOption.Create makes the ApplicationData folder if it does not exist. The
        ' fixed file name means each export overwrites the previous XML.
        Dim pathXML = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData, Environment.SpecialFolderOption.Create), "MDB32Export.xml")

        Try
            Dim standaloneXMlDOc As New XDocument(m_objExportMDBXML)
            standaloneXMlDOc.Save(pathXML)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Dim ioEx As New Exception("Unable to save MDB32Export.xml", ex)
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ioEx.Message)
            Throw ioEx
        End Try


        Dim proc As New System.Diagnostics.Process

        proc.StartInfo.FileName = IO.Path.Combine(strInstallLocation, "ExportMDB32.exe")

        ' Each space becomes the literal token "[Space]", so every path contains no spaces and
        ' stays a single argument in the space-separated, unquoted argument string.
        Dim filePath As String = strFileName.Replace(" ", "[Space]")
        Dim xmlPath As String = pathXML.Replace(" ", "[Space]")
        Dim resourcesPath As String = pathResources.Replace(" ", "[Space]")
        proc.StartInfo.Arguments = filePath & " " & xmlPath & " " & resourcesPath
        ' The hidden window setting applies to the started process. WaitForExit blocks this thread
        ' until the program ends.
        proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

        Try

            proc.Start()
            proc.WaitForExit()

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Dim ex2 As New Exception("Unable to start ExportMDB32.exe", ex)
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex2.Message)
            Throw ex2
        Finally
            ' The Finally runs whether Start succeeded or threw, so the temporary XML is removed
            ' in both cases. A failed delete is only logged.
            If IO.File.Exists(pathXML) Then
                DeleteExportXML(pathXML)
            End If
        End Try

        ' Only exit codes -1 to -5 count as failures, and each has its own message. Zero and any
        ' other code count as success. ExitCode is read only after WaitForExit, and this point is
        ' reached only if Start succeeded.
        ' Where exit codes are a byte (Linux, Mac), -1 to -5 come back as 255 to 251.
        Select Case If(proc.ExitCode > 127 AndAlso proc.ExitCode < 256, proc.ExitCode - 256, proc.ExitCode)
            Case -1
                Dim ex As New Exception("There has been an error exporting to Autodesk format - export was unable to complete")
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Throw ex
            Case -2
                Dim ex As New Exception("Unable to copy KeynotesTemplate.mdb")
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Throw ex
            Case -3
                Dim ex As New Exception("Unable to open database connection")
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Throw ex
            Case -4
                Dim ex As New Exception("Unable to update database")
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Throw ex
            Case -5
                Dim ex As New Exception("Unable to load MDB32Export.xml")
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Throw ex


        End Select

    End Sub

    ''' <summary>
    ''' Returns False and logs when the delete throws. OutputToMDB ignores the result, so a leftover
    ''' XML file does not stop the export.
    ''' </summary>
    Private Function DeleteExportXML(ByVal FilePath As String) As Boolean
        Try
            System.IO.File.Delete(FilePath)
        Catch ex As Exception

            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "Vectorworks Notes Manger TXT"

    ''' <summary>
    ''' Follows the same steps as the other Do* methods. Its warning says the export will be empty,
    ''' because in system order only clauses from the three listed groups are written.
    ''' </summary>
    Public Function DoVectorworks(bIsOrderedBySystem As Boolean) As Boolean
        Dim bSuccess As Boolean = True

        Try

            Dim objResult As FilePickerResult = m_objListener.FilePicker(m_objExporter.FilePathSuggest, m_objExporter.FileNameSuggest, "txt", "TXT files (*.txt)|*.txt")


            If objResult.Result = DialogResult.OK Then
                FileOutput = objResult.FileName

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Building export model"})
                If bIsOrderedBySystem = True Then
                    BuildExportSystemsModel()
                Else
                    BuildExportWorksectionsModel()
                End If

                Dim lstOutputClauses As List(Of String) = ReturnListOfOutputClauses()
                If bIsOrderedBySystem Then
                    ' The check covers only top-level clauses of visible systems in Sections, as
                    ' gathered by ReturnListOfOutputClauses.
                    If lstOutputClauses.Contains("products") = False And lstOutputClauses.Contains("custom made products") = False And lstOutputClauses.Contains("system outline") = False Then
                        MsgBox("With the current publishing options, this export will be empty.", , "Warning")
                    End If
                End If

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Outputting export model"})
                OutputToVectorWorks(m_objExporter, objResult.FileName, bIsOrderedBySystem)


            Else
                Return False
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try

        Return bSuccess
    End Function

    ''' <summary>
    ''' Writes a header line, a bare ID line and a disclaimer row, then one group of rows per
    ''' visible, included system in Sections, and ends with a fixed closing row. Group-level
    ''' exclusion flags are not consulted here.
    ''' </summary>
    Private Sub OutputToVectorWorks(ByVal objExporter As clsExportObject, ByVal strFilename As String, ByVal bIsOrderedBySystem As Boolean)

        Try
            Dim sbWriter As New System.IO.StreamWriter(strFilename)

            sbWriter.WriteLine("NotesManagerDataFile")

            ' Each ReturnUniqueId call uses up a counter value, so the ID on this line differs
            ' from the one on the disclaimer row below.
            sbWriter.WriteLine(ReturnUniqueId)

            sbWriter.WriteLine(ReturnUniqueId & vbTab & "**Disclaimer**" & vbTab & "Disclaimer" & vbTab & "These notes are provided as a convenience and as a guideline to usage of the Notes Manager features in the VectorWorks Industry Series products. Users of this feature should carefully review these notes for applicability to their projects and jurisdictions. Users of these notes are wholly responsible for their content and the implications thereof.")

            For Each objC As clsExportGroup In objExporter.Sections
                For Each objSS As clsExportGroup In objC.ChildGroups
                    For Each objS As clsExportGroup In objSS.ChildGroups
                        ' In system order the system's clauses are written. In worksection order
                        ' one row is written for the system itself.
                        For Each objSys As clsExportSystem In objS.ChildSystems
                            If Not objSys.IsExcluded AndAlso objSys.IsVisible Then
                                If bIsOrderedBySystem = True Then
                                    OutputVectorWorksSystem(sbWriter, objSys, bIsOrderedBySystem)
                                Else
                                    OutputVectorWorksWorksection(sbWriter, objSys, bIsOrderedBySystem)
                                End If
                            End If
                        Next
                    Next
                Next
            Next


            ' The closing row uses "0" in place of an ID, with the same four tab-separated fields
            ' as the other rows.
            sbWriter.WriteLine("0" & vbTab & "End of notes" & vbTab & "-" & vbTab & "-")
            sbWriter.Close()
        Catch ex As System.IO.IOException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception("Error using the file: '" & strFilename & "'. Please make sure it is not open or set to read only.")
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Each row has four tab-separated fields: a fresh ID, the level-2 group notation and name, and
    ''' the system label written twice. Only systems in the system outline, products and custom made
    ''' products groups produce a row.
    ''' </summary>
    Public Sub OutputVectorWorksWorksection(ByVal objWriter As System.IO.StreamWriter, ByVal objSystem As clsExportSystem, ByVal bIsOrderedBySystem As Boolean)
        Try

            Dim lst As String = objSystem.ClauseGroup.ToLower
            If lst = "system outline" = True OrElse lst = "products" = True OrElse lst = "custom made products" = True Then

                If objSystem.IsExcluded = False AndAlso objSystem.IsVisible Then
                    'product
                    Dim strSysNot As String = ""
                    Dim strSysName As String = ""

                    If String.IsNullOrEmpty(objSystem.DisplayType) Then
                        strSysNot = objSystem.ItemNotation
                        strSysName = objSystem.Name
                    Else
                        strSysNot = objSystem.ItemNotation & objSystem.DisplayType
                        strSysName = objSystem.Name & " " & objSystem.DisplayType
                    End If

                    objWriter.WriteLine(ReturnUniqueId() & vbTab & objSystem.ParentGroup.ItemNotation & " " & objSystem.ParentGroup.Name & vbTab & strSysNot & " " & strSysName & vbTab & strSysNot & " " & strSysName)

                End If
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes no row for the system itself. Each visible, included top-level clause is passed to
    ''' OutputVectorWorksClause, which recurses through its children. A hidden top-level clause
    ''' hides its subtree.
    ''' </summary>
    Public Sub OutputVectorWorksSystem(ByVal objWriter As System.IO.StreamWriter, ByVal objSystem As clsExportSystem, ByVal bIsOrderedBySystem As Boolean)
        Try

            For Each objC As clsExportClause In objSystem.ChildClauses
                If objC.IsExcluded = False AndAlso objC.IsVisible Then

                    OutputVectorWorksClause(objWriter, objC)
                End If
            Next
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' In system order each visible clause goes to OutputVectorWorksClause. Otherwise each visible
    ''' clause writes one short row holding a fresh ID and the parent group's notation and name.
    ''' </summary>
    Public Sub OutputVectorWorks(ByVal objWriter As System.IO.StreamWriter, ByVal objSystem As clsExportSystem, ByVal bIsOrderedBySystem As Boolean)
        Try

            For Each objC As clsExportClause In objSystem.ChildClauses
                If objC.IsExcluded = False AndAlso objC.IsVisible = True Then
                    If bIsOrderedBySystem = True Then
                        OutputVectorWorksClause(objWriter, objC)
                    Else
                        Dim lst As String = objSystem.ClauseGroup.ToLower
                        If lst = "system outline" = True OrElse lst = "products" = True OrElse lst = "custom made products" = True Then


                            Dim strSysNot As String = ""
                            Dim strSysName As String = ""

                            If String.IsNullOrEmpty(objSystem.Type) Then
                                strSysNot = objSystem.ItemNotation
                                strSysName = objSystem.Name
                            Else
                                strSysNot = objSystem.ItemNotation & "_" & objSystem.Type
                                strSysName = objSystem.Name & " " & objSystem.Type
                            End If

                        End If
                        objWriter.WriteLine(ReturnUniqueId() & vbTab & objSystem.ParentGroup.ItemNotation & " " & objSystem.ParentGroup.Name & "")
                    End If
                End If
            Next
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The parent label always comes from ParentSystem, so every nested clause names the top system
    ''' rather than its parent clause. Rows are written only for clauses in the three groups, and
    ''' only the last field is trimmed.
    ''' </summary>
    Public Sub OutputVectorWorksClause(ByVal objWriter As System.IO.StreamWriter, ByVal objClause As clsExportClause)
        Dim strSysNot As String = ""
        Dim strSysName As String = ""

        If String.IsNullOrEmpty(objClause.ParentSystem.DisplayType) Then
            strSysNot = objClause.ParentSystem.ItemNotation
            strSysName = objClause.ParentSystem.Name
        Else
            strSysNot = objClause.ParentSystem.ItemNotation & objClause.ParentSystem.DisplayType
            strSysName = objClause.ParentSystem.Name & " " & objClause.ParentSystem.DisplayType
        End If

        Dim lst As String = objClause.ClauseGroup.ToLower
        If lst = "system outline" = True OrElse lst = "products" = True OrElse lst = "custom made products" = True Then
            Dim strNot As String = ""
            Dim strName As String = ""

            If String.IsNullOrEmpty(objClause.DisplayType) Then
                strNot = objClause.ItemNotation
                strName = objClause.Name
            Else
                strNot = objClause.ItemNotation & objClause.DisplayType
                strName = objClause.Name & " " & objClause.DisplayType
            End If

            objWriter.WriteLine(ReturnUniqueId() & vbTab & strSysNot & " " & strSysName & vbTab & strNot & " " & strName & vbTab & strNot & " " & strName.Trim)
        End If

        ' Children are visited without checking IsVisible or IsExcluded, so nested clauses in the
        ' three groups are written even when hidden.
        For Each objC As clsExportClause In objClause.ChildClauses
            OutputVectorWorksClause(objWriter, objC)
        Next
    End Sub

    ''' <summary>
    ''' Produces IDs such as the prefix followed by 70000, then 70001, and so on, one per call. The
    ''' prefix is built on the first call only, so all IDs from one instance share it.
    ''' </summary>
    Private Function ReturnUniqueId() As String
        If m_uniqueIdPrefix = "" Then
            ' The timestamp format gives 12 digits: day, month, two-digit year, 12-hour hour,
            ' minute and second.
            m_uniqueIdPrefix = "ID_" & Format(Now(), "ddMMyyhhmmss")
        End If

        Dim strID As String = m_uniqueIdPrefix & m_uniqueIdSuffixCount.ToString
        m_uniqueIdSuffixCount += 1
        Return strID
    End Function

#End Region

#Region "Bentley SPC Export"

    ''' <summary>
    ''' Follows the same steps as DoRevit, including its warning text. The order flag also decides
    ''' whether OutputToBentley writes DIV headings for level-2 groups or for systems.
    ''' </summary>
    Public Function DoBentley(bIsOrderedBySystem As Boolean) As Boolean
        Dim bSuccess As Boolean = True

        Try

            Dim objResult As FilePickerResult = m_objListener.FilePicker(m_objExporter.FilePathSuggest, m_objExporter.FileNameSuggest, "spc", "SPC files (*.spc)|*.spc")


            If objResult.Result = DialogResult.OK Then
                FileOutput = objResult.FileName

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Building export model"})
                If bIsOrderedBySystem = True Then
                    BuildExportSystemsModel()
                Else
                    BuildExportWorksectionsModel()
                End If

                Dim lstOutputClauses As List(Of String) = ReturnListOfOutputClauses()
                If bIsOrderedBySystem Then
                    If lstOutputClauses.Contains("products") = False And lstOutputClauses.Contains("custom made products") = False And lstOutputClauses.Contains("system outline") = False Then
                        MsgBox("With the current publishing options, this export will only contain systems.", , "Warning")
                    End If
                End If

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Outputting export model"})
                OutputToBentley(m_objExporter, objResult.FileName, bIsOrderedBySystem)


            Else
                Return False
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try

        Return bSuccess
    End Function

    ''' <summary>
    ''' Walks Sections without checking group exclusion. In worksection order each level-2 group
    ''' gets a DIV heading and blank lines around it, even if it has no output rows.
    ''' </summary>
    Private Sub OutputToBentley(ByVal objExporter As clsExportObject, ByVal strFilename As String, ByVal bIsOrderedBySystems As Boolean)

        Try

            Dim sbWriter As New System.IO.StreamWriter(strFilename)
            ' The first line is the output file name without its extension, upper-cased. For
            ' example, "spec 1.spc" gives "SPEC 1", followed by a blank line.
            Dim strFiledate As String = IO.Path.GetFileNameWithoutExtension(strFilename)
            sbWriter.WriteLine(strFiledate.ToUpper)
            sbWriter.WriteLine()

            For Each objC As clsExportGroup In objExporter.Sections
                For Each objSS As clsExportGroup In objC.ChildGroups
                    For Each objS As clsExportGroup In objSS.ChildGroups


                        If bIsOrderedBySystems = False Then
                            sbWriter.WriteLine("DIV " & objS.ItemNotation & " " & objS.Name)

                            sbWriter.WriteLine("")
                        End If

                        For Each objSys As clsExportSystem In objS.ChildSystems
                            If objSys.IsExcluded = False AndAlso objSys.IsVisible Then
                                OutputBentleySystem(sbWriter, objSys, bIsOrderedBySystems)
                            End If
                        Next

                        If bIsOrderedBySystems = False Then

                            sbWriter.WriteLine("")
                        End If
                    Next
                Next
            Next

            sbWriter.Close()

        Catch ex As System.IO.IOException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception("Error using the file: '" & strFilename & "'. Please make sure it is not open or set to read only.")
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The system label is ItemNotation and Name, each with DisplayType appended when it has one.
    ''' In system order the label becomes a DIV heading followed by clauses. In worksection order it
    ''' becomes one "notation*name" line.
    ''' </summary>
    Public Sub OutputBentleySystem(ByVal sbWriter As IO.StreamWriter, ByVal objSystem As clsExportSystem, ByVal bIsOrderedBySystems As Boolean)
        'StreamWriter
        Try
            Dim strItemNotation As String = ""
            Dim strItemName As String = ""

            If String.IsNullOrEmpty(objSystem.DisplayType) Then
                strItemNotation = objSystem.ItemNotation
                strItemName = objSystem.Name
            Else
                strItemNotation = objSystem.ItemNotation & objSystem.DisplayType
                strItemName = objSystem.Name & " " & objSystem.DisplayType
            End If

            ' The group test is on the system, not on each clause. A system outside the three
            ' groups still gets its DIV heading and blank lines but no clause rows.
            If bIsOrderedBySystems = True Then
                sbWriter.WriteLine("DIV " & strItemNotation & " " & strItemName)
                sbWriter.WriteLine("")

                For Each objC As clsExportClause In objSystem.ChildClauses
                    Try
                        Dim bIsSystem As Boolean = False
                        If objSystem.ClauseGroup.ToLower = "system outline" = True Or objSystem.ClauseGroup.ToLower = "products" = True Or objSystem.ClauseGroup.ToLower = "custom made products" = True Then
                            bIsSystem = True
                        End If

                        If bIsSystem = True AndAlso objC.IsExcluded = False AndAlso objC.IsVisible = True Then
                            OutputBentleyClause(sbWriter, objC)
                        End If
                    Catch ex As Exception
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                    End Try
                Next

                sbWriter.WriteLine("")
            Else
                Dim bIsSystem As Boolean = False
                If objSystem.ClauseGroup.ToLower = "system outline" = True Or objSystem.ClauseGroup.ToLower = "products" = True Or objSystem.ClauseGroup.ToLower = "custom made products" = True Then
                    bIsSystem = True
                End If

                ' In worksection order only systems in the three groups write a line. For example,
                ' notation "A10", DisplayType "_2" and name "Walls" give "A10_2*Walls _2".
                If bIsSystem = True AndAlso (objSystem.IsExcluded = False AndAlso objSystem.IsVisible) Then
                    Dim sZones As String
                    Try
                        sZones = objSystem.ItemNotation.Split(New Char() {"/"c})(1)
                    Catch ex As Exception
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                        sZones = objSystem.ItemNotation
                    End Try


                    sbWriter.WriteLine(strItemNotation & "*" & strItemName)
                End If
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Each line is the parent system label, "/", then the clause notation with "*" and the clause
    ''' name. For example, system "A10", clause "120" and name "Bricks" give "A10/120*Bricks".
    ''' </summary>
    Public Sub OutputBentleyClause(ByVal sbWriter As IO.StreamWriter, ByVal objClause As clsExportClause)
        'StreamWriter

        Dim strParentNot As String = ""
        Dim strParentName As String = ""

        If String.IsNullOrEmpty(objClause.ParentSystem.DisplayType) Then
            strParentNot = objClause.ParentSystem.ItemNotation
            strParentName = objClause.ParentSystem.Name
        Else
            strParentNot = objClause.ParentSystem.ItemNotation & objClause.ParentSystem.DisplayType
            strParentName = objClause.ParentSystem.Name & " " & objClause.ParentSystem.DisplayType
        End If

        Dim strClauseNotation As String = ""
        Dim strClauseName As String = ""

        If String.IsNullOrEmpty(objClause.DisplayType) Then
            strClauseNotation = objClause.ItemNotation & "*"
            strClauseName = objClause.Name
        Else
            strClauseNotation = objClause.ItemNotation & objClause.DisplayType & "*"
            strClauseName = objClause.Name & " " & objClause.DisplayType
        End If

        sbWriter.WriteLine(strParentNot & "/" & strClauseNotation & strClauseName)


        ' Children are written without checking their visibility, exclusion or group, so every
        ' nested clause of a written clause appears.
        For Each objC As clsExportClause In objClause.ChildClauses
            OutputBentleyClause(sbWriter, objC)
        Next
    End Sub

#End Region

#Region "Cost Tracking Export"
    ''' <summary>
    ''' Follows the same steps as the other Do* methods. The result is an XML document saved under
    ''' the chosen .sdlx path.
    ''' </summary>
    Public Function DoCostTracking(bIsOrderedBySystem As Boolean) As Boolean
        Dim bSuccess As Boolean = True

        Try

            Dim objResult As FilePickerResult = m_objListener.FilePicker(m_objExporter.FilePathSuggest, m_objExporter.FileNameSuggest, "sdlx", "SDLX files (*.sdlx)|*.sdlx")


            If objResult.Result = DialogResult.OK Then
                FileOutput = objResult.FileName

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Building export model"})
                If bIsOrderedBySystem = True Then
                    BuildExportSystemsModel()
                Else
                    BuildExportWorksectionsModel()
                End If

                m_objListener.Worker.ReportProgress(0, New String() {Nothing, "Outputting export model"})
                OutputToCostTracking(m_objExporter, objResult.FileName)


            Else
                Return False
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)
        End Try

        Return bSuccess
    End Function

    ''' <summary>
    ''' Builds one Schedule with fixed defaults. Its Constructions come either from the financial
    ''' summary items, when that option is on, or from two fixed rows followed by one row per
    ''' included system. The other sections are added with fixed content.
    ''' </summary>
    Public Sub OutputToCostTracking(ByVal objExporter As clsExportObject, ByVal strFilename As String)
        Try

            Dim objManager As FinancialSummaryManager = FinancialSummaryManager.SharedManager


            Dim sbWriter As New System.IO.StreamWriter(strFilename)

            Dim eleRoot As New XElement("CostTrackingSpreadSheet")
            Dim eleSchedule As New XElement("Schedule")
            eleSchedule.SetAttributeValue("title", "New Document")


            eleSchedule.SetAttributeValue("currency", "GPB")
            eleSchedule.SetAttributeValue("provSumsCosts", "0.00")
            eleSchedule.SetAttributeValue("retentionPer", "0")
            eleSchedule.SetAttributeValue("tenderSum", "0.00")
            eleSchedule.SetAttributeValue("contractSum", "0.00")
            eleSchedule.SetAttributeValue("scheduleOfWorkLocation", "")
            eleSchedule.SetAttributeValue("scheduleOfWorkTitle", "")
            eleSchedule.SetAttributeValue("caProjectLocation", "")
            eleSchedule.SetAttributeValue("caProjectName", "")
            eleSchedule.SetAttributeValue("isSpecifierSpreadSheet", "True")

            Dim eleBuildings As New XElement("Constructions")

            Dim elePrelim As New XElement("Prelims")
            elePrelim.SetAttributeValue("key", "00")
            elePrelim.SetAttributeValue("title", "Preliminaries")
            elePrelim.SetAttributeValue("contractCost", "0.00")
            elePrelim.SetAttributeValue("headingtitle", "")
            elePrelim.Add(New XElement("ProgressDetails"))

            Dim eleProvSums As New XElement("ProvSums")
            eleProvSums.SetAttributeValue("key", "PS")
            eleProvSums.SetAttributeValue("title", "Provisional Sums")
            eleProvSums.SetAttributeValue("contractCost", "0.00")
            eleProvSums.SetAttributeValue("headingtitle", "")
            eleProvSums.Add(New XElement("ProgressDetails"))

            Dim eleVariations As New XElement("Variations")
            Dim eleAdditionalPayments As New XElement("AdditionalPayments")
            Dim eleProgressPeriods As New XElement("ProgressPeriods")

            ' When the financial summary is included, the export model is not used for
            ' Constructions at all.
            If FinancialSummaryManager.SharedManager.IncludeFinancialSummary = True Then
                Dim strCurrency As String = objManager.Currency
                Dim i = 1

                For Each objC As clsFSItem In objManager.FSItems
                    Try
                        Dim strVisKey As String = ""
                        Dim sTitle As String = ""
                        If objC.Type = clsFSItem.fsItemType.QUAVOVEX Then
                            ' For summary items of the QUAVOVEX type, a display code of exactly
                            ' four space-separated parts is split. For example, "A B C D" gives
                            ' visKey "A-B-C" and title "D" plus the display title. Any other part
                            ' count, and the User and Title types, use the code and title
                            ' unchanged.
                            Dim splitDisplayCode As String() = objC.DisplayCode.Split(New Char() {" "c})
                            If splitDisplayCode.Length = 4 Then
                                strVisKey = String.Format("{0}-{1}-{2}", splitDisplayCode(0), splitDisplayCode(1), splitDisplayCode(2))
                                sTitle = splitDisplayCode(3) & " " & objC.DisplayTitle

                            Else
                                strVisKey = objC.DisplayCode
                                sTitle = objC.DisplayTitle
                            End If
                        ElseIf objC.Type = clsFSItem.fsItemType.User Then
                            strVisKey = objC.DisplayCode
                            sTitle = objC.DisplayTitle

                        ElseIf objC.Type = clsFSItem.fsItemType.Title Then
                            strVisKey = objC.DisplayCode
                            sTitle = objC.DisplayTitle

                        End If

                        Dim eleBuilding As New XElement("Construction")
                        eleBuilding.SetAttributeValue("key", i)
                        eleBuilding.SetAttributeValue("visKey", strVisKey)
                        eleBuilding.SetAttributeValue("title", sTitle)
                        If Math.Abs(objC.Cost - Math.E) <= 0.001 AndAlso Math.Abs(objC.Cost - Math.E) >= -0.001 Then
                            eleBuilding.SetAttributeValue("contractCost", strCurrency & 0)
                        Else
                            eleBuilding.SetAttributeValue("contractCost", strCurrency & objC.Cost)
                        End If

                        eleBuilding.SetAttributeValue("headingtitle", "")
                        eleBuilding.Add(New XElement("ProgressDetails"))


                        eleBuildings.Add(eleBuilding)
                    Catch ex As Exception
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                    End Try

                    ' The key counter advances even when an item throws, so a failed item leaves a
                    ' gap in the keys.
                    i = i + 1
                Next


            Else


                ' The fixed rows take keys 1 and 2, so system rows start at key 3.
                Dim i = 1
                Dim eleBuildingA0 As New XElement("Construction")
                eleBuildingA0.SetAttributeValue("key", i)
                eleBuildingA0.SetAttributeValue("visKey", "A0")
                eleBuildingA0.SetAttributeValue("title", "Contract Preliminaries")
                eleBuildingA0.SetAttributeValue("contractCost", "0.00")
                eleBuildingA0.SetAttributeValue("headingtitle", "")
                eleBuildingA0.Add(New XElement("ProgressDetails"))
                eleBuildings.Add(eleBuildingA0)

                i += 1

                Dim eleBuildingA1 As New XElement("Construction")
                eleBuildingA1.SetAttributeValue("key", i)
                eleBuildingA1.SetAttributeValue("visKey", "A1")
                eleBuildingA1.SetAttributeValue("title", "Provisional and Prime Cost Sums")
                eleBuildingA1.SetAttributeValue("contractCost", "0.00")
                eleBuildingA1.SetAttributeValue("headingtitle", "")
                eleBuildingA1.Add(New XElement("ProgressDetails"))

                eleBuildings.Add(eleBuildingA1)

                i += 1

                For Each objC As clsExportGroup In objExporter.Sections
                    If objC.IsExcluded = False Then
                        For Each objSS As clsExportGroup In objC.ChildGroups
                            If objSS.IsExcluded = False Then
                                For Each objS As clsExportGroup In objSS.ChildGroups
                                    If objS.IsExcluded = False Then
                                        For Each objSys As clsExportSystem In objS.ChildSystems
                                            Try
                                                ' Continue For skips the counter increment, so
                                                ' excluded systems take no key. Only IsExcluded is
                                                ' tested, so hidden systems still get a row.
                                                If objSys.IsExcluded Then
                                                    Continue For
                                                End If

                                                ' The title uses the last "_"-separated part of
                                                ' UnformattedNotation. For example, "P_Q" gives "Q",
                                                ' and a notation with no "_" is used whole.
                                                Dim strNotation As String() = objSys.UnformattedNotation.Split(New Char() {"_"c})
                                                Dim strItemNotation As String = strNotation.Last

                                                Dim strItemName As String = objSys.Name

                                                If String.IsNullOrEmpty(objSys.Type) = False Then
                                                    strItemName = strItemName & " " & objSys.Type
                                                End If

                                                Dim eleBuilding As New XElement("Construction")
                                                eleBuilding.SetAttributeValue("key", i)
                                                eleBuilding.SetAttributeValue("visKey", objSys.ParentGroup.ItemNotation)

                                                eleBuilding.SetAttributeValue("title", strItemNotation & " " & strItemName)
                                                eleBuilding.SetAttributeValue("contractCost", "0.00")
                                                eleBuilding.SetAttributeValue("headingtitle", "")
                                                eleBuilding.Add(New XElement("ProgressDetails"))

                                                eleBuildings.Add(eleBuilding)
                                            Catch ex As Exception
                                                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                                            End Try

                                            ' As in the summary path, a system that throws still
                                            ' uses up its key.
                                            i = i + 1
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If

            ' Constructions goes in first, then the fixed Prelims and ProvSums, followed by empty
            ' Variations, AdditionalPayments and ProgressPeriods.
            eleSchedule.Add(eleBuildings)

            eleSchedule.Add(elePrelim)
            eleSchedule.Add(eleProvSums)
            eleSchedule.Add(eleVariations)
            eleSchedule.Add(eleAdditionalPayments)
            eleSchedule.Add(eleProgressPeriods)

            eleRoot.Add(eleSchedule)

            ' Write calls ToString on the element, which writes indented XML without an XML
            ' declaration.
            sbWriter.Write(eleRoot)
            sbWriter.Close()
        Catch ex As System.IO.IOException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception("Error using the file: '" & strFilename & "'. Please make sure it is not open or set to read only.")
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception(ex.Message)

        End Try
    End Sub


#End Region


    ''' <summary>
    ''' Returns the distinct, lower-cased ClauseGroup values of the visible, included top-level
    ''' clauses of visible, included systems in Sections. Nested clauses and Prelims are not looked
    ''' at. The Do* warnings test this list.
    ''' </summary>
    Private Function ReturnListOfOutputClauses() As List(Of String)
        Dim lstString As New List(Of String)

        For Each objC As clsExportGroup In m_objExporter.Sections
            For Each objSS As clsExportGroup In objC.ChildGroups
                For Each objS As clsExportGroup In objSS.ChildGroups


                    For Each objSys As clsExportSystem In objS.ChildSystems
                        If objSys.IsExcluded = False AndAlso objSys.IsVisible = True Then
                            ' Visibility here already reflects SecondPassOverClauses, which ran
                            ' while the model was built.
                            For Each objClause As clsExportClause In objSys.ChildClauses
                                If objClause.IsExcluded = False AndAlso objClause.IsVisible = True Then
                                    If lstString.Contains(objClause.ClauseGroup.ToLower) = False Then
                                        lstString.Add(objClause.ClauseGroup.ToLower)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
            Next
        Next

        Return lstString
    End Function

#End Region

End Class
