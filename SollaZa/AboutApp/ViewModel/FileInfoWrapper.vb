' Adapts a FileInfo for display in the file list, exposing its name, file version, last-write time
' and a 16×16 icon. The version info and the icon are read once in the constructor, so the
' properties show a snapshot taken at construction.
Imports System.IO
Imports System.Windows
Imports System.Windows.Interop
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Namespace AboutApp.ViewModel
Public Class FileInfoWrapper

    Public ReadOnly Property FileInfo As FileInfo
        Get
            Return m_objFileInfo
        End Get
    End Property
    Dim m_objFileInfo As FileInfo

    Public ReadOnly Property FileName() As String
        Get
            Return m_objFileInfo.Name
        End Get
    End Property

    Public ReadOnly Property FileVersion() As String
    Get
      ' Files with no version resource report a null or empty FileVersion and show a dash.
      If Not String.IsNullOrEmpty(m_objInfo.FileVersion) Then
        Return m_objInfo.FileVersion
      End If
      Return "-"
    End Get
  End Property
  Dim m_objInfo As FileVersionInfo

  Public ReadOnly Property DateModified() As String
        Get
            Return m_objFileInfo.LastWriteTime.ToString
        End Get
    End Property

  Public ReadOnly Property FileIcon As ImageSource
    Get
      Return m_objIcon
    End Get
  End Property

    Dim m_objIcon As ImageSource

    Public Sub New(ByVal objFileInfo As FileInfo)
        m_objFileInfo = objFileInfo
        m_objInfo = FileVersionInfo.GetVersionInfo(objFileInfo.FullName)
        m_objIcon = Me.GetIcon(m_objFileInfo)
    End Sub

    Private Function GetIcon(objFileInfo As FileInfo) As ImageSource
        Dim objImageSource As ImageSource = Nothing

        ' A file deleted since enumeration yields Nothing. Otherwise the icon handle is copied
        ' into a 16×16 WPF bitmap, and Using disposes the icon afterwards.
        If objFileInfo.Exists Then
            Using objIcon As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(objFileInfo.FullName)
                objImageSource = System.Windows.Interop.Imaging.CreateBitmapSourceFromHIcon( _
                    objIcon.Handle,
                    Int32Rect.Empty,
                    BitmapSizeOptions.FromWidthAndHeight(16, 16))
            End Using
        End If

        Return objImageSource
    End Function
End Class
End Namespace
