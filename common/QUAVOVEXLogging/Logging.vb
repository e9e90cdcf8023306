Option Compare Binary
Option Explicit On
Option Strict On

Imports System.Diagnostics
Public MustInherit Class Logging

    ' Define object properties and types
    Public Enum enumItemSeverity
        Information
        Warning
        [Error]
    End Enum

    ' Define object methods

    <DebuggerStepThrough>
    Public Shared Sub WriteLogEntry(ByVal objSeverity As enumItemSeverity, ByVal strMessage As String)

        Dim strMethodName As String
        Dim strEntry As String

        ' Get the current method

        Dim objStackFrame As New StackFrame(1)
        ' Frame 1 is the caller, so the entry names the method that logged rather than
        ' WriteLogEntry.
        strMethodName = objStackFrame.GetMethod.DeclaringType.FullName
        strMethodName &= "." & objStackFrame.GetMethod.Name

        strEntry = String.Format("[{0}] [{1}] [{2}] {3}", DateTime.Now.ToString, objSeverity.ToString, strMethodName, strMessage)

        ' Write into log
        If objSeverity <> enumItemSeverity.Information Then
            System.Diagnostics.Trace.WriteLine(strEntry)

        End If

    End Sub

End Class
