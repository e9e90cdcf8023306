Imports System.ComponentModel

''' <summary>
''' The base of every object of a job that is kept in the specification file. It records the
''' properties changed since the object was last saved (the SET list of its UPDATE), and queues
''' the object on its specification's cache and save list when it is added, updated or removed.
''' </summary>
Public MustInherit Class QUAVOVEXSpecObject
    Implements INotifyPropertyChanged

    Protected m_objParentSpec As Specification

    ' Property name -> value before the first change since the last save.
    Private ReadOnly m_objOriginalValues As New Dictionary(Of String, Object)
    Private ReadOnly m_objChanges As New Dictionary(Of String, Object)
    Private m_bIsProvisional As Boolean

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>Raised by a specification when the title or suffix of one of its clauses changes.</summary>
    Public Event TitleOrSuffixChanged(ByVal specObject As QUAVOVEXSpecObject)

    Protected Sub RaiseTitleOrSuffixChanged(ByVal specObject As QUAVOVEXSpecObject)
        RaiseEvent TitleOrSuffixChanged(specObject)
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(ByVal objParent As QUAVOVEXSpecObject)
        If objParent IsNot Nothing Then m_objParentSpec = objParent.ParentSpec
    End Sub

#Region "State"

    Public Overridable Property ParentSpec As Specification
        Get
            Return m_objParentSpec
        End Get
        Set(value As Specification)
            m_objParentSpec = value
        End Set
    End Property

    ''' <summary>True once the object has a row in the specification file.</summary>
    Public Property IsPersisted As Boolean

    ''' <summary>Raised by a specification when one of its objects becomes dirty or clean (014's tab titles).</summary>
    Public Event IsDirtyChanged(ByVal specObject As QUAVOVEXSpecObject)

    Protected Sub RaiseIsDirtyChanged(ByVal specObject As QUAVOVEXSpecObject)
        RaiseEvent IsDirtyChanged(specObject)
    End Sub

    Private m_bIsDirty As Boolean
    Private m_bIsRemoved As Boolean

    ''' <summary>True while the object holds changes that are not saved.</summary>
    Public Property IsDirty As Boolean
        Get
            Return m_bIsDirty
        End Get
        Set(value As Boolean)
            If value = m_bIsDirty Then Return
            m_bIsDirty = value
            ' The job reports the change of the objects that an editor tab shows (014 marks the tab), but
            ' not of one queued for deletion from the file: once saved, it and what it stood under are gone.
            Dim objSpec As Specification = ParentSpec
            If objSpec IsNot Nothing AndAlso Not m_bIsRemoved AndAlso (TypeOf Me Is Entity OrElse TypeOf Me Is Schedule OrElse TypeOf Me Is ClassificationItem OrElse TypeOf Me Is JobDetails OrElse
                TypeOf Me Is DrawingAndDocumentViewModel OrElse TypeOf Me Is SpaceViewModel OrElse TypeOf Me Is OutlineSpecViewModel) Then objSpec.OnIsDirtyChanged(Me)
        End Set
    End Property

    ''' <summary>
    ''' While True, property setters record no change. Setting it False ends such a stretch: what
    ''' was recorded since it began (or, where none began, since the object was made, as when a row
    ''' is mapped into a new object) is forgotten.
    ''' </summary>
    Public Property SuppressPropertyChanged As Boolean
        Get
            Return m_bSuppressPropertyChanged
        End Get
        Set(value As Boolean)
            If value AndAlso Not m_bSuppressPropertyChanged Then
                m_objSnapshot = Tuple.Create(New Dictionary(Of String, Object)(m_objChanges), New Dictionary(Of String, Object)(m_objOriginalValues), IsDirty)
            ElseIf Not value Then
                RestoreSnapshot()
            End If
            m_bSuppressPropertyChanged = value
        End Set
    End Property
    Private m_bSuppressPropertyChanged As Boolean
    Private m_objSnapshot As Tuple(Of Dictionary(Of String, Object), Dictionary(Of String, Object), Boolean)

    Private Sub RestoreSnapshot()
        m_objChanges.Clear()
        m_objOriginalValues.Clear()
        IsDirty = False
        If m_objSnapshot Is Nothing Then Return
        For Each kvp In m_objSnapshot.Item1
            m_objChanges(kvp.Key) = kvp.Value
        Next
        For Each kvp In m_objSnapshot.Item2
            m_objOriginalValues(kvp.Key) = kvp.Value
        Next
        IsDirty = m_objSnapshot.Item3
    End Sub

    ''' <summary>The changed properties, by name, with their current values.</summary>
    Public ReadOnly Property Changes As Dictionary(Of String, Object)
        Get
            Return m_objChanges
        End Get
    End Property

    Public Overridable Property IsExcluded As Boolean

    Public Overridable ReadOnly Property UsedByCount As Integer
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property IsInSaveQueue As Boolean
        Get
            Return ParentSpec IsNot Nothing AndAlso ParentSpec.SaveListManager IsNot Nothing AndAlso ParentSpec.SaveListManager.IsInSaveList(Me)
        End Get
    End Property

    Public ReadOnly Property IsProvisional As Boolean
        Get
            Return m_bIsProvisional
        End Get
    End Property

    Public Sub MarkAsProvisional()
        m_bIsProvisional = True
    End Sub

#End Region

#Region "Keys"

    Protected Friend MustOverride ReadOnly Property EntityKey As Integer

    Protected Friend Overridable ReadOnly Property EntityType As Type
        Get
            Return Me.GetType()
        End Get
    End Property

    Public Function GetEntityKey() As Integer
        Return EntityKey
    End Function

    ''' <summary>The key that an object of type T with this ID has in the cache and the save list.</summary>
    Public Shared Function GetEntityKey(Of T)(ByVal id As Guid) As Integer
        Dim objType As Type = GetType(T)
        If objType.BaseType Is GetType(Entity) Then objType = GetType(Entity)
        Return (objType.Name & "|" & id.ToString()).GetHashCode()
    End Function

    ''' <summary>The key of a link of type T between two objects, as the link types build it.</summary>
    Public Shared Function GetEntityKey(Of T)(ByVal id As Guid, ByVal relatedId As Guid) As Integer
        Return (GetType(T).Name & "|" & id.ToString() & "|" & relatedId.ToString()).GetHashCode()
    End Function

#End Region

#Region "Change tracking"

    ''' <summary>
    ''' Records that a property changed, after its setter stored the new value.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String, ByVal oldValue As Object)
        If SuppressPropertyChanged Then Return
        If Not m_objOriginalValues.ContainsKey(propertyName) Then m_objOriginalValues(propertyName) = oldValue
        m_objChanges(propertyName) = ReadPropertyValue(propertyName)
        IsDirty = True
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>The value to write for a changed property, and the value it had before.</summary>
    Public Sub GetChange(ByVal propertyName As String, ByRef newValue As Object, ByRef oldValue As Object)
        newValue = If(m_objChanges.ContainsKey(propertyName), m_objChanges(propertyName), Nothing)
        oldValue = If(m_objOriginalValues.ContainsKey(propertyName), m_objOriginalValues(propertyName), Nothing)
        ' The current value wins over the one recorded, as a setter can change a field without
        ' raising a change again.
        Dim objProp = Me.GetType().GetProperty(propertyName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.IgnoreCase)
        If objProp IsNot Nothing AndAlso objProp.CanRead AndAlso objProp.GetIndexParameters().Length = 0 Then newValue = objProp.GetValue(Me)
        If TypeOf newValue Is [Enum] Then newValue = Convert.ToInt32(newValue)
    End Sub

    Private Function ReadPropertyValue(ByVal propertyName As String) As Object
        Try
            Dim objValue As Object = Nothing
            GetChange(propertyName, objValue, Nothing)
            Return objValue
        Catch ex As Exception When TypeOf ex Is Reflection.AmbiguousMatchException OrElse TypeOf ex Is Reflection.TargetInvocationException
            ' A getter that needs what is not set yet (as while a row is mapped) records no value;
            ' the UPDATE reads it again when it is written.
            Return Nothing
        End Try
    End Function

    ''' <summary>Forgets the recorded changes once they are saved or discarded.</summary>
    Public Overridable Sub Clean()
        m_objChanges.Clear()
        m_objOriginalValues.Clear()
        IsDirty = False
    End Sub

#End Region

#Region "Add, update, remove"

    Private Function SaveTypeFor(ByVal isStructural As Boolean) As SaveListItemType
        Return If(isStructural, SaveListItemType.Structural, SaveListItemType.Editor)
    End Function

    ''' <summary>A user note or a milestone belongs to no editor: its manager writes it at once, with the structure.</summary>
    Private Function SaveTypeFor(ByVal saveQueueItemType As SaveListItemType) As SaveListItemType
        Return If(TypeOf Me Is UserGuidance OrElse TypeOf Me Is Label OrElse TypeOf Me Is LabelLinkInfo, SaveListItemType.Structural, saveQueueItemType)
    End Function

    ''' <summary>Puts a new object in the cache and queues its INSERT.</summary>
    Public Overridable Sub Add(Optional ByVal suppressNotification As Boolean = False, Optional ByVal objEditorIDs As List(Of Guid) = Nothing, Optional ByVal saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        IsDirty = True
        ParentSpec.CacheAccessor.Add(EntityType, EntityKey, Me, True)
        ParentSpec.SaveListManager.AddToSaveList(Me, SaveListManager.ActionTypes.Create, If(objEditorIDs, New List(Of Guid)), SaveTypeFor(saveQueueItemType))
    End Sub

    ''' <summary>Queues the UPDATE of the changed properties.</summary>
    Public Overridable Sub Update(Optional ByVal objEditorIDs As List(Of Guid) = Nothing, Optional ByVal saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        IsDirty = True
        ParentSpec.SaveListManager.AddToSaveList(Me, SaveListManager.ActionTypes.Update, If(objEditorIDs, New List(Of Guid)), SaveTypeFor(saveQueueItemType))
    End Sub

    ''' <summary>
    ''' A hard remove queues a DELETE; otherwise the object is marked excluded and its row kept.
    ''' </summary>
    Public Overridable Sub Remove(ByVal objEditorIDs As List(Of Guid), ByVal isStructural As Boolean, Optional ByVal hardRemove As Boolean = False, Optional ByVal removeFromCache As Boolean = False)
        Dim lstEditorIDs As List(Of Guid) = If(objEditorIDs, New List(Of Guid))
        If hardRemove Then
            ParentSpec.SaveListManager.AddToSaveList(Me, SaveListManager.ActionTypes.Delete, lstEditorIDs, SaveTypeFor(isStructural))
        Else
            IsExcluded = True
            ParentSpec.SaveListManager.AddToSaveList(Me, SaveListManager.ActionTypes.SoftDelete, lstEditorIDs, SaveTypeFor(isStructural))
        End If
        IsDirty = True
        m_bIsRemoved = hardRemove
        If removeFromCache Then ParentSpec.CacheAccessor.Remove(EntityType, EntityKey)
    End Sub

    Public Overridable Sub RaiseAddNotification()
    End Sub

    Public Overridable Sub RaiseUpdateNotification()
    End Sub

    Public Overridable Sub RaiseDeleteNotification()
    End Sub

    Public Overridable Sub RaiseDeleteNotification(ByVal specObjectsToDelete() As Guid)
    End Sub

#End Region

End Class
