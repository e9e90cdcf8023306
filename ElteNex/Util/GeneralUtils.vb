' Shared helpers for a Windows Forms client: launching a file through the shell, switching on
' ListView subitem icons with raw Win32 messages, checking a proposed file name's length and
' characters, testing whether a folder is writable, and escaping quotes for SQL text. The helpers
' share no state. Failures are written to the common log through WriteLogEntry, and several
' helpers also show a message box and return False rather than throwing.
Imports System.Windows.Forms
Imports QUAVOVEXLogging
Imports QUAVOVEXLogging.Logging
Imports DorvaBex.Util
Imports System.IO
Imports DorvaBex.Settings
Imports DorvaBex.DataObjects
Imports System.Runtime.InteropServices
Imports System.Drawing

Namespace Util
Public Class GeneralUtils

#Region " Constants"

    ''' <summary>
    ''' Upper bound on the folder-plus-name path length checked by CheckValidFileNameLength: 248
    ''' characters pass, 249 fail.
    ''' </summary>
    Private Const MAX_FILE_LENGTH As Integer = 248

#End Region

#Region " Structures"

    ''' <summary>
    ''' Copied field by field, in declaration order, into unmanaged memory for LVM_SETITEM, so the
    ''' order of the fields matters.
    ''' </summary>
    Private Structure LVITEM
        Public mask As Integer
        Public iItem As Integer
        Public iSubItem As Integer
        Public state As Integer
        Public stateMask As Integer
        Public Text As String
        Public cchTextMax As Integer
        Public iImage As Integer
        Public lParam As Integer
        Public iIndent As Integer
    End Structure

#End Region

#Region " Win API calls"


    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

#End Region

#Region " Win API Constants"

    ''' <summary>
    ''' Message numbers are offsets from 0x1000: 0x1037 reads the extended style, 0x1036 writes it,
    ''' and 0x1006 sets an item.
    ''' </summary>
    Private Const LVM_FIRST As Short = &H1000S
    Private Const LVM_GETEXTENDEDLISTVIEWSTYLE As Integer = LVM_FIRST + 55
    Private Const LVM_SETEXTENDEDLISTVIEWSTYLE As Integer = LVM_FIRST + 54
    ''' <summary>
    ''' The bit 0x2 has two uses: as an extended style it allows subitem icons, and as an LVITEM
    ''' mask it means only the image field is read.
    ''' </summary>
    Private Const LVS_EX_SUBITEMIMAGES As Short = &H2S
    Private Const LVIF_IMAGE As Short = &H2S
    Private Const LVM_SETITEM As Integer = LVM_FIRST + 6

#End Region

    Public Shared Overloads Function LaunchExternalApp(ByVal path As String, Optional ByVal bShowErrorMessage As Boolean = True, Optional ByRef objException As Exception = Nothing, Optional objOwner As System.Windows.Forms.Form = Nothing) As Boolean
        Return LaunchExternalApp(path, "", bShowErrorMessage, objException, objOwner)
    End Function

    ''' <summary>
    ''' Launch the program.
    ''' </summary>
    ''' <param name="strFileName">The file which you want to launch.</param>
    ''' <param name="strArguments">Arguments which are used to launch the file.</param>
    ''' <returns>True if the process was started, otherwise False.</returns>
    Public Shared Overloads Function LaunchExternalApp(strFileName As String, strArguments As String, Optional ByVal bShowErrorMessage As Boolean = True, Optional ByRef objException As Exception = Nothing, Optional objOwner As System.Windows.Forms.Form = Nothing) As Object
        ' True means only that the start succeeded; the process is not waited on.
        Dim objProcess As New Process
        Try
            objProcess.StartInfo.FileName = strFileName
            objProcess.StartInfo.Arguments = strArguments
            objProcess.StartInfo.UseShellExecute = True
            objProcess.StartInfo.CreateNoWindow = False
            objProcess.Start()
            Return True
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
            ' The caller's variable receives the exception that stopped the launch.
            objException = ex
            If bShowErrorMessage Then
                MessageBox.Show("Error launching application. Error message: " & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets or clears the subitem-image style for the whole list. When setting it, it also gives
    ''' subitem Column of row lvIndex the image index Image. It is an instance method, unlike the
    ''' other helpers.
    ''' </summary>
    Public Sub SetLVSubImages(ByRef LV As ListView, ByVal lvIndex As Integer, ByVal Column As Integer, ByVal Image As Integer, ByVal SubImagesOn As Boolean)

        Dim retval As IntPtr = IntPtr.Zero
        Dim wp As IntPtr = IntPtr.Zero
        wp = New IntPtr(0)
        Dim lp As IntPtr = IntPtr.Zero
        lp = New IntPtr(0)
        Dim Lvi As LVITEM
        Dim dValue As Integer

        'Fill the LVITEM Structure *************
        Lvi = New LVITEM

        '************ Get current extended Style *************
        retval = SendMessage(LV.Handle.ToInt32, LVM_GETEXTENDEDLISTVIEWSTYLE, wp, lp)
        ' Read-modify-write keeps the list's other extended styles: a current style of 0x21
        ' becomes 0x23 when turning on and stays 0x21 when turning off.
        dValue = retval.ToInt32
        '************ Assign dValue to the correct LVS_EX style 
        If SubImagesOn Then
            dValue = dValue Or LVS_EX_SUBITEMIMAGES
        Else
            dValue = dValue And (Not LVS_EX_SUBITEMIMAGES)
        End If
        Dim lvStyleMask As IntPtr = New IntPtr(dValue)
        ' A zero wParam tells the control to apply every bit of lParam, so the value just built
        ' replaces the whole extended style.
        SendMessage(LV.Handle.ToInt32, LVM_SETEXTENDEDLISTVIEWSTYLE, wp, lvStyleMask)

        'Now set the subitem image:
        If SubImagesOn Then
            Lvi.mask = LVIF_IMAGE
            Lvi.iSubItem = Column
            Lvi.iItem = lvIndex
            Lvi.iImage = Image

            Dim wp2 As IntPtr = IntPtr.Zero
            wp2 = New IntPtr(lvIndex)
            Dim lp2 As IntPtr = IntPtr.Zero
            ' The record is allocated at its marshaled size, filled, sent and then freed at once.
            ' Freeing it straight away works because SendMessage returns only when the control has
            ' handled the message.
            lp2 = Runtime.InteropServices.Marshal.AllocCoTaskMem _
            (Runtime.InteropServices.Marshal.SizeOf(Lvi)) 'Get pointer to memory block 
            Runtime.InteropServices.Marshal.StructureToPtr(Lvi, lp2, _
            False)

            retval = SendMessage(LV.Handle.ToInt32, LVM_SETITEM, wp2, lp2)
            Runtime.InteropServices.Marshal.FreeCoTaskMem(lp2)  'Free allocated memory 
        End If

    End Sub

    ''' <summary>
    ''' Joins the folder and the trimmed name with Path.Combine and accepts at most MAX_FILE_LENGTH
    ''' characters. A 240-character folder without a trailing separator and a 10-character name give
    ''' 251, which fails. Any exception is logged and shown, and False is returned.
    ''' </summary>
    Public Shared Function CheckValidFileNameLength(ByVal fileName As String, ByVal filePath As String, Optional ByRef strError As String = "") As Boolean

        Dim vbIsValidName As Boolean = False
        Try

            Dim pathCheck As String = System.IO.Path.Combine(filePath, fileName.Trim())

            If pathCheck.Length > MAX_FILE_LENGTH Then
                vbIsValidName = False

            Else
                vbIsValidName = True

            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return vbIsValidName

    End Function

    ''' <summary>
    ''' Doubles each single quote for use inside a quoted SQL literal: it's becomes it''s.
    ''' </summary>
    Public Shared Function String2DBString(ByVal vsInString As String) As String
        Return vsInString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Every .spex occurrence is removed first, so the extension's dot does not trip the ban on
    ''' dots. After that, any forbidden file-system or title character rejects the name. The thrown
    ''' ArgumentException is caught here, logged and shown, so callers only see False: Plan.spex
    ''' passes, Plan.v2.spex fails.
    ''' </summary>
    Public Shared Function CheckValidFileNameCharacters(ByVal fileName As String) As Boolean

        Dim vbHasValidChars As Boolean = False

        Try

            Dim invalidFileChars As Char() = System.IO.Path.GetInvalidFileNameChars()
            fileName = fileName.Replace(".spex", "")

            Dim invalidTitleChars As Char() = {""""c, "'"c, ":"c, "?"c, "<"c, ">"c, "|"c, "."c, "/"c, "\"c}

            If fileName.IndexOfAny(invalidFileChars) > -1 OrElse fileName.IndexOfAny(invalidTitleChars) > -1 Then
                vbHasValidChars = False

                Throw New ArgumentException("The Specification file name and title cannot contain the following characters: /\:*?""<>'|.")
            Else
                vbHasValidChars = True
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


        Return vbHasValidChars

    End Function

    ''' <summary>
    ''' A missing folder gets the not-found message. Otherwise any failure from the private overload
    ''' is reported with the general permissions message, which replaces the overload's own text.
    ''' </summary>
    Public Shared Function CanWritetoDestination(ByVal strPathName As String, ByRef strErrorString As String) As Boolean

        Dim blnReturnValue As Boolean = True

        If Not Directory.Exists(strPathName) Then
            blnReturnValue = False
            strErrorString = "The selected location cannot be found on the file system, please select a different location."
        Else
            If Not CanWritetoDestination(New System.IO.DirectoryInfo(strPathName), strErrorString) Then
                blnReturnValue = False
                strErrorString = "You do not have sufficient permissions to the selected location, please select a different location."
            End If
        End If

        Return blnReturnValue

    End Function

    ''' <summary>
    ''' An attribute value equal to ReadOnly sets False, but the probe still runs and can set its
    ''' own message.
    ''' </summary>
    Private Shared Function CanWritetoDestination(ByVal objDestinationDirectoryInfo As DirectoryInfo, ByRef strErrorString As String) As Boolean

        Dim blnReturnValue As Boolean = True

        If (objDestinationDirectoryInfo.Attributes = FileAttributes.ReadOnly) Then
            strErrorString = "Unable to file to the selected location the folder is read only, please select a different location for filing."
            blnReturnValue = False
        End If

        Try
            ' Creating a temporary file and reading the access control list are the probes. Only
            ' UnauthorizedAccessException fails the check; other errors are logged and the result stands.
            Using objProbe As New FileStream(Path.Combine(objDestinationDirectoryInfo.FullName, Path.GetRandomFileName()), FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
            End Using
            objDestinationDirectoryInfo.GetAccessControl()
        Catch ex As System.UnauthorizedAccessException
            WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
            strErrorString = "You do not have sufficient permissions to the selected location, please select a different location."
            blnReturnValue = False
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
        End Try

        Return blnReturnValue

    End Function

    ''' <summary>
    ''' The error flag on Obsolete makes any call a compile error. The loop appends a rising counter
    ''' until the name is free: name report and extension txt give report (1).txt, then report
    ''' (2).txt.
    ''' </summary>
    <Obsolete("This appears to not be used", True)>
    Public Shared Function GetUniqueFileNameFromDuplicate(ByVal strPathName As String, ByVal strFilename As String, ByVal strExtension As String) As String
        Dim intNameIndex As Integer
        Dim strTempFileName As String

        strTempFileName = strFilename
        'Loop until the file name is not found in the directory.
        While File.Exists(System.IO.Path.Combine(strPathName, strTempFileName))
            intNameIndex = intNameIndex + 1
            strTempFileName = String.Format("{0} {1}{2}", _
                                             strFilename.Replace(strExtension, ""), _
                                             "(" & intNameIndex & ").", _
                                             strExtension)
        End While

        Return strTempFileName
    End Function

End Class
End Namespace
