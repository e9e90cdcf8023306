' Holds the shared state of an export: its OpenXMLExportType, a chosen target path, and a default
' directory and file name. Subclasses fill the defaults through SetDefaultFileLocation. Its
' one-argument form takes the extension from the export type. SetFilePath stores a target path
' after checking that it is not locked and has no invalid characters. OpenXMLExportType wraps a
' nested enum whose members carry the extension and dialog filter that EnumExtensions reads.
Imports System.IO
Public MustInherit Class ExportBase

#Region "Fields"

    Private _exportType As OpenXMLExportType

    Private _filePath As String
    Private _defaultDirectory As String
    Private _defaultFileName As String

#End Region

#Region "Methods"

    Protected MustOverride Sub SetDefaultLocation(originalFilePath As String)

    Protected Sub New(exportType As OpenXMLExportType)
        _exportType = exportType
    End Sub

#End Region

#Region "Properties"

    Public Property DefaultDirectory As String
        Get
            Return _defaultDirectory
        End Get
        Private Set(value As String)
            _defaultDirectory = value
        End Set
    End Property


    Public Property DefaultFileName As String
        Get
            Return _defaultFileName
        End Get
        Private Set(value As String)
            _defaultFileName = value
        End Set
    End Property

    Public Property FilePath As String
        Get
            Return _filePath
        End Get
        Private Set(value As String)
            _filePath = value
        End Set
    End Property

    Public ReadOnly Property ExportType As OpenXMLExportType
        Get
            Return _exportType
        End Get
    End Property

#End Region

    Public Sub SetFilePath(filePath As String)
        'General file checks for a file
        Try
            ' The path is stored before the checks run, so when a check throws, FilePath keeps the
            ' rejected value.
            Me.FilePath = filePath
            Me.IsFileInUseByAnotherProcess(Me.FilePath)
            Me.IsValidFileNameOrPath(Me.FilePath)
        Catch
            Throw
        End Try
    End Sub

    Protected Sub SetDefaultFileLocation(filePath As String)
        _defaultDirectory = My.Computer.FileSystem.GetParentPath(filePath)
        ' For example, a source path of C:\models\site.ifc with an Excel export type gives the
        ' directory C:\models and the file name site.xlsx.
        _defaultFileName = IO.Path.ChangeExtension(My.Computer.FileSystem.GetName(filePath), ExportType.Extension)
    End Sub

    Protected Sub SetDefaultFileLocation(fileName As String, fileDirectory As String)
        _defaultFileName = fileName
        _defaultDirectory = fileDirectory
    End Sub

    Protected Function IsFileInUseByAnotherProcess(filePath As String) As Boolean
        'Adapted From http://stackoverflow.com/a/1304355
        Try
            If File.Exists(filePath) Then
                ' Opening with FileShare.None fails when another process holds the file, and that
                ' exception reaches the caller. So the method returns False only when the file is
                ' missing or could be opened exclusively.
                Dim fs As FileStream = File.Open(filePath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
                fs.Close()
            End If
            Return False
        Catch
            Throw
        End Try
    End Function

    Protected Function IsValidFileNameOrPath(filePath As String) As Boolean
        'Adapted From http://stackoverflow.com/a/1190373
        If filePath Is Nothing Then
            Throw New ArgumentException("filePath")
        End If

        Dim invalidPathChars As Char() = IO.Path.GetInvalidPathChars

        For i = 0 To invalidPathChars.Length - 1
            ' InStr is one-based, so any result above zero means the character occurs somewhere in
            ' the path.
            If InStr(filePath, invalidPathChars(i)) > 0 Then Throw New IOException("File path contains illegal characters")
        Next

        Return True
    End Function

    Protected Sub OpenFile(filePath As String)
        If filePath Is Nothing Then
            Exit Sub
        End If

        Process.Start(filePath)
    End Sub
End Class

Public Class OpenXMLExportType

#Region "Fields"

    ''' <summary>
    ''' Inside this class, Type names the nested enum below, not System.Type.
    ''' </summary>
    Private _type As Type
#End Region

#Region "Constructors"

    Public Sub New(type As Type)
        _type = type
    End Sub

#End Region

#Region "Methods"

    Public Enum Type
        <Filter("PDF files (*.pdf)|*.pdf")> <Extension("pdf")> PDF = 1
        <Filter("Excel files (*.xlsx)|*.xlsx")> <Extension("xlsx")> Excel = 2
        <Filter("Word Document (*.docx)|*.docx")> <Extension("docx")> Docx = 3
        ''' <summary>
        ''' COBieExport has the same extension and filter as Excel, so the Extension and Filter
        ''' properties cannot tell the two apart.
        ''' </summary>
        <Filter("Excel files (*.xlsx)|*.xlsx")> <Extension("xlsx")> COBieExport = 4
    End Enum

#End Region

#Region "Properties"

    Public ReadOnly Property Value As Type
        Get
            Return _type
        End Get
    End Property

    Public ReadOnly Property Extension As String
        Get
            ' A value with no Extension attribute, such as an undefined number, yields its
            ' ToString text instead.
            Return EnumExtensions.ToExtension(Value)
        End Get
    End Property

    Public ReadOnly Property Filter As String
        Get
            Return EnumExtensions.ToFilter(Value)
        End Get
    End Property

#End Region

End Class
