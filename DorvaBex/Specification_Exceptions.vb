Imports QUAVOVEXLogging.Logging

''' <summary> "Cannot Find Specification File" Exception </summary>
Public Class CannotAccessSpecLocationException
    Inherits System.Exception
    Private _filePath As String
    ''' <summary> "Cannot Find Specification File" Exception constructor </summary>
    ''' <param name="filePath">file path</param>
    Public Sub New(ByVal filePath As String)
        MyBase.New()
        _filePath = filePath
    End Sub
    ''' <summary> Message </summary>
    Public Overrides ReadOnly Property Message() As String
        Get
            ' The base exception is built without a message, so this text comes only from the
            ' override and always names the path.
            Return String.Format("The specification file cannot be found at the path {0}", _filePath)
        End Get
    End Property
End Class

''' <summary> Check Specification File Existence </summary>
Public Class CheckSpecFileExists

    ''' <summary> Check Format </summary>
    Public Shared Sub ForFilePath(ByVal filePath As String)

        ' Only the containing directory is checked, not the file itself. A bare file name yields
        ' an empty directory, which Exists reports as missing, so it also throws.
        Dim dirName As String = System.IO.Path.GetDirectoryName(filePath)

        If Not System.IO.Directory.Exists(dirName) Then
            Throw New CannotAccessSpecLocationException(filePath)
        End If

    End Sub
End Class

''' <summary> DorvaBex Exception </summary>
Public Class DorvaBexException
    Inherits System.ApplicationException
    ''' <summary>nothing</summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>message</summary>
    ''' <param name="strMessage"></param>
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
        ' Only this constructor writes a log entry; the other two do not.
        WriteLogEntry(Logging.enumItemSeverity.Error, strMessage)
    End Sub
    ''' <summary>message plus Exception</summary>
    ''' <param name="strMessage"></param>
    ''' <param name="objInnerException"></param>
    Public Sub New(ByVal strMessage As String, ByVal objInnerException As Exception)
        MyBase.New(strMessage, objInnerException)
    End Sub
    ''' <summary> Error Message </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Dim strMessage As String = Me.Message
            Dim objInnerException As Exception = Me.InnerException
            ' Returns the innermost message. For "outer" wrapping "mid" wrapping "root", the
            ' result is "root"; with no inner exception it is this exception's own message.
            Do Until objInnerException Is Nothing
                strMessage = objInnerException.Message
                objInnerException = objInnerException.InnerException
            Loop
            Return strMessage
        End Get
    End Property

End Class
