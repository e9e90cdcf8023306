Option Compare Binary
Option Explicit On
Option Strict On


''' <summary>
''' Passes named notifications to registered observers. Observers are held through weak references,
''' and delivery is synchronous on the posting thread.
''' </summary>
Public Class NotificationCentre

    ' Singleton instance
    Private Shared m_objDefaultCentre As NotificationCentre

    ' Hold a list of all registered observers
    Private m_objObservers As New List(Of NotificationCentreObserver)

#Region "Shared (singleton)"

    Protected Sub New()
        ' Ensure only accessible via the singleton instance

    End Sub

    ''' <summary>
    ''' The default notification centre instance
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property DefaultCentre() As NotificationCentre
        Get
            ' Created on first access, with no locking.
            If m_objDefaultCentre Is Nothing Then
                m_objDefaultCentre = New NotificationCentre
            End If
            Return m_objDefaultCentre
        End Get
    End Property

#End Region

#Region "Observers"

    ''' <summary>
    ''' Add a new observer to receive notifications from the centre
    ''' </summary>
    ''' <param name="objNotificationObserver">The observer object. Note that
    ''' this object must remain in scope and will be referenced via a weak
    ''' reference.</param>
    ''' <param name="objNotificationReceivedDelegate">The delegate that will 
    ''' receive notifications on this object.</param>
    ''' <remarks></remarks>
    Public Sub AddObserver(ByVal objNotificationObserver As Object, ByVal objNotificationReceivedDelegate As NotificationReceivedDelegate)

        If objNotificationObserver Is Nothing Then Throw New ArgumentNullException("objNotificationObserver", "Observer cannot be a null reference")
        If objNotificationReceivedDelegate Is Nothing Then Throw New ArgumentNullException("objNotificationReceivedDelegate", "Delegate method cannot be null")

        ' First ensure that we cannot add an observer twice
        Dim objTestObserver As Object
        objTestObserver = objNotificationObserver
        Dim intTestIndex As Integer = -1
        ' A second registration of the same observer is ignored, so its first delegate stays in
        ' effect.
        If ObserverRegistered(objTestObserver, intTestIndex) Then Exit Sub

        ' Create new observer object
        Dim objObserver As New NotificationCentreObserver(objNotificationObserver,
                                                          objNotificationReceivedDelegate)

        m_objObservers.Add(objObserver)

    End Sub

    Public Sub RemoveObserver(ByVal objNotificationObserver As Object)

        If objNotificationObserver Is Nothing Then Throw New ArgumentNullException("objNotificationObserver", "Observer cannot be a null reference")

        ' Get the current item (if exists)
        Dim intCurrentIndex As Integer = -1
        ' Matching uses the wrapper's Equals override, which compares the held target with the
        ' given object.
        If ObserverRegistered(objNotificationObserver, intCurrentIndex) Then

            m_objObservers.RemoveAt(intCurrentIndex)

        End If

        ' Remove any dead observers
        CleanUpObservers()

    End Sub

    Public Sub PostNotification(ByVal strNotificationName As String, ByVal objNotificationSender As Object, ByVal objUserInfo As Hashtable)

        ' Copy the observers from the original object
        Dim objObservers(0) As NotificationCentreObserver
        ' Dispatch runs over a copy, so a handler may add or remove observers without disturbing
        ' the loop. With no observers, the copy is empty.
        Array.Resize(objObservers, m_objObservers.Count)
        m_objObservers.CopyTo(objObservers)

        ' Now, send the notifications
        For Each objNotificationObserver As NotificationCentreObserver In objObservers
            ' Handlers run in registration order, and an exception from one stops the rest from
            ' being called.
            objNotificationObserver.SendNotification(strNotificationName, objNotificationSender, objUserInfo)
        Next

    End Sub

    Private Sub CleanUpObservers()

        If m_objObservers.Count > 0 Then
            ' The loop walks backwards so that RemoveAt does not shift entries not yet checked.
            For intLoop As Integer = m_objObservers.Count - 1 To 0 Step -1

                If m_objObservers(intLoop).Observer.IsAlive = False Then
                    m_objObservers.RemoveAt(intLoop)

                End If

            Next intLoop

        End If

    End Sub

    Private Function ObserverRegistered(ByVal objTestObserver As Object,
                                        Optional ByRef intIndex As Integer = -1) As Boolean

        intIndex = -1

        If m_objObservers.Count > 0 Then
            For intLoop As Integer = 0 To m_objObservers.Count - 1

                If m_objObservers(intLoop).Equals(objTestObserver) Then
                    intIndex = intLoop
                    Return True

                End If

            Next intLoop

        End If

        Return False

    End Function

#End Region

#Region "Nested Classes"

    ''' <summary>
    ''' Use a delegate approach
    ''' </summary>
    ''' <remarks></remarks>
    Delegate Sub NotificationReceivedDelegate(ByVal strNotificationName As String, ByVal objSender As Object, ByVal objUserInfo As Hashtable)

    ''' <summary>
    ''' Class that holds onto observers
    ''' </summary>
    ''' <remarks></remarks>
    Private Class NotificationCentreObserver

        ' Define local variables
        Private _Observer As WeakReference
        Private _NotificationReceivedDelegate As NotificationReceivedDelegate
        Private _DelegateMethod As System.Reflection.MethodInfo

        Public Sub New(ByVal objObsever As Object, ByVal objDelegate As NotificationReceivedDelegate)
            Observer = New WeakReference(objObsever)
            If objDelegate IsNot Nothing AndAlso objDelegate.Target Is objObsever AndAlso objDelegate.GetInvocationList().Length = 1 Then
                ' Keep only the method, so the delegate does not hold the observer alive
                _DelegateMethod = objDelegate.Method
            Else
                NotificationReceivedDelegate = objDelegate
            End If

        End Sub

        Public Property Observer() As WeakReference
            Get
                Return _Observer
            End Get
            Set(ByVal objData As WeakReference)
                _Observer = objData
            End Set
        End Property

        Public Property NotificationReceivedDelegate() As NotificationReceivedDelegate
            Get
                If _DelegateMethod IsNot Nothing Then
                    Dim objTarget As Object = Observer.Target
                    If objTarget Is Nothing Then Return Nothing
                    Return DirectCast([Delegate].CreateDelegate(GetType(NotificationReceivedDelegate), objTarget, _DelegateMethod), NotificationReceivedDelegate)
                End If
                Return _NotificationReceivedDelegate
            End Get
            Set(ByVal objData As NotificationReceivedDelegate)
                _DelegateMethod = Nothing
                _NotificationReceivedDelegate = objData
            End Set
        End Property

        Public Sub SendNotification(ByVal strNotificationName As String,
                                    ByVal objSender As Object,
                                    ByVal objUserInfo As Hashtable)

            ' Observers that have been collected are skipped silently.
            Dim objDelegate As NotificationReceivedDelegate = NotificationReceivedDelegate
            If Observer.IsAlive AndAlso Not (objDelegate Is Nothing) Then
                objDelegate.Invoke(strNotificationName, objSender, objUserInfo)
            End If

        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Once the target is collected, comparison falls back to reference equality with this
            ' wrapper, so a dead entry never matches a live object.
            If Observer.IsAlive Then
                Return (Observer.Target.Equals(obj))
            Else
                Return MyBase.Equals(obj)

            End If

        End Function

    End Class

#End Region
End Class
