' Members that the part's files call and that no file held: each is written from its callers.

Partial Public Class Entity

    ''' <summary>
    ''' True when the clause is in force at the given service level: one of its source documents
    ''' carries a level the user holds.
    ''' </summary>
    Public Function IsInforceInServiceLevel(ByVal intServiceLevel As Integer) As Boolean
        Return (GetTotalServiceLevel() And intServiceLevel) > 0
    End Function

    ''' <summary>The notation that a CAWS notation with a type letter is matched on.</summary>
    Public ReadOnly Property EntityText As String
        Get
            Return Notation
        End Get
    End Property

    ''' <summary>The clause's type text, as its suffix holds it ("type d").</summary>
    Public ReadOnly Property AttributeText As String
        Get
            Return If(Suffix, String.Empty)
        End Get
    End Property

End Class

Partial Public Class Keyword

    ''' <summary>The clause code a keyword ID ends with, as in "..._30".</summary>
    Public ReadOnly Property SystemClauseCode As String
        Get
            If String.IsNullOrEmpty(QUAVOVEXKeywordID) Then Return String.Empty
            Return QUAVOVEXKeywordID.Split("_"c).Last()
        End Get
    End Property

    ''' <summary>True for a sibling of <paramref name="kw"/> that comes before it.</summary>
    Private Shared Function WasCreatedBefore(k As Keyword, kw As Keyword) As Boolean
        Return k IsNot kw AndAlso Nullable.Equals(k.ParentKeywordID, kw.ParentKeywordID) AndAlso
            k.SortOrder.GetValueOrDefault < kw.SortOrder.GetValueOrDefault
    End Function

    ''' <summary>True for a sibling of <paramref name="kw"/> between its parent and it.</summary>
    Private Shared Function WasAfterParent(k As Keyword, kw As Keyword) As Boolean
        Return WasCreatedBefore(k, kw) AndAlso
            (kw.ParentKeyword Is Nothing OrElse k.SortOrder.GetValueOrDefault > kw.ParentKeyword.SortOrder.GetValueOrDefault)
    End Function

    ''' <summary>
    ''' The XML of a clause item: its value, the clauses it links to and its child items, taken
    ''' from <paramref name="clauseItems"/> (the clause's items) or else from the cache.
    ''' </summary>
    Private Function GetXML(ByVal xmlType As XMLTypes, ByVal isRevision As Boolean, ByVal clauseItems As Keyword()) As XElement
        Dim lstChildren As IEnumerable(Of Keyword)
        If clauseItems IsNot Nothing Then
            lstChildren = clauseItems.Where(Function(k) Nullable.Equals(k.ParentKeywordID, CType(Me.KeywordID, Guid?)))
        Else
            lstChildren = Me.GetChildKeywords(False)
        End If

        Dim childKeywordsXElement As New XElement("Pr")
        For Each childKeyword As Keyword In lstChildren.OrderBy(Function(k) k.SortOrder.GetValueOrDefault)
            If childKeyword.IsTemporaryValidate.GetValueOrDefault AndAlso Not Me.IncludeValidateInfo Then Continue For
            If xmlType = XMLTypes.Scope AndAlso childKeyword.KeywordType <> KeywordTypes.Universal Then Continue For
            childKeyword.IncludeValidateInfo = Me.IncludeValidateInfo
            childKeywordsXElement.Add(childKeyword.GetXML(xmlType, isRevision, clauseItems))
        Next

        Dim sEntsXElement As New XElement("SEnts")
        If xmlType <> XMLTypes.Scope Then
            For Each entityLink As KeywordLinkInfo In Me.GetChildEntityLinks()
                If entityLink.ChildEntity Is Nothing Then Continue For
                sEntsXElement.Add(
                    <RlEnt id=<%= entityLink.ChildEntityID %>>
                        <Txt><%= entityLink.LinkTitle %></Txt>
                        <isExcluded><%= entityLink.Excluded %></isExcluded>
                        <childEntityID><%= entityLink.ChildEntityID %></childEntityID>
                        <linkTitle><%= entityLink.LinkTitle %></linkTitle>
                        <childEntityCAWS><%= entityLink.ChildEntity.CAWSNotation %></childEntityCAWS>
                        <childEntityNotation><%= entityLink.ChildEntity.Notation %></childEntityNotation>
                        <childEntityTitle><%= entityLink.ChildEntity.Title %></childEntityTitle>
                        <isPersisted><%= entityLink.IsPersisted %></isPersisted>
                        <parentKeywordID><%= entityLink.ParentKeywordID %></parentKeywordID>
                    </RlEnt>)
            Next
        End If

        Dim keywordValueXElement As XElement = Nothing
        If Not String.IsNullOrEmpty(Me.KeywordValue) Then
            keywordValueXElement = XElement.Parse(Me.KeywordValue, LoadOptions.PreserveWhitespace)
        End If

        Dim elementPr As XElement =
            <Pr id=<%= Me.QUAVOVEXKeywordID %> tpe=<%= CInt(Me.KeywordType) %> isx=<%= Me.IsExcluded %> isd="false" isdrop=<%= If(Me.HasSVals, False) %> iscomp=<%= Me.IsComponent %> isnbs=<%= Me.IsSpecialKeyword %>>
                <Flg></Flg>
                <PrN>
                    <Txt><%= If(Me.KeywordName, "") %></Txt>
                </PrN>
                <PrV><%= keywordValueXElement %><%= If(sEntsXElement.HasElements, sEntsXElement, Nothing) %><%= If(childKeywordsXElement.HasElements, childKeywordsXElement.Elements, Nothing) %></PrV>
                <GncID><%= Me.GuidanceID %></GncID>
                <id><%= Me.KeywordID %></id>
                <quavovexKeywordID><%= Me.QUAVOVEXKeywordID %></quavovexKeywordID>
                <sourceKeywordID><%= Me.SourceKeywordID.GetValueOrDefault() %></sourceKeywordID>
                <isIdentifier><%= Me.IsIdentifier %></isIdentifier>
                <constraint><%= Me.Constraint %></constraint>
                <isEditableByDefault><%= Me.IsEditableByDefault %></isEditableByDefault>
                <isExcluded><%= Me.IsExcluded %></isExcluded>
                <isParked><%= Me.IsParked %></isParked>
                <isVisible><%= Me.IsVisible %></isVisible>
                <status><%= CInt(Me.KeywordStatus) %></status>
                <selectionMode><%= Me.SelectionMode %></selectionMode>
                <sortOrder><%= Me.SortOrder %></sortOrder>
                <dateValue><%= Me.DateValue %></dateValue>
                <numericValue><%= Me.NumericValue %></numericValue>
            </Pr>

        ' A revision keeps only the content, so two labels compare on what the clause says.
        If Not isRevision Then
            elementPr.Add(<isPersisted><%= Me.IsPersisted %></isPersisted>,
                          <lastModifiedDate><%= Me.LastModifiedDate %></lastModifiedDate>,
                          <lastModifiedUserID><%= Me.LastModifiedUserID %></lastModifiedUserID>,
                          <checkedOutUserId><%= Me.CheckedOutUserId %></checkedOutUserId>,
                          <checkedOutTime><%= If(Me.CheckedOutTime Is Nothing, "", Me.CheckedOutTime.Value.ToString("G")) %></checkedOutTime>,
                          <checkedOutMachine><%= Me.CheckedOutMachine %></checkedOutMachine>,
                          <checkedOutLockCount><%= Me.CheckedOutLockCount %></checkedOutLockCount>)
        End If
        Return elementPr
    End Function

End Class

Partial Public Class Specification

    ''' <summary>Tells the editors that a clause's title or suffix changed.</summary>
    Friend Sub OnTitleOrSuffixChanged(ByVal specObject As QUAVOVEXSpecObject)
        RaiseTitleOrSuffixChanged(specObject)
    End Sub

    ''' <summary>Tells the editors that an object of the job became dirty or clean.</summary>
    Friend Sub OnIsDirtyChanged(ByVal specObject As QUAVOVEXSpecObject)
        RaiseIsDirtyChanged(specObject)
    End Sub

End Class

Partial Public Class CacheAccessor

    ''' <summary>Queues an object for the cache under its own type (a clause under Entity).</summary>
    Public Function Add(ByVal key As Integer, ByVal newObject As QUAVOVEXSpecObject, replaceExistingObject As Boolean) As Boolean
        Return Add(GetBaseType(newObject.GetType()), key, newObject, replaceExistingObject)
    End Function

    Private Function AddToCache(ByVal key As Integer, ByVal newObject As QUAVOVEXSpecObject, replaceExistingObject As Boolean) As Boolean
        Return AddToCache(GetBaseType(newObject.GetType()), key, newObject, replaceExistingObject)
    End Function

End Class

Namespace Reports

    ''' <summary>Codes a checkout is refused with.</summary>
    Public NotInheritable Class CheckoutErrorCodes
        ''' <summary>The service level below which a job cannot be checked out for writing.</summary>
        Public Const SERVICE_LEVEL_QUAVOVEX_CREATE As Integer = 0
    End Class

End Namespace

Partial Public Class ClassificationItem

    ''' <summary>The parent, under the name of the column it is stored in.</summary>
    Public ReadOnly Property ParentID As Guid?
        Get
            Return ParentClassificationItemID
        End Get
    End Property

End Class

Partial Public Class LabelLinkInfo

    ''' <summary>The identifier, under the name of the column it is stored in.</summary>
    Public ReadOnly Property IdentifierTextValue As String
        Get
            Return Identifier
        End Get
    End Property

End Class
