' Supports PDF and Excel exports: asks the user where to save, checks whether the target file is
' locked, opens it afterwards, and builds a default file name from an entity. SaveFile also sets
' the shared content manager's output destination as a side effect.
Imports System.IO
Imports System.Text.RegularExpressions
Imports ElteNex
Imports DorvaBex


Public Class ExportBase

    Public Enum ExportType
        PDF = 1
        Excel = 2
    End Enum

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog does not end with OK.
    ''' </summary>
    Friend Function SaveFile(defaultDirectory As String, exportType As ExportType, Optional fileName As String = "") As String

        ' The shared destination is switched before the dialog opens, so it changes even if the
        ' user cancels.
        SetOuputDestinationType(exportType)

        Dim saveDialog As New SaveFileDialog
        saveDialog.RestoreDirectory = True
        saveDialog.InitialDirectory = Path.GetFullPath(defaultDirectory)
        saveDialog.FileName = fileName
        SetFileExtension(saveDialog, exportType)
        saveDialog.OverwritePrompt = True
        saveDialog.AddExtension = True
        saveDialog.AutoUpgradeEnabled = True

        Dim saveFileTo As String = String.Empty
        If BlockFileDialogExtension.ShowDialogAndBlock(saveDialog, Nothing) = DialogResult.OK Then
            saveFileTo = saveDialog.FileName
        End If
        Return saveFileTo
    End Function

    Private Sub SetOuputDestinationType(exportType As ExportType)
        ' Any type other than Excel maps to PDF.
        ContentManager.SharedManager.ReportOutputDestination = If(exportType = ExportType.Excel, ContentManager.OutputDestination.Excel, ContentManager.OutputDestination.PDF)
    End Sub

    Private Sub SetFileExtension(saveDialog As SaveFileDialog,
                                  exportType As ExportType)

        saveDialog.AddExtension = True

        Select Case exportType
            Case ExportType.PDF
                saveDialog.DefaultExt = "pdf"
                saveDialog.Filter = "PDF files (*.pdf)|*.pdf"
            Case ExportType.Excel
                saveDialog.DefaultExt = "xlsx"
                saveDialog.Filter = "Excel files (*.xlsx)|*.xlsx"

        End Select
    End Sub

    ''' <summary>
    ''' Opening with FileShare.None fails with an IOException while another handle is open; that
    ''' case shows a message and returns True. A missing file counts as not in use, and other
    ''' exceptions propagate.
    ''' </summary>
    Protected Function IsFileInUseByAnotherProcess(filePath As String, exportType As ExportType) As Boolean
        Dim result As Boolean
        Try
            If File.Exists(filePath) Then
                Dim fileStream As System.IO.FileStream

                fileStream = System.IO.File.Open(filePath, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None)

                fileStream.Close()
            End If
            result = False
        Catch ex As System.IO.IOException
            Select Case exportType
                Case ExportType.PDF
                    QUAVOVEXGenericMessageBox.ShowPDFUsedByAnotherProcess(filePath)
                Case ExportType.Excel
                    QUAVOVEXGenericMessageBox.ShowSpreadsheetUsedByAnotherProcess(filePath)
            End Select
            result = True
        Catch
            Throw
        End Try

        Return result
    End Function

    Protected Sub OpenFile(filePath As String)
        ' Nothing is ignored, but an empty path still reaches Process.Start.
        If filePath IsNot Nothing Then
            Process.Start(filePath)
        End If


    End Sub

    Protected Function BuildEntityFormattedFilename(entity As Entity,
                                                    exportType As ExportType)

        If entity Is Nothing Then
            Throw New System.ArgumentException("BuildEntityFormattedFilename must have an entity")
        End If
        ' Dashes become underscores, giving yyyy_MM_dd from the local clock.
        Dim currentDate As String = Date.Now.ToString("yyyy-MM-dd").Replace("-", "_")
        ' For example, Notation "F10/2" and Title "Walls: outer" give "F10_2_Walls:_outer_" plus
        ' the date. The regex below then drops the colon.
        Dim formattedFilename As String = String.Format("{0}_{1}_{2}", entity.Notation.Replace("/", "_"), entity.Title, currentDate).Replace(" ", "_")
        ' Matches \ / : * ? " < > and |, each of which is removed from the name.
        Dim invalidRegexString = "[\\\/:\*\?""\<\>|]"
        Return New Regex(invalidRegexString).Replace(formattedFilename, String.Empty)

    End Function


End Class
