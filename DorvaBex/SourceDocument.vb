Imports DorvaBex.Factories

''' <summary>
''' Source document identified by SourceID. Documents are gathered from both the specification cache
''' and the database.
''' </summary>
Public Class SourceDocument
    Inherits QUAVOVEXSpecObject


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Only SourceID is set. ParentSpec and the other properties are left at their defaults.
    ''' </summary>
    Public Shared Function CreateSourceDocument(sourceID As Guid) As SourceDocument
        Dim objSourceDoc As New SourceDocument()

        objSourceDoc.SourceID = sourceID

        Return objSourceDoc
    End Function

#Region "Constructs"


    ''' <summary>
    ''' The values are distinct powers of two, so several levels can be combined in ServiceLevel
    ''' with Or. For example, ArchitectureFull Or Services gives 6.
    ''' </summary>
    Public Enum enumServiceLevels
        ArchitectureBasic = 1
        ArchitectureFull = 2
        Services = 4
        [Structure] = 8
        Landscape = 16
    End Enum

#End Region

#Region "Properties"

    ''' <summary>
    ''' Property to store source document GUID
    ''' </summary>
    Private m_objSourceID As Guid
    ''' <summary>
    ''' Property to store source document GUID
    ''' </summary>
    Public Property SourceID As Guid
        Get
            Return m_objSourceID
        End Get
        Set(value As Guid)
            If Not value = m_objSourceID Then
                Dim objOldValue = m_objSourceID
                m_objSourceID = value
                Me.OnPropertyChanged("SourceID", objOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property to store source project number
    ''' </summary>
    Private m_strProjectNumber As String
    ''' <summary>
    ''' Property to store source project number
    ''' </summary>
    Public Property ProjectNumber As String
        Get
            Return m_strProjectNumber
        End Get
        Set(value As String)
            If Not value = m_strProjectNumber Then
                Dim objOldValue = m_strProjectNumber
                m_strProjectNumber = value
                Me.OnPropertyChanged("ProjectNumber", objOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property to store title for a source document
    ''' </summary>
    Private m_strTitle As String
    ''' <summary>
    ''' Property to store title for a source document
    ''' </summary>
    Public Property Title As String
        Get
            Return m_strTitle
        End Get
        Set(value As String)
            If Not value = m_strTitle Then
                Dim objOldValue = m_strTitle
                m_strTitle = value
                Me.OnPropertyChanged("Title", objOldValue)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Property to store the path to the source file
    ''' </summary>
    Private m_strPath As String
    ''' <summary>
    ''' Property to store the path to the source file
    ''' </summary>
    Public Property Path As String
        Get
            Return m_strPath
        End Get
        Set(value As String)
            If Not value = m_strPath Then
                Dim objOldValue = m_strPath
                m_strPath = value
                Me.OnPropertyChanged("Path", objOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property to store date the source file was last modified
    ''' </summary>
    Private m_objLastModifiedDate As Date?
    ''' <summary>
    ''' Property to store date the source file was last modified
    ''' </summary>
    Public Property LastModifiedDate As Date?
        Get
            Return m_objLastModifiedDate
        End Get
        Set(value As Date?)
            If Not m_objLastModifiedDate.Equals(value) Then
                Dim objOldValue = m_objLastModifiedDate
                m_objLastModifiedDate = value
                Me.OnPropertyChanged("LastModifiedDate", objOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property to store source service level
    ''' </summary>
    Private m_intServiceLevel As Integer
    ''' <summary>
    ''' Property to store source service level
    ''' </summary>
    Public Property ServiceLevel As Integer
        Get
            Return m_intServiceLevel
        End Get
        Set(value As Integer)
            If Not value = m_intServiceLevel Then
                Dim objOldvalue = m_intServiceLevel
                m_intServiceLevel = value
                Me.OnPropertyChanged("ServiceLevel", objOldvalue)
            End If
        End Set
    End Property


#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns list of all SourceDocuments in the database
    ''' </summary>
    Public Shared Function GetSourceDocuments(spec As Specification) As List(Of SourceDocument)
        ' Starts from the documents already in the cache, which may include ones not yet saved to
        ' the database.
        Dim objSourceDocs As List(Of SourceDocument) = spec.CacheAccessor.Read(Of SourceDocument).ToList()

        ' load Source Documents from the DB
        Using db As IDbConnection = ConnectionFactory.GetIDBConnection(spec.URL)
            db.Open()

            Using objSourceDocRepository As New SourceDocumentRepository(spec, db)
                ' Documents marked as excluded are left out of the database read.
                Dim objDBSourceDocs As List(Of SourceDocument) = objSourceDocRepository.GetAll(Function(x) Not x.IsExcluded)

                For Each objSourceDoc In objDBSourceDocs
                    ' These came from the database, so they are flagged as persisted and attached
                    ' to this specification.
                    objSourceDoc.IsPersisted = True
                    objSourceDoc.ParentSpec = spec
                Next

                ' Union compares by SourceID through the Equals and GetHashCode overrides. The
                ' database list comes first, so when a cached document has the same SourceID the
                ' database copy is kept. Cache-only documents follow it, and duplicates are
                ' dropped.
                objSourceDocs = objDBSourceDocs.Union(objSourceDocs).ToList()
            End Using

            db.Close()
        End Using

        For Each objSourceDoc In objSourceDocs
            ' Writes the merged set back under each document's EntityKey, so later cache reads
            ' also see the database copies.
            spec.CacheAccessor.Add(Of SourceDocument)(objSourceDoc.EntityKey, objSourceDoc, False)
        Next

        Return objSourceDocs
    End Function

    Public Overrides Sub Add(Optional suppressNotification As Boolean = False, Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        MyBase.Add(suppressNotification, objEditorIDs, saveQueueItemType)
    End Sub

#End Region

#Region "Class overrides"

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        If Not obj.GetType() Is Me.GetType() Then
            Return MyBase.Equals(obj)
        End If

        Dim c As SourceDocument = DirectCast(obj, SourceDocument)

        ' Documents are equal when their SourceIDs match, so a cached and a loaded copy of the
        ' same document count as one.
        Return Equals(SourceID, c.SourceID)
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return SourceID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey() As Integer
        Get
            Return (Me.GetType().Name & "|" & Me.SourceID.ToString()).GetHashCode()
        End Get
    End Property
#End Region

End Class
