Option Compare Binary
Option Explicit On
Option Strict On

Imports System.Diagnostics
Imports System.IO
Public MustInherit Class Logging

    ' Define object properties and types
    Public Enum enumItemSeverity
        Information
        Warning
        [Error]
        ' The further severities that the callers give
        Info
        Verbose
        DebugInfo
        Details
        None
        Medium
        HighImportance
        Alert
        Errors
        ERR
        ErrorEvent
        ErrorMessage
        ErrorSeverity
        Error_Ignore
        Error_Critical
        ApplicationError
        DesignError
        ProgrammingError
        Exception
        Exception_Error
        Failure
        FAIL
        FailedItem
        Severe
        Critical
        FatalError
    End Enum

    ' The log file in the user's application-data folder, and the listener that writes it
    Private Shared ReadOnly m_strLogFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "QUAVOVEX", "QUAVOVEX Create", "QUAVOVEXLog.txt")
    Private Shared ReadOnly m_objListenerLock As New Object
    Private Shared m_objListener As TextWriterTraceListener
    Private Shared m_iListenerUsers As Integer

    ' Define object methods

    <DebuggerStepThrough>
    Public Shared Sub WriteLogEntry(ByVal objSeverity As enumItemSeverity, ByVal strMessage As String)

        Dim strMethodName As String
        Dim strEntry As String

        ' Get the current method

        Dim objStackFrame As StackFrame = CallerFrame()
        ' The first frame outside this class is the caller, so the entry names the method that
        ' logged rather than WriteLogEntry.
        strMethodName = objStackFrame.GetMethod.DeclaringType.FullName
        strMethodName &= "." & objStackFrame.GetMethod.Name

        strEntry = String.Format("[{0}] [{1}] [{2}] {3}", DateTime.Now.ToString, objSeverity.ToString, strMethodName, strMessage)

        ' Write into log
        If objSeverity <> enumItemSeverity.Information Then
            If m_objListener Is Nothing Then InitialiseTraceListener()
            System.Diagnostics.Trace.WriteLine(strEntry)

        End If

    End Sub

    <DebuggerStepThrough>
    Public Shared Sub WriteLogEntry(ByVal objSeverity As enumItemSeverity, ByVal strFormat As String, ByVal ParamArray objArgs() As Object)
        WriteLogEntry(objSeverity, String.Format(strFormat, objArgs))
    End Sub

    <DebuggerStepThrough>
    Public Shared Sub WriteLogEntry(ByVal objException As Exception)
        WriteLogEntry(enumItemSeverity.Exception, objException.ToString)
    End Sub

    ''' <summary>
    ''' Opens the log file (once for all users of it) and hands it to Trace; each call is matched by DisposeTraceListener.
    ''' </summary>
    Public Shared Sub InitialiseTraceListener()
        SyncLock m_objListenerLock
            m_iListenerUsers += 1
            If m_objListener Is Nothing Then
                Directory.CreateDirectory(Path.GetDirectoryName(m_strLogFile))
                m_objListener = New TextWriterTraceListener(New StreamWriter(New FileStream(m_strLogFile, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)) With {.AutoFlush = True}, "QUAVOVEXLog")
                Trace.Listeners.Add(m_objListener)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Closes the log file when its last user lets it go.
    ''' </summary>
    Public Shared Sub DisposeTraceListener()
        SyncLock m_objListenerLock
            If m_iListenerUsers > 0 Then m_iListenerUsers -= 1
            If m_iListenerUsers = 0 AndAlso m_objListener IsNot Nothing Then
                Trace.Listeners.Remove(m_objListener)
                m_objListener.Dispose()
                m_objListener = Nothing
            End If
        End SyncLock
    End Sub

    ' The first frame outside this class: the method that logged
    Private Shared Function CallerFrame() As StackFrame
        Dim iFrame As Integer = 1
        Do While New StackFrame(iFrame).GetMethod.DeclaringType Is GetType(Logging)
            iFrame += 1
        Loop
        Return New StackFrame(iFrame)
    End Function

End Class
