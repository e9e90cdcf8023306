' Holds the check-out state for the project's drawings and documents section and turns that
' section into an XDocument. The first call to Instance creates a single shared instance, which
' stays until RemoveInstance clears it. GetXML first refreshes the check-out fields from the
' PickLists flag through UpdateCheckedOutInformation. It then writes a PInf header with the
' project number, title and those fields, followed by one Ent element per item built by
' ReturnProjectInfoDrawingAndDocumentRowXML. Update and Add only mark the object dirty, while
' Clean clears the change list and resets the dirty flag only when no drawing or document items
' wait in the save list.
Imports System.Globalization
Imports SelmeLia

Public Class DrawingAndDocumentViewModel : Inherits QUAVOVEXSpecObject
    Implements ICheckOutable

#Region "Class Attributed"

    Private m_strCheckedOutMachine As String
    Private m_objCheckedOutTime As Date?
    ''' <summary>
    ''' Starts at 1 and is written to the header as it stands; nothing in this class changes it, and
    ''' UpdateCheckedOutInformation sets only the user, machine and time.
    ''' </summary>
    Private m_intCheckedOutLockCount As Integer? = 1
    Private m_strCheckedOutUserId As String


    ''' <summary>
    ''' Shared single instance, kept across calls until RemoveInstance sets it back to Nothing.
    ''' </summary>
    Private Shared _instance As DrawingAndDocumentViewModel = Nothing

    ''' <summary>
    ''' Creates the instance only on the first call; later calls return the cached one and ignore
    ''' the specification passed in, so a different specification takes effect only after
    ''' RemoveInstance.
    ''' </summary>
    Public Shared Function Instance(specification As Specification) As DrawingAndDocumentViewModel
        If _instance Is Nothing Then
            _instance = New DrawingAndDocumentViewModel(specification)
        End If
        Return _instance
    End Function

    Public Shared Sub RemoveInstance()
        _instance = Nothing
    End Sub

    Private Sub New(specification As Specification)
        Me.ParentSpec = specification
    End Sub


#End Region

#Region "Short Hand Methods"

    ''' <summary>
    ''' Fetched from the parent specification on each read rather than stored, so GetXML writes the
    ''' list as it is at the moment of the call.
    ''' </summary>
    Public ReadOnly Property DrawingsAndDocuments As List(Of DrawingAndDocument)
        Get
            Return Me.ParentSpec.GetDrawingsAndDocuments()
        End Get
    End Property

#End Region

#Region "XML Attributes"

    ''' <summary>
    '''     Creates a unique identifier for this object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Hashes a fixed prefix joined to the documents editor id, so the key depends only on
            ' that id.
            Return ("ProjectDetails" & ParentSpec.DocumentsEditorId.ToString()).GetHashCode()
        End Get
    End Property


    ''' <summary>
    '''     Returns the SpecificationViewModel section as an XDocument for saving to file.
    ''' </summary>
    ''' <returns>XDocument with the serialised objects.</returns>
    ''' <remarks>
    '''     The format is a custom format that supports the searching of text within the document and is read/writable in
    '''     NetSpecMgr.
    ''' </remarks>
    Public Function GetXML(bCheckOut As Boolean) As XDocument

        ' Runs first so the check-out fields written into the PInf header below reflect the
        ' current PickLists flag rather than earlier values.
        UpdateCheckedOutInformation()

        Dim doc As XDocument
        Dim root As XElement

        Dim objEntity As XElement
        Dim objEntityList As New List(Of XElement)
        Dim objEntitiesList As XElement

        ' Container for the rows, with a fixed code and display title; it is wrapped in
        ' objEntityList and added after PInf, so the rows follow the header in the output.
        objEntitiesList = New XElement("Ents")
        objEntitiesList.Add(New XAttribute("cde", "1"))
        objEntitiesList.Add(New XAttribute("ttl", "Documents And Drawings"))
        objEntitiesList.Add("")

        ' One Ent per item, in the order the specification returns them; an empty list gives an
        ' Ents element with no rows.
        For Each Draw In DrawingsAndDocuments
            objEntity = ReturnProjectInfoDrawingAndDocumentRowXML(Draw)
            objEntitiesList.Add(objEntity)
        Next

        objEntityList.Add(objEntitiesList)

        doc = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))

        root = <QUAVOVEXPage xmlns=""></QUAVOVEXPage>
        ' The time uses the current culture's general date/time pattern, so its text varies with
        ' the machine's culture; with no time set it is written as an empty string.
        root.Add(<PInf>
                         <Tpe>PROJECTDETAILS</Tpe>
                         <ClsT><%= ParentSpec.ProjectNumber %></ClsT>
                         <Ttl><%= ParentSpec.Title %></Ttl>
                         <checkedOutUserId><%= CheckedOutUserId %></checkedOutUserId>
                         <checkedOutTime><%= If(CheckedOutTime.HasValue, CheckedOutTime.Value.ToString("G"), "") %></checkedOutTime>
                         <checkedOutMachine><%= CheckedOutMachine %></checkedOutMachine>
                         <checkedOutLockCount><%= CheckedOutLockCount %></checkedOutLockCount>
                     </PInf>)

        root.Add(objEntityList)

        doc.Add(root)

        Return doc
    End Function

    Public Shared Function ReturnProjectInfoDrawingAndDocumentRowXML(ByVal objDrawOrDoc As DrawingAndDocument) As XElement
        ' Fixed en-GB culture with user overrides off, so title casing does not vary with the
        ' machine's settings.
        Dim objTextInfo As TextInfo = New CultureInfo("en-GB", False).TextInfo
        ' Each Pr pairs a display name with a value under a short id. Type and Purpose are turned
        ' into readable text: the name is lowercased, underscores become spaces, then it is
        ' title-cased, so a name such as SITE_PLAN becomes Site Plan. Lowercasing first is needed
        ' because ToTitleCase leaves words that are wholly upper case unchanged.
        Dim objEntityXML As XElement = <Ent id=<%= objDrawOrDoc.DocumentID %>>
                                               <EBdy>
                                                   <Pr id="ref">
                                                       <PrN>
                                                           <Txt>Reference</Txt>
                                                       </PrN>
                                                       <PrV>
                                                           <Txt><%= objDrawOrDoc.Reference %></Txt>
                                                       </PrV>
                                                   </Pr>
                                                   <Pr id="ttl">
                                                       <PrN>
                                                           <Txt>Title</Txt>
                                                       </PrN>
                                                       <PrV>
                                                           <Txt><%= objDrawOrDoc.Title %></Txt>
                                                       </PrV>
                                                   </Pr>
                                                   <Pr id="typ">
                                                       <PrN>
                                                           <Txt>Type</Txt>
                                                       </PrN>
                                                       <PrV>
                                                           <Txt><%= objTextInfo.ToTitleCase(objDrawOrDoc.Type.ToString().ToLower().Replace("_", " ")) %></Txt>
                                                       </PrV>
                                                   </Pr>
                                                   <Pr id="loc">
                                                       <PrN>
                                                           <Txt>Location</Txt>
                                                       </PrN>
                                                       <PrV>
                                                           <Txt><%= objDrawOrDoc.Location %></Txt>
                                                       </PrV>
                                                   </Pr>
                                                   <Pr id="purp">
                                                       <PrN>
                                                           <Txt>Purpose</Txt>
                                                       </PrN>
                                                       <PrV>
                                                           <Txt><%= objTextInfo.ToTitleCase(objDrawOrDoc.Purpose.ToString().ToLower().Replace("_", " ")) %></Txt>
                                                       </PrV>
                                                   </Pr>
                                               </EBdy>
                                           </Ent>
        Return objEntityXML
    End Function

    Public Function UpdateCheckedOutInformation() As Boolean

        ' Check-out state comes from the multiplayer manager's PickLists flag: user and machine
        ' from its IBinaryFileItem side, time from its timestamp.
        Dim flag As IFlagItem = ParentSpec.MultiplayerManager.GetFlag(BinaryFlagType.PickLists)
        If flag IsNot Nothing Then
            CheckedOutUserId = CType(flag, IBinaryFileItem).User
            CheckedOutMachine = CType(flag, IBinaryFileItem).MachineName
            CheckedOutTime = flag.TimeStamp
            Return True
        Else
            CheckedOutUserId = Nothing
            CheckedOutMachine = Nothing
            CheckedOutTime = Nothing
            Return False
        End If
    End Function

#End Region

#Region "Public Properties"

    Public Overridable Property CheckedOutUserId As String Implements ICheckOutable.CheckedOutUserId
        Get
            Return m_strCheckedOutUserId
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so moving between
            ' them stores nothing; the value is only stored and no change notice is raised.
            If value <> m_strCheckedOutUserId Then
                Dim existing As String = m_strCheckedOutUserId
                m_strCheckedOutUserId = value
            End If
        End Set
    End Property

    Public Overridable Property CheckedOutMachine As String Implements ICheckOutable.CheckedOutMachine
        Get
            Return m_strCheckedOutMachine
        End Get
        Set(value As String)
            If value <> m_strCheckedOutMachine Then
                Dim existing As String = m_strCheckedOutMachine
                m_strCheckedOutMachine = value
            End If
        End Set
    End Property

    Public Property CheckedOutTime As Date? Implements ICheckOutable.CheckedOutTime
        Get
            Return m_objCheckedOutTime
        End Get
        Set(value As Date?)
            ' Nullable Equals counts two empty values as equal, so clearing an already empty time
            ' does nothing.
            If Not m_objCheckedOutTime.Equals(value) Then
                Dim existing As Date? = m_objCheckedOutTime
                m_objCheckedOutTime = value
            End If
        End Set
    End Property

    Public Property CheckedOutLockCount As Integer? Implements ICheckOutable.CheckedOutLockCount
        Get
            Return m_intCheckedOutLockCount
        End Get
        Set(value As Integer?)
            If Not m_intCheckedOutLockCount.Equals(value) Then
                Dim existing As Integer? = m_intCheckedOutLockCount
                m_intCheckedOutLockCount = value
            End If
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Ignores its arguments and only marks the object dirty; no save item is queued here.
    ''' </summary>
    Public Overrides Sub Update(Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        Me.IsDirty = True
    End Sub

    ''' <summary>
    ''' Like Update, it only sets the dirty flag.
    ''' </summary>
    Public Overrides Sub Add(Optional suppressNotification As Boolean = False, Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        Me.IsDirty = True
    End Sub

    ''' <summary>
    ''' Cleans the Changes
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clean()
        Me.Changes.Clear()
        ' The dirty flag stays set while drawings or documents still wait in the save list, so the
        ' section is not marked clean before those items are saved.
        If Me.ParentSpec.SaveListManager.HasSaveItemsOfType(GetType(DrawingAndDocument)) = False Then
            Me.IsDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the dirty flag without the save-list check that Clean makes and without touching
    ''' Changes.
    ''' </summary>
    Public Sub SetNotDirty()
        Me.IsDirty = False
    End Sub

#End Region


End Class
