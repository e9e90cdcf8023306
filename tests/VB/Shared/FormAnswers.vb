Imports System.Windows.Forms

''' <summary>
''' Answers the dialogs the code opens on this thread: each step runs on the next form of its type
''' that is showing, from a timer that ticks inside the dialog's modal loop.
''' </summary>
Friend NotInheritable Class FormAnswers
    Implements IDisposable

    Private ReadOnly m_queSteps As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly m_objTimer As New Timer With {.Interval = 50}
    Private ReadOnly m_lstAnswered As New List(Of Form)
    Private m_dtLastAnswer As Date = Now

    Public Sub New()
        AddHandler m_objTimer.Tick, AddressOf Tick
        m_objTimer.Start()
    End Sub

    Public Function Answer(Of T As Form)(objStep As Action(Of T)) As FormAnswers
        m_queSteps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) objStep(CType(f, T))))
        Return Me
    End Function

    Public ReadOnly Property AllAnswered As Boolean
        Get
            Return m_queSteps.Count = 0
        End Get
    End Property

    Private Sub Tick(sender As Object, e As EventArgs)
        If m_queSteps.Count = 0 Then Return
        Dim objNext = m_queSteps.Peek()
        Dim arrForms As Form()
        Try
            arrForms = Application.OpenForms.Cast(Of Form).ToArray()
        Catch ex As InvalidOperationException
            ' (A form of another thread opened or closed meanwhile. Under Mono a tick that throws is never run again.)
            Return
        End Try
        If (Now - m_dtLastAnswer).TotalSeconds > 20 Then
            ' The awaited form never came: close what this thread shows, so the test fails instead of
            ' hanging (forms of other threads belong to other tests).
            For Each objForm As Form In arrForms.Where(Function(f) Not f.InvokeRequired)
                objForm.Close()
            Next
            Return
        End If
        For Each objForm As Form In arrForms
            If objForm.GetType() Is objNext.Key AndAlso objForm.Visible AndAlso Not objForm.InvokeRequired AndAlso Not m_lstAnswered.Contains(objForm) Then
                ' A form answered once is answered again only after it has been hidden and shown.
                m_lstAnswered.Add(objForm)
                AddHandler objForm.VisibleChanged, Sub() m_lstAnswered.Remove(objForm)
                m_queSteps.Dequeue()
                m_dtLastAnswer = Now
                objNext.Value.Invoke(objForm)
                Return
            End If
        Next
    End Sub

    Public Shared Function Find(Of T As Control)(objForm As Form, strName As String) As T
        Return CType(objForm.Controls.Find(strName, True).Single(), T)
    End Function

    Public Shared Sub Click(objForm As Form, strButton As String)
        Find(Of Button)(objForm, strButton).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objTimer.Dispose()
    End Sub
End Class
