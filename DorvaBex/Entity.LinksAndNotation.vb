' Gathers the records linked to an entity and derives the notation strings used for display and
' sorting. Most lookups read the parent spec's cache through ParentSpec.CacheAccessor, filter it
' by this entity's EntityID and usually drop excluded rows. GetRelatedIdentifierKeywords and
' GetLatestTypeKeyword also open a database connection from ParentSpec.URL and query a
' KeywordRepository. Every notation property starts from PrimaryClassificationItem and falls back
' to an empty string when it is Nothing (FormatedNotation returns Nothing instead).
' PrelimNotation, SortNumber and SortNotation strip letters with regular expressions unless
' IsUserClause is True, and SortSectionNumber parses SortNumber.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports JalriVik.Search
Imports QUAVOVEXLogging
Imports DorvaBex.Factories

Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable, IHasUserGuidance

#Region " Methods "

    ''' <summary>
    ''' Get the Universal and Relational Keyword Types Child to this entity
    ''' </summary>
    Public Function GetUniversalAndRelational() As Keyword()
        ' Only top-level keywords (no parent keyword) are kept, ordered by SortOrder; unlike most
        ' lookups here, excluded keywords are not filtered out.
        Return ParentSpec.CacheAccessor.Read(Of Keyword) _
         .Where(Function(k) k.ParentEntityID = Me.EntityID AndAlso
                            k.ParentKeywordID Is Nothing AndAlso
                           (k.KeywordType = Keyword.KeywordTypes.Universal OrElse
                            k.KeywordType = Keyword.KeywordTypes.Relational)) _
         .OrderBy(Function(k) k.SortOrder) _
         .ToArray
    End Function

    Public Overridable Function GetParentKeywordLinks() As KeywordLinkInfo()
        ' Returns the non-excluded links in which this entity is the child.
        Return ParentSpec.CacheAccessor.Read(Of KeywordLinkInfo).Where(Function(l) l.ChildEntityID = EntityID AndAlso Not l.Excluded).Select(Function(l) l).ToArray
    End Function

    Public Function GetSystemManufacturerKeyword() As Keyword
        ' Picks the top-level, non-excluded keyword carrying any of the three manufacturer or
        ' supplier flags, taking the lowest SortOrder; returns Nothing when none match.
        Return ParentSpec.CacheAccessor.Read(Of Keyword) _
        .Where(Function(k) k.ParentEntityID = EntityID AndAlso
                           k.ParentKeywordID Is Nothing AndAlso
                           Not k.Excluded AndAlso
                           (k.IsManufacturer OrElse k.IsSystemManufacturer OrElse k.IsSuppliedBy)) _
        .OrderBy(Function(k) k.SortOrder) _
        .FirstOrDefault
    End Function

    Public Function GetRelatedIdentifierKeywords() As List(Of Keyword)
        ' Takes universal keywords from the whole spec whose ID starts with this entity's Notation
        ' and whose IsIdentifier is True (Nothing counts as False). Since AndAlso binds tighter
        ' than OrElse, the parent entity must either be checked out by the logged-in user on this
        ' machine, or belong to a spec whose scope editor is open.
        Dim lstIdentifiers As List(Of Keyword) = ParentSpec.GetAllUniversalKeywords().Where(Function(f) Not f.Excluded AndAlso f.QUAVOVEXKeywordID.StartsWith(Notation) AndAlso If(f.IsIdentifier, False) AndAlso (f.ParentEntity IsNot Nothing AndAlso (f.ParentEntity.CheckedOutUserId = UserUtility.LoggedInUserID AndAlso f.ParentEntity.CheckedOutMachine = Environment.MachineName OrElse f.ParentSpec.IsScopeEditorOpen))).ToList

        'Include all of the identifiers associated with those related classcode entities
        Dim lstNotationIdentifiers As New List(Of Keyword)()
        ' A second source: the repository gets the parent entity IDs of the identifiers found
        ' above and returns type identifier keywords for this notation.
        Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(ParentSpec.URL)
            conn.Open()

            Using repo As New KeywordRepository(ParentSpec, conn)
                lstNotationIdentifiers = repo.GetTypeIdentifierKeywordsForNotation(Notation, lstIdentifiers.Select(Function(ik) ik.ParentEntity.EntityID).ToList)
            End Using
            conn.Close()
        End Using

        ' Union merges the cached and repository results and drops duplicates as judged by
        ' Keyword's equality.
        Return lstIdentifiers.Union(lstNotationIdentifiers).ToList
    End Function

    ''' <summary>
    ''' Gets the Latest Type Keyword for the entity.
    ''' </summary>
    ''' <returns>The latest type keyword that can be found</returns>
    Public Function GetLatestTypeKeyword() As Keyword
        ' The cache is tried first, matching on GuidanceID; the first match is taken, with no
        ' ordering.
        Dim objTypeKeyword As Keyword = ParentSpec.CacheAccessor.Read(Of Keyword) _
        .FirstOrDefault(Function(k) _
                           k.ParentEntityID = EntityID AndAlso
                           Not String.IsNullOrEmpty(k.GuidanceID) AndAlso
                              k.GuidanceID.Contains("U_Tpe"))

        ' The database is queried only when the cache had no match.
        If objTypeKeyword Is Nothing Then
            Dim lstTypeKeywords As New List(Of Keyword)

            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(ParentSpec.URL)
                conn.Open()

                Using repo As New KeywordRepository(ParentSpec, conn)
                    ' Sorts by value length (Nothing counts as 0), then by value, so Last gives
                    ' the longest value. For example, "A", "BC" and "AB" sort to A, AB, BC, and
                    ' "BC" is returned.
                    lstTypeKeywords = repo.GetByParentEntityID(EntityID).Where(Function(x) _
                                                                              x.QUAVOVEXKeywordID.Contains("U_Tpe")) _
                                                                              .OrderBy(Function(f) If(f.KeywordValue Is Nothing, 0, f.KeywordValue.Length)) _
                                                                              .ThenBy(Function(f) f.KeywordValue).ToList

                    ' When the repository returns nothing, the result stays Nothing.
                    If lstTypeKeywords.Count > 0 Then
                        objTypeKeyword = lstTypeKeywords.Last
                    End If
                End Using
                conn.Close()
            End Using
        End If
        Return objTypeKeyword
    End Function

    Public Overridable Function GetReports() As Report()
        Dim objReportLinks As Report()
        ' Skips excluded links and links without a report, then orders the reports by name.
        objReportLinks = ParentSpec.CacheAccessor.Read(Of EntityReportLinkInfo) _
             .Where(Function(r) r.EntityID = Me.EntityID AndAlso
                                Not r.IsExcluded AndAlso
                                r.ReportLink IsNot Nothing) _
             .Select(Function(r) r.ReportLink) _
             .OrderBy(Function(r) r.ReportName) _
             .ToArray
        Return objReportLinks
    End Function

    ''' <summary>Gets the guidance linked to this entity.</summary>
    ''' <returns>A collection of user guidance.</returns>
    Public Overridable Function GetUserGuidance() As UserGuidance() Implements IHasUserGuidance.GetUserGuidance
        ' Returns the non-excluded guidance rows whose EntityID matches this entity.
        Return ParentSpec.CacheAccessor.Read(Of UserGuidance).Where(Function(ug) ug.EntityID = EntityID AndAlso Not ug.IsExcluded).ToArray
    End Function

    ''' <summary>
    ''' Proxy to the cache add function for entities.
    ''' </summary>
    ''' <param name="objGuidance">The guidance to be added to the cache</param>
    Public Sub AddUserGuidance(objGuidance As UserGuidance) Implements IHasUserGuidance.AddUserGuidance
        ' Adds the guidance to the same cache accessor that GetUserGuidance reads from.
        ParentSpec.CacheAccessor.AddUserGuidanceToCache(objGuidance)
    End Sub

    Public Function GetContractLinks() As ContractLinkInfo()
        ' Returns the non-excluded contract links for this entity.
        Return ParentSpec.CacheAccessor.Read(Of ContractLinkInfo).Where(Function(cl) cl.EntityID = EntityID AndAlso Not cl.IsExcluded).ToArray
    End Function

    Public Function GetExternalDocuments() As ExternalDocument()
        Dim lstKeywords As List(Of Keyword) = GetKeywords.ToList()
        Dim lstDocuments As New List(Of ExternalDocument)

        'Find number of entities with the same classcode 
        'This section of code is to split up the documents linked at the classcode level between entities of the same classcode
        Dim intMatchingEntities As Integer = ParentSpec.CacheAccessor.Read(Of Entity).Where(Function(ent) Not ent.IsExcluded AndAlso ent.Notation = Notation).Count


        ' With no matching non-excluded entities the result is empty, which also keeps the
        ' division below from dividing by zero.
        If intMatchingEntities = 0 Then
            Return lstDocuments.ToArray
        End If


        'This joins the keywords with their linked external documents, then does a group by on the double key of Reference ID (Identifier Starting Notation) and Link ID
        Dim lstExternalDocuments = (From keyword In lstKeywords, externalDoc In ParentSpec.CacheAccessor.Read(Of ExternalDocument)
                                    Where (keyword.QUAVOVEXKeywordID.StartsWith(externalDoc.ReferenceID) OrElse String.Equals(keyword.KeywordID.ToString, externalDoc.ReferenceID, StringComparison.InvariantCultureIgnoreCase)) AndAlso
                                                                       (externalDoc.IsInSaveQueue OrElse Not externalDoc.IsExcluded)
                                    Group externalDoc By ReferenceID = externalDoc.ReferenceID, LinkID = externalDoc.LinkID
                                    Into Group
                                    Select Group).ToList

        ' Each group holds the documents that share a ReferenceID and LinkID and matched at least
        ' one of this entity's keywords.
        For Each xdocGroupResult In lstExternalDocuments
            'If the keyword is attached to multiple entities, the documents at the Notation level should then be divided between the entities
            Dim intMaxExDocs As Integer = CInt(xdocGroupResult.Count / intMatchingEntities)

            Dim lstDocsToAdd As List(Of ExternalDocument)
            ' A persisted entity takes only persisted documents and an unsaved entity takes only
            ' unsaved ones, in each case at most its share.
            If IsPersisted Then
                lstDocsToAdd = xdocGroupResult.Where(Function(ed) ed.IsPersisted).Take(intMaxExDocs).ToList
            Else
                lstDocsToAdd = xdocGroupResult.Where(Function(ed) Not ed.IsPersisted).Take(intMaxExDocs).ToList
            End If


            lstDocuments.AddRange(lstDocsToAdd)
        Next

        ' Nothing entries are removed before the array is returned.
        Return lstDocuments.Where(Function(ed) ed IsNot Nothing).ToArray
    End Function


    Public Overridable Function GetScheduleLinks() As ScheduleLinkInfo()
        ' Unlike the other link lookups, excluded schedule links are not filtered out here.
        Return ParentSpec.CacheAccessor.Read(Of ScheduleLinkInfo).Where(Function(sl) sl.EntityID = EntityID).ToArray
    End Function

    Public Overridable ReadOnly Property Schedule As Object
        Get
            ' Yields the ScheduleLink of the first schedule link, or Nothing when HasScheduleLinks
            ' is False.
            Return If(HasScheduleLinks, GetScheduleLinks().Select(Function(f) f.ScheduleLink).FirstOrDefault, Nothing)
        End Get
    End Property

    Public Overridable Function GetLabels() As LabelLinkInfo()
        ' Returns the non-excluded label links for this entity.
        Return ParentSpec.CacheAccessor.Read(Of LabelLinkInfo).Where(Function(l) l.EntityID = EntityID AndAlso Not l.IsExcluded).ToArray
    End Function

    Public Overridable Function GetSourceDocumentLinks() As SourceDocumentEntityLinkInfo()
        ' Returns the non-excluded source document links for this entity.
        Return ParentSpec.CacheAccessor.Read(Of SourceDocumentEntityLinkInfo).Where(Function(sdl) Not sdl.IsExcluded AndAlso sdl.EntityID = EntityID).Select(Function(sdl) sdl).ToArray
    End Function

    Public Function GetSourceDocuments() As SourceDocument()
        Dim objSourceDocLinks = GetSourceDocumentLinks()
        ' Builds on GetSourceDocumentLinks and keeps only links that actually point to a document.
        Return objSourceDocLinks.Where(Function(sdl) sdl.SourceDocumentLink IsNot Nothing).Select(Function(sdl) sdl.SourceDocumentLink).ToArray
    End Function

    Public Function GetSpaces() As SpaceEntityLinkInfo()
        ' Returns every space link for this entity, with no exclusion filter.
        Return ParentSpec.CacheAccessor.Read(Of SpaceEntityLinkInfo).Where(Function(spaces) spaces.EntityID = EntityID).ToArray
    End Function

    Public ReadOnly Property CAWSNotation As String
        Get
            ' Empty string when the entity has no primary classification item.
            Return If(PrimaryClassificationItem IsNot Nothing, PrimaryClassificationItem.CAWSNotation, String.Empty)
        End Get
    End Property

    Public ReadOnly Property CAWSNotationShort As String
        Get
            Return If(PrimaryClassificationItem IsNot Nothing, PrimaryClassificationItem.CAWSNotationShort, String.Empty)
        End Get
    End Property

    Public ReadOnly Property CAWSNotation(objCawsLevel As ClassificationItem.enumCawsLevel) As String
        Get
            ' The level decides which form of the notation the classification item returns.
            Return If(PrimaryClassificationItem IsNot Nothing, PrimaryClassificationItem.CAWSNotation(objCawsLevel), String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Empty when there is no primary classification item; every notation-derived property below
    ''' starts from this value.
    ''' </summary>
    Public ReadOnly Property Notation() As String
        Get
            Dim strNotation As String = String.Empty

            If PrimaryClassificationItem IsNot Nothing Then
                strNotation = PrimaryClassificationItem.Notation
            End If

            Return strNotation
        End Get
    End Property

    ''' <summary>
    ''' factory property used for  display purposes only.
    ''' </summary>
    Public ReadOnly Property FormatedNotation As String
        Get
            ' Turns underscores into hyphens, then turns the last hyphen into a slash. For
            ' example, "20_10_30" becomes "20-10-30" and then "20-10/30". Returns Nothing rather
            ' than an empty string when Notation is empty.
            Dim str As String = Nothing
            If Not String.IsNullOrEmpty(Notation) Then
                str = Notation.Replace("_", "-")
                Dim place As Integer = str.LastIndexOf("-")
                If place >= 0 Then
                    str = str.Remove(place, 1).Insert(place, "/")
                End If
            End If
            Return str
        End Get
    End Property

    ''' <summary>
    ''' Returns the preliminary pseudo-Notation which is typically a nonletter bearing notation that may also exclude letter bearing portions of the notation
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property PrelimNotation() As String
        Get
            Dim pseudoNotation As String = String.Empty
            pseudoNotation = Notation
            ' For non-user clauses, a letter right after an underscore is dropped and one trailing
            ' letter is removed. For example, "C20_A10B" becomes "C20_10B" and then "C20_10"; the
            ' leading letter is kept.
            If Not IsUserClause.GetValueOrDefault Then
                pseudoNotation = Regex.Replace(pseudoNotation, "_[A-Za-z]", "_")
                pseudoNotation = Regex.Replace(pseudoNotation, "[A-Za-z]{1}$", "")
            End If
            Return pseudoNotation
        End Get
    End Property

    ''' <summary>
    ''' Returns the SortNumber, typically representing the Division level in U_ClsCode notations
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property SortNumber() As String
        Get

            'return the division only in the sort number as string data type.
            Dim strSortNumber As String = Me.CAWSNotation(ClassificationItem.enumCawsLevel.ClauseDisplayForPrelims)

            ' Removes one leading and one trailing letter from the clause display notation. For
            ' example, "F10A" becomes "10". User clauses keep their letters.
            If Not IsUserClause.GetValueOrDefault Then
                strSortNumber = Regex.Replace(strSortNumber, "^[A-Za-z]{1}", "")
                strSortNumber = Regex.Replace(strSortNumber, "[A-Za-z]{1}$", "")
            End If
            Return strSortNumber
        End Get
    End Property

    ''' <summary>
    ''' Returns the Integer of the SortNumber, typically representing the Division level in U_ClsCode notations
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property SortSectionNumber() As Integer
        Get
            Dim intSortNumber As Integer = 0
            ' If parsing fails the result stays 0. For example, "10" gives 10, while "10_20" or an
            ' empty string gives 0.
            Int32.TryParse(Me.SortNumber, intSortNumber)
            Return intSortNumber
        End Get
    End Property

    Public Function GetAlternativeNumber() As Integer?
        ' Returns Nothing when the spec has no contract number or the entity has no link to that
        ' contract. Otherwise it returns the AlternativeNum of the first matching link.
        Dim strContractNumber As String = ParentSpec.ContractNumber
        Dim intAlternativeNumber As Integer?
        If Not String.IsNullOrEmpty(strContractNumber) Then
            Dim objContractLink = ParentSpec.CacheAccessor.Read(Of ContractLinkInfo).Where(Function(l) l.EntityID = EntityID AndAlso l.ContractLink.ContractNumber = strContractNumber).Select(Function(l) l).FirstOrDefault
            If objContractLink IsNot Nothing Then
                intAlternativeNumber = objContractLink.AlternativeNum
            End If
        End If
        Return intAlternativeNumber
    End Function

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property SortNotation() As String
        Get
            ' This local variable shadows the property, so the property is read through
            ' Me.Notation.
            Dim Notation As String = String.Empty
            Notation = Me.Notation
            ' Preliminary entities are handled like PrelimNotation. For all other entities, each
            ' underscore and the letter after it are removed entirely, so "20_A10" becomes "2010".
            If Me.Type = enumEntityType.Preliminary Then
                If Not IsUserClause.GetValueOrDefault Then
                    Notation = Regex.Replace(Notation, "_[A-Za-z]", "_")
                    Notation = Regex.Replace(Notation, "[A-Za-z]{1}$", "")
                End If
            Else
                Notation = Regex.Replace(Notation, "_[A-Za-z]", "")

            End If
            ' Appends an underscore and the SortOrder, with 0 when it is Nothing. For example,
            ' "2010" with SortOrder 3 gives "2010_3".
            Return (Notation & "_" & SortOrder.GetValueOrDefault)
        End Get
    End Property

#End Region

End Class
