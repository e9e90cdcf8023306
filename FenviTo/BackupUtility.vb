Imports System.IO
Imports DorvaBex

''' <summary>
''' Names, checks and chooses the backup file (.bak) a milestone makes of the job.
''' </summary>
Public Module BackupUtility

    Private Const BACKUP_EXTENSION As String = ".bak"

    ''' <summary>
    ''' The path with surrounding blanks removed and the .bak extension added where it has none.
    ''' </summary>
    Public Function SanitiseFilePath(strPath As String) As String
        If String.IsNullOrWhiteSpace(strPath) Then Return strPath
        strPath = strPath.Trim()
        If Not String.Equals(Path.GetExtension(strPath), BACKUP_EXTENSION, StringComparison.OrdinalIgnoreCase) Then
            strPath &= BACKUP_EXTENSION
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' The default backup file name: job title, code and label, without characters a file name
    ''' can't hold.
    ''' </summary>
    Public Function GetCleanFileName(objSpecification As Specification, strCode As String, strLabel As String) As String
        Dim strName As String = objSpecification.Title
        If Not String.IsNullOrWhiteSpace(strCode) Then strName &= "-" & strCode
        If Not String.IsNullOrWhiteSpace(strLabel) Then strName &= "-" & strLabel
        For Each chrInvalid As Char In Path.GetInvalidFileNameChars()
            strName = strName.Replace(chrInvalid, "_"c)
        Next
        Return strName & BACKUP_EXTENSION
    End Function

    ''' <summary>
    ''' Asks where the backup goes; returns the chosen path, or an empty string when cancelled.
    ''' </summary>
    Public Function GetBackupFilePath(strDefaultFileName As String, strDefaultPath As String) As String
        Using dlgSave As New SaveFileDialog()
            dlgSave.Filter = "Backup files (*.bak)|*.bak"
            dlgSave.DefaultExt = "bak"
            dlgSave.FileName = strDefaultFileName
            If Not String.IsNullOrEmpty(strDefaultPath) Then dlgSave.InitialDirectory = strDefaultPath
            dlgSave.OverwritePrompt = True
            If dlgSave.ShowDialog() = DialogResult.OK Then Return dlgSave.FileName
        End Using
        Return String.Empty
    End Function

    ''' <summary>
    ''' True where a backup can be written to the path: a file name is given, its folder exists and
    ''' no file stands there yet; otherwise strError tells why.
    ''' </summary>
    Public Function ValidateBackupLocation(strPath As String, ByRef strError As String) As Boolean
        If String.IsNullOrWhiteSpace(strPath) Then
            strError &= $"{Environment.NewLine}A backup location is required"
            Return False
        End If
        Try
            Dim strFullPath As String = Path.GetFullPath(SanitiseFilePath(strPath))
            If String.IsNullOrEmpty(Path.GetFileNameWithoutExtension(strFullPath)) Then
                strError &= $"{Environment.NewLine}The backup location needs a file name"
                Return False
            End If
            If Not Directory.Exists(Path.GetDirectoryName(strFullPath)) Then
                strError &= $"{Environment.NewLine}The backup folder does not exist"
                Return False
            End If
            If File.Exists(strFullPath) Then
                strError &= $"{Environment.NewLine}A backup file of that name already exists"
                Return False
            End If
        Catch ex As Exception
            strError &= $"{Environment.NewLine}The backup location is not a valid path"
            Return False
        End Try
        Return True
    End Function

End Module
