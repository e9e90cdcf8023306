Imports System.ComponentModel
Imports DorvaBex
Imports ElteNex
Imports SollaZa.ControlForms

''' <summary>
''' The progress dialog of publishing. Each job runs a worker method on the dialog's worker with
''' {this dialog, the job's values...} as its argument, as the worker methods read it, shows the
''' dialog until the work is done and then calls afterPublish. The work's outcome is Result.
''' </summary>
Public Class frmPublishProgress
    Inherits frmCacheProgress

    Private ReadOnly m_objManager As PublishingManager
    Private ReadOnly m_afterPublish As Action

    Public Sub New(objOwner As IWin32Window, objDialogType As CacheProgressDialogType, objManager As PublishingManager, afterPublish As Action)
        MyBase.New(objOwner, objDialogType)
        m_objManager = objManager
        m_afterPublish = afterPublish
    End Sub

    Public Sub CreatePDFSpecification(strFileName As String)
        Publish(AddressOf m_objManager.CreatePDF, {Me, strFileName})
    End Sub

    Public Sub PrintSpecification(pSets As Drawing.Printing.PrinterSettings)
        Publish(AddressOf m_objManager.CreatePrintedVersion, {Me, pSets})
    End Sub

    Public Sub PreviewSpecification()
        Publish(AddressOf m_objManager.ShowPreview, {Me})
    End Sub

    Public Sub ExportSpecification(objModel As clsExportObject, enmType As modCommon.ExportType)
        Publish(AddressOf m_objManager.DoExport, {Me, objModel, enmType})
    End Sub

    Public Sub ExportToOfficeMasterContentIndex(objIndexManager As OMContentIndexManager)
        Publish(Sub(sender, e) objIndexManager.Export(CType(sender, BackgroundWorker), e), {Me})
    End Sub

    ''' <summary>Result is the list of keywords whose links are broken.</summary>
    Public Sub GetBrokenLinks(objSpecification As Specification, strTitle As String)
        Publish(AddressOf objSpecification.GetKeywordsWithBrokenLinksAsync, {Me, strTitle})
    End Sub

    Private Sub Publish(objWork As DoWorkEventHandler, arrArguments As Object())
        Try
            RunWork(objWork, arrArguments)
        Finally
            If m_afterPublish IsNot Nothing Then m_afterPublish()
        End Try
    End Sub
End Class
