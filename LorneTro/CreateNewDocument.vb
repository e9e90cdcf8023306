Imports DorvaBex
Imports ElteNex

''' <summary>
''' Saves a job under a file name the user picks: a quick job (made without a place of its own)
''' when it is first saved, and any job on Save As. The job's file is copied to the new place and
''' the job goes on there; its editors are saved into it afterwards by the caller.
''' </summary>
Public Class CreateNewDocument
    Implements ICreateNewDocument

    Private Const SPEX_FILTER As String = "QUAVOVEX Specifications (*.spex)|*.spex"

    Private ReadOnly _owner As frmMain
    Private ReadOnly _documentTabManager As DocumentTabManager

    Public Sub New(owner As frmMain, documentTabManager As DocumentTabManager)
        _owner = owner
        _documentTabManager = documentTabManager
    End Sub

    ''' <summary>
    ''' False when the user cancels or the file cannot be written; the job then stays where it was.
    ''' </summary>
    Public Function SaveQuickJob(specification As Specification) As Boolean Implements ICreateNewDocument.SaveQuickJob
        Dim strTarget As String

        Using dlgSave As New SaveFileDialog()
            dlgSave.Filter = SPEX_FILTER
            dlgSave.DefaultExt = "spex"
            dlgSave.AddExtension = True
            dlgSave.OverwritePrompt = True
            dlgSave.Title = "Save job as"
            dlgSave.InitialDirectory = IO.Path.GetDirectoryName(specification.URL)
            dlgSave.FileName = IO.Path.GetFileName(specification.URL)
            If dlgSave.ShowDialog(_owner) <> DialogResult.OK Then Return False
            strTarget = dlgSave.FileName
        End Using

        If Not Util.GeneralUtils.CheckValidFileNameLength(IO.Path.GetFileName(strTarget), IO.Path.GetDirectoryName(strTarget)) Then
            Using frmError As New frmFileLengthError()
                frmError.ShowDialog(_owner)
            End Using
            Return False
        End If

        Try
            If Not String.Equals(IO.Path.GetFullPath(strTarget), IO.Path.GetFullPath(specification.URL), StringComparison.OrdinalIgnoreCase) Then
                IO.File.Copy(specification.URL, strTarget, True)
                specification.URL = strTarget
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            MessageBox.Show(_owner, "The job could not be saved to " & strTarget & ":" & Environment.NewLine & ex.Message,
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        specification.IsQuickJob = False
        Settings.MRULists.AddRecentDocument(strTarget)
        _documentTabManager.RefreshRecentDocuments()
        Return True
    End Function

End Class
