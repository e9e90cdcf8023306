''' <summary>
''' One pending entry in the save list: the object, the action to take on it, its transaction ID,
''' editor IDs and item type.
''' </summary>
Public Class SaveListItem
#Region " Properties "

    Private _Item As QUAVOVEXSpecObject
    Private _Action As SaveListManager.ActionTypes
    Private _TransactionID As UInt32
    Private _EditorIDs As List(Of Guid)
    Private _DateCreated As DateTime
    Private _SaveItemType As SaveListItemType

    ''' <summary>
    ''' Gets or sets the item that is in the list
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Item() As QUAVOVEXSpecObject
        Get
            Return _Item
        End Get
        Set(ByVal value As QUAVOVEXSpecObject)
            _Item = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the type of action to perform on the item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Action() As SaveListManager.ActionTypes
        Get
            Return _Action
        End Get
        Set(ByVal value As SaveListManager.ActionTypes)
            _Action = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the transaction ID for the item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TransactionID() As UInt32
        Get
            Return _TransactionID
        End Get
        Set(ByVal value As UInt32)
            _TransactionID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the collection of EditorID
    ''' </summary>
    Public Property EditorIDs() As List(Of Guid)
        Get
            Return _EditorIDs
        End Get
        Set(ByVal value As List(Of Guid))
            _EditorIDs = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the DateTime property for the list item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DateCreated() As DateTime
        Get
            Return _DateCreated
        End Get
        Set(ByVal value As DateTime)
            _DateCreated = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the item's type
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SaveItemType() As SaveListItemType
        Get
            Return _SaveItemType
        End Get
        Set(ByVal value As SaveListItemType)
            _SaveItemType = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed at construction: True only if the item was an Entity or Schedule then. Assigning a
    ''' different Item later does not change it.
    ''' </summary>
    Public ReadOnly Property ListensToPropertyChanged As Boolean
        Get
            Return _listensToPropertyChanged
        End Get
    End Property
    Private _listensToPropertyChanged As Object
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Class constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(objItem As QUAVOVEXSpecObject,
                    objAction As SaveListManager.ActionTypes,
                    intTransactionID As UInt32,
                    objEditorID As List(Of Guid),
                    saveitemType As SaveListItemType)
        Me.Item = objItem
        Me.Action = objAction
        Me.TransactionID = intTransactionID
        ' Copies the caller's list so later changes to it don't alter this item. Nothing becomes
        ' an empty list, so EditorIDs is never Nothing straight after construction.
        Me.EditorIDs = If(objEditorID Is Nothing, New List(Of Guid), New List(Of Guid)(objEditorID))
        ' Local time, not UTC.
        Me.DateCreated = DateTime.Now
        Me.SaveItemType = saveitemType


        ' Evaluated once, after Item has been set above.
        _listensToPropertyChanged = TypeOf Item Is Entity OrElse TypeOf Item Is Schedule
    End Sub


#End Region

End Class
