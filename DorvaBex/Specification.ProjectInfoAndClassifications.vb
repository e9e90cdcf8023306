' Builds the XML for a specification's project-information page, checks the whole specification
' out and back in, and looks up CAWS classification items and entities by underscore-separated
' notation. The empty project-info page can be built with or without a checkout first. The
' checkout runs before the XML is built, so the page's checkout fields show the state just
' obtained. Checkout and check-in both send one item, keyed by Guid.Empty and "Specification",
' through the parent specification's multiplayer manager, then copy the returned user, time,
' machine and lock count onto this object.
Imports QUAVOVEXLogging
Imports SelmeLia

Partial Public Class Specification
    Inherits QUAVOVEXSpecObject
Implements ICheckOutable

    ''' <summary>
    ''' Looks up the drawing or document by its id on this specification and hands it to the view
    ''' model, which turns it into a single project-info row element.
    ''' </summary>
    Public Function GetProjectInfoDrawingAndDocumentNewestRowXML(DocumentId As Guid) As XElement
        Return DorvaBex.DrawingAndDocumentViewModel.ReturnProjectInfoDrawingAndDocumentRowXML(Me.GetDrawingsAndDocument(DocumentId))
    End Function

    ''' <summary>
    ''' Same pattern as the drawing lookup: fetches the space by id and lets the space view model
    ''' build its project-info row element.
    ''' </summary>
    Public Function ProjectInfoSpacesNewestRowXML(SpaceId As Guid) As XElement
        Return DorvaBex.SpaceViewModel.ReturnProjectInfoSpacesRowXML(Me.GetSpace(SpaceId))
    End Function

    Public Function GetEmptyProjectInfoXML() As XDocument
        Return GetEmptyProjectInfoXML(False)
    End Function

    ''' <summary>
    ''' Differs from GetEmptyProjectInfoXML only in taking a checkout of the whole specification
    ''' before the page is built.
    ''' </summary>
    Public Function GetEmptyProjectInfoXMLAndCheckout() As XDocument
        Return GetEmptyProjectInfoXML(True)
    End Function

    ''' <summary>
    ''' The checkout must run first, because the PInf block below reads the CheckedOut properties
    ''' that CheckoutSpec fills in. The page holds a "General Details" group (cde 0) of seven parked
    ''' entries with empty values and an empty "External Documents" group (cde 1).
    ''' </summary>
    Private Function GetEmptyProjectInfoXML(bCheckout As Boolean) As XDocument
        If bCheckout Then
            CheckoutSpec()
        End If
        Dim parentElements As New List(Of XElement)
        Dim fldElement As XElement

        ' Entry ids follow "GenDet|position|key", for example "GenDet|3|Loc" is the fourth entry.
        ' Reference, Title, Subtitle, Location and Description are also marked isExcluded.
        ' Building type and Project Type are not. Project Type's PrV has no Txt child at all.
        fldElement = <Ents cde="0" ttl="General Details">
                         <%= <Ent id="GenDet|0|Ref">
                                 <isParked>true</isParked>
                                 <EBdy>
                                     <Pr>
                                         <isExcluded>true</isExcluded>
                                         <PrN>
                                             <Txt>Reference</Txt>
                                         </PrN>
                                         <PrV>
                                             <Txt></Txt>
                                         </PrV>
                                     </Pr>
                                 </EBdy>
                             </Ent> %>
                         <%= <Ent id="GenDet|1|Title">
                                 <isParked>true</isParked>
                                 <EBdy>
                                     <Pr>
                                         <isExcluded>true</isExcluded>
                                         <PrN>
                                             <Txt>Title</Txt>
                                         </PrN>
                                         <PrV>
                                             <Txt></Txt>
                                         </PrV>
                                     </Pr>
                                 </EBdy>
                             </Ent> %>
                         <%= <Ent id="GenDet|2|SubTitle">
                                 <isParked>true</isParked>
                                 <EBdy>
                                     <Pr>
                                         <isExcluded>true</isExcluded>
                                         <PrN>
                                             <Txt>Subtitle</Txt>
                                         </PrN>
                                         <PrV>
                                             <Txt></Txt>
                                         </PrV>
                                     </Pr>
                                 </EBdy>
                             </Ent> %>
                         <%= <Ent id="GenDet|3|Loc">
                                 <isParked>true</isParked>
                                 <EBdy>
                                     <Pr>
                                         <isExcluded>true</isExcluded>
                                         <PrN>
                                             <Txt>Location</Txt>
                                         </PrN>
                                         <PrV>
                                             <Txt></Txt>
                                         </PrV>
                                     </Pr>
                                 </EBdy>
                             </Ent> %>
                         <%= <Ent id="GenDet|4|Desc">
                                 <isParked>true</isParked>
                                 <EBdy>
                                     <Pr>
                                         <isExcluded>true</isExcluded>
                                         <PrN>
                                             <Txt>Description</Txt>
                                         </PrN>
                                         <PrV>
                                             <Txt></Txt>
                                         </PrV>
                                     </Pr>
                                 </EBdy>
                             </Ent> %>
                         <%= <Ent id="GenDet|5|BldTyp">
                                 <isParked>true</isParked>
                                 <EBdy>
                                     <Pr>
                                         <PrN>
                                             <Txt>Building type</Txt>
                                         </PrN>
                                         <PrV>
                                             <Txt></Txt>
                                         </PrV>
                                     </Pr>
                                 </EBdy>
                             </Ent> %>
                         <%= <Ent id="GenDet|6|ProTyp">
                                 <isParked>true</isParked>
                                 <EBdy>
                                     <Pr>
                                         <PrN>
                                             <Txt>Project Type</Txt>
                                         </PrN>
                                         <PrV></PrV>
                                     </Pr>
                                 </EBdy>
                             </Ent> %>
        </Ents>
        parentElements.Add(fldElement)

        fldElement = <Ents ttl="External Documents" cde='1'/>

        parentElements.Add(fldElement)

        Dim txtDoc As XDocument = New XDocument( _
        New XDeclaration("1.0", "utf-8", Nothing), Nothing)

        ' The literal replaces the document built just above. Checkout values are embedded as they
        ' stand on this object, so without a prior checkout they are whatever was last set.
        txtDoc = _
            <?xml version="1.0" encoding="utf-8"?>
            <QUAVOVEXPage xmlns="">
                <PInf>
                    <Tpe>PROJECTDETAILS</Tpe>
                    <ClsT></ClsT>
                    <Ttl></Ttl>
                    <checkedOutUserId><%= Me.CheckedOutUserId %></checkedOutUserId>
                    <checkedOutTime><%= If(Me.CheckedOutTime Is Nothing, "", Me.CheckedOutTime.Value.ToString("G")) %></checkedOutTime>
                    <checkedOutMachine><%= Me.CheckedOutMachine %></checkedOutMachine>
                    <checkedOutLockCount><%= Me.CheckedOutLockCount %></checkedOutLockCount>
                </PInf>
                <%= parentElements %>
            </QUAVOVEXPage>

        Return txtDoc
    End Function

    ''' <summary>
    ''' Does nothing when no user is logged in, leaving the checkout properties untouched. Otherwise
    ''' it requests a checkout of one item, Guid.Empty with "Specification", standing for the whole
    ''' specification, and copies the first returned item's user, time, machine and lock count onto
    ''' this object. First throws if the manager returns no items.
    ''' </summary>
    Private Sub CheckoutSpec()
        Dim finalUpdateName = UserUtility.LoggedInUserID
        Dim dateTimeOfUpdate = DateTime.Now

        If String.IsNullOrEmpty(finalUpdateName) = False Then
            Dim ciList As New List(Of SelmeLia.ICheckoutItem)
            ciList.Add((ParentSpec.MultiplayerManager.CreateCheckoutItem(Guid.Empty, "Specification")))
            ciList = ParentSpec.MultiplayerManager.DoCheckout(ciList).ToList
            Dim ciCheckout = ciList.First
            Me.CheckedOutUserId = ciCheckout.User
            Me.CheckedOutTime = ciCheckout.LastModified
            Me.CheckedOutMachine = ciCheckout.MachineName
            Me.CheckedOutLockCount = ciCheckout.LockCount
        End If
    End Sub

    ''' <summary>
    ''' Only acts for a logged-in user on a specification that has been persisted. FirstOrDefault
    ''' with the null-conditional reads means an empty result from DoCheckin sets every checkout
    ''' property from Nothing instead of throwing.
    ''' </summary>
    Public Sub UnCheckout()
        Dim finalUpdateName = UserUtility.LoggedInUserID
        Dim dateTimeOfUpdate = DateTime.Now
        Dim machineName As String = System.Environment.MachineName

        If String.IsNullOrEmpty(finalUpdateName) = False AndAlso Me.IsPersisted = True Then
            Dim ciList As New List(Of SelmeLia.ICheckoutItem)
            ciList.Add(ParentSpec.MultiplayerManager.CreateCheckoutItem(Guid.Empty, "Specification"))
            ciList = ParentSpec.MultiplayerManager.DoCheckin(ciList, False).ToList
            Dim ciCheckin = ciList.FirstOrDefault
            Me.CheckedOutUserId = ciCheckin?.User
            Me.CheckedOutTime = ciCheckin?.LastModified
            Me.CheckedOutMachine = ciCheckin?.MachineName
            Me.CheckedOutLockCount = ciCheckin?.LockCount
        End If
    End Sub

    ''' <summary>
    ''' Delegates to BuildListOfLockedItems built around this specification. Any failure is rethrown
    ''' as a DorvaBexException, with the original exception kept as the inner exception.
    ''' </summary>
    Public Function GetAllLockedItems() As List(Of LockedItemWrapper)
        Try
            Dim objBuildListOfLockedItems As New BuildListOfLockedItems(Me)
            Return objBuildListOfLockedItems.GetAllLockedItems()
        Catch ex As Exception
            Throw New DorvaBexException("Could not retrieve all locked entities", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the top-level items, those with no parent, of the classification named "CAWS",
    ''' sorted by Notation. If no classification has that name, FirstOrDefault yields Nothing and
    ''' the GetClassificationItems call throws.
    ''' </summary>
    Public Function GetGroups() As ClassificationItem()
        Dim cis = Me.GetClassifications.Where(Function(ci) ci.ClassificationName = "CAWS").FirstOrDefault.GetClassificationItems
        Return cis.Where(Function(ci) ci.ParentClassificationItemID Is Nothing).OrderBy(Function(ci) ci.Notation).ToArray
    End Function

    ''' <summary>
    ''' Searches every cached classification item, so if several share a notation, the first one in
    ''' cache order wins. Returns Nothing when none match.
    ''' </summary>
    Public Function GetClassificationItemByNotation(notation As String) As ClassificationItem
        Return Me.CacheAccessor.Read(Of ClassificationItem).Where(Function(ci) ci.Notation = notation).FirstOrDefault
    End Function
    ''' <summary>
    ''' Splits on "_" with empty entries dropped, so "F__10" is treated as "F_10". Each segment
    ''' narrows the previous result: segment 0 finds the group, 1 its sub-group, 2 its work section.
    ''' For "F_10_20" that gives group F, then sub-group 10 of F, then work section 20. A fourth or
    ''' later segment instead looks up the whole original string in one call.
    ''' </summary>
    Public Function GetClassificationItemByCawsNotation(strCawsNotation As String) As ClassificationItem
        Dim tmpCl As ClassificationItem = Nothing
        Dim arrString() As String

        Try

            ' An empty string gives no segments, so the loop never runs and Nothing is returned. A
            ' Nothing argument throws here and ends in the Catch, which also returns Nothing.
            arrString = strCawsNotation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To arrString.Length - 1
                Select Case i
                    Case 0
                        tmpCl = Me.GetClassificationItemByNotation(arrString(0))
                    Case 1
                        tmpCl = tmpCl.GetSubGroup(arrString(1))

                    Case 2
                        tmpCl = tmpCl.GetWorkSection(arrString(2))
                    Case Else
                        tmpCl = ClassificationItem.GetCAWSClassificationByNotation(Me, strCawsNotation)
                End Select

                ' Stops at the first level that cannot be found, so the result is Nothing rather
                ' than a partial match, and the next level is never called on Nothing.
                If tmpCl Is Nothing Then
                    Exit For
                End If
            Next

            Return tmpCl

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("Error in GetClassificationItemByCawsNotation() : {0}", ex.ToString))
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Errors from the lookup are logged and turned into a Nothing result instead of being passed
    ''' to the caller.
    ''' </summary>
    Public Function GetClassificationItemByID(objID As Guid) As ClassificationItem

        Try
            Return ClassificationItem.GetCAWSClassificationByid(Me, objID)

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("Error in GetClassificationItemByID() : {0}", ex.ToString))
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Notations with one to four segments take the first branch, and five or more take the second.
    ''' Within each branch, matching entities are ordered by their primary classification item's
    ''' Notation, and the first is returned. Any exception, including an index error from a short or
    ''' empty notation, is rethrown as a DorvaBexException.
    ''' </summary>
    Public Function GetEntityByCawsNotation(strCawsNotation As String) As Entity
        Try
            Dim Ent As Entity = Nothing, strItem As String = ""
            Dim arrString() As String

            arrString = strCawsNotation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)
            If arrString.Length > 0 AndAlso arrString.Length < 5 Then
                ' Reads the fourth segment, so the first branch needs exactly four segments. With
                ' one to three segments this index throws.
                If Char.IsLetter(arrString(3), arrString(3).Length - 1) = True Then
                    ' A trailing letter is treated as a type suffix. For "F_10_20_1A", the entity
                    ' text is "F_10_20_1" and the attribute text is "type A". Both are taken from
                    ' the raw string, not from the split segments.
                    Dim strEntityText As String = strCawsNotation.Substring(0, strCawsNotation.Length - 1)
                    Dim strAttributeText As String = "type " & strCawsNotation.Substring(strCawsNotation.Length - 1)
                    Ent = (From e In Me.ParentSpec.CacheAccessor.Read(Of Entity)()
                           Where e.EntityText = strEntityText And
                               e.AttributeText = strAttributeText Order By e.PrimaryClassificationItem.Notation).FirstOrDefault
                Else
                    ' Without a suffix letter, the entity text must equal the four segments
                    ' re-joined with "_". For example, "F_10_20_1" matches EntityText "F_10_20_1".
                    Ent = (From e In Me.ParentSpec.CacheAccessor.Read(Of Entity)()
                           Where e.EntityText = arrString.Take(4).Aggregate(Function(str As String, s As String) str & "_" & s)
                           Order By e.PrimaryClassificationItem.Notation).FirstOrDefault

                End If

            Else
                strItem = String.Format("{0}_{1}_{2}_{3}", arrString(0), arrString(1), arrString(2), arrString(3))
                ' Only the fifth segment is used as the title. Any segments after it are ignored.
                Dim strTitle As String = arrString(4)

                Dim allEnts As IEnumerable(Of Entity) = From e In Me.ParentSpec.CacheAccessor.Read(Of Entity)()
                            Where e.EntityText = arrString.Take(4).Aggregate(Function(str As String, s As String) str & "_" & s) Order By e.PrimaryClassificationItem.Notation

                If String.IsNullOrEmpty(strTitle) = False Then
                    ' Keeps entities whose attribute text contains the title anywhere. The
                    ' comparison is case-sensitive and uses the current culture.
                    allEnts = allEnts.Where(Function(e) e.AttributeText.IndexOf(strTitle) >= 0)
                End If

                Ent = allEnts.FirstOrDefault


            End If


            Return Ent

        Catch ex As Exception
            Throw New DorvaBexException("Could not get entity by CAWS notation", ex)
        End Try
    End Function

End Class
