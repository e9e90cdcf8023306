' Stores a file's bytes with its title, reference and source path as a specification object, and
' can write those bytes to disk when asked. CreateObjectStore gives a new instance a fresh
' ObjectID and its parent specification, and only that ID is used by Equals, GetHashCode and
' EntityKey. AddImageFromPath loads Content, Title and OriginalFileName from a file.
' GetTempLocation later writes Content to a file named after Title and remembers the path for
' reuse.
Imports System.IO
Imports System.Web

Public Class ObjectStore
    Inherits QUAVOVEXSpecObject

    Private m_objObjectID As Guid
    Private m_strTitle As String
    Private m_strReference As String
    Private m_strOriginalFilename As String
    Private m_objContent As Byte()
    ''' <summary>
    ''' Path of the last file written by GetTempLocation. It is Nothing until that method first
    ''' runs.
    ''' </summary>
    Private m_strTempFileLocation As String

    Sub New()
        MyBase.New
    End Sub

    Public Shared Function CreateObjectStore(objParent As Specification) As ObjectStore
        Return New ObjectStore With {.ObjectID = Guid.NewGuid, .ParentSpec = objParent}
    End Function

    Public Property ObjectID() As Guid
        Get
            Return m_objObjectID
        End Get
        Set(ByVal Value As Guid)
            If Value <> m_objObjectID Then
                Dim objInitVal As Guid = m_objObjectID
                m_objObjectID = Value
                OnPropertyChanged("ObjectID", objInitVal)
            End If
        End Set
    End Property

    Public Property Title() As String
        Get
            Return m_strTitle
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so changing the title from
            ' Nothing to "" raises no change notification.
            If Value <> m_strTitle Then
                Dim objInitVal As String = m_strTitle
                m_strTitle = Value
                OnPropertyChanged("Title", objInitVal)
            End If
        End Set
    End Property

    Public Property Reference() As String
        Get
            Return m_strReference
        End Get
        Set(ByVal Value As String)
            If Value <> m_strReference Then
                Dim objInitVal As String = m_strReference
                m_strReference = Value
                OnPropertyChanged("Reference", objInitVal)
            End If
        End Set
    End Property

    Public Property OriginalFileName() As String
        Get
            Return m_strOriginalFilename
        End Get
        Set(ByVal Value As String)
            If Value <> m_strOriginalFilename Then
                Dim objInitVal As String = m_strOriginalFilename
                m_strOriginalFilename = Value
                OnPropertyChanged("OriginalFileName", objInitVal)
            End If
        End Set
    End Property

    Public Property Content() As Byte()
        Get
            Return m_objContent
        End Get
        Set(ByVal Value As Byte())
            ' Compares array references, not contents. A new array with the same bytes still
            ' raises a change, while editing the current array in place raises none.
            If Value IsNot m_objContent Then
                Dim objInitVal As Byte() = m_objContent
                m_objContent = Value
                OnPropertyChanged("Content", objInitVal)
            End If
        End Set
    End Property

    Public Function GetTempLocation() As String
        ' The earlier file is reused only while it still exists; if it has been deleted, Content
        ' is written out again.
        If m_strTempFileLocation IsNot Nothing AndAlso IO.File.Exists(m_strTempFileLocation) Then
            Return m_strTempFileLocation
        Else
            Try
                ' The file name is just the Title, so objects with equal titles share one path.
                ' WriteAllBytes with False overwrites any existing file.
                m_strTempFileLocation = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, m_strTitle)
                My.Computer.FileSystem.WriteAllBytes(m_strTempFileLocation, m_objContent, False)
            Catch ex As Exception
                ' Any failure under the user's application data folder retries in the system temp
                ' folder. A failure here is not caught and reaches the caller.
                m_strTempFileLocation = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.Temp, m_strTitle)
                My.Computer.FileSystem.WriteAllBytes(m_strTempFileLocation, m_objContent, False)
            End Try
        End If

        Return m_strTempFileLocation
    End Function

    Public Function AddImageFromPath(ByVal strImgPath As String) As Boolean
        Try
            ' A missing file skips this block and the function ends without a Return, giving the
            ' Boolean default False. A read error also returns False.
            If IO.File.Exists(strImgPath) Then
                ' Assigns the fields directly rather than through the properties, so this load
                ' raises no change notifications.
                m_objContent = My.Computer.FileSystem.ReadAllBytes(strImgPath)
                m_strOriginalFilename = strImgPath
                Dim objFI As New System.IO.FileInfo(strImgPath)
                ' Title is the name with its extension, e.g. "C:\img\logo.png" gives "logo.png".
                m_strTitle = objFI.Name
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If obj.GetType IsNot Me.GetType Then Return MyBase.Equals(obj)

        Dim objInfo As ObjectStore = DirectCast(obj, ObjectStore)
        Return Object.Equals(Me.ObjectID, objInfo.ObjectID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return ObjectID.GetHashCode
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey() As Integer
        Get
            ' The type-name prefix keeps this key apart from other types that hash the same Guid.
            Return String.Concat(Me.GetType.Name, "|", ObjectID.ToString()).GetHashCode
        End Get
    End Property

End Class
