' Loads every drawing-and-document link row as a mapped business object, then optionally filters
' the results in memory. GetAll runs the select-all SQL from the inherited query factory over the
' shared connection. It maps each row with the inherited mapper and tags the object with the
' owning specification and as persisted. It then applies the caller's predicate. Database errors
' are logged as warnings and never rethrown.
Imports System.Data.SQLite
Imports DorvaBex.Factories
Imports QUAVOVEXLogging

Public Class DrawingAndDocumentLinkInfoRepository
    Inherits BaseRepository(Of DrawingAndDocumentLinkInfo)

#Region "Constructors"
    Public Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub
#End Region

#Region "Custom Repository Methods"
    ''' <summary>
    ''' The predicate never narrows the SQL; it runs only after the whole table has been read, and
    ''' passing Nothing returns every row.
    ''' </summary>
    Public Overloads Function GetAll(predicate As Func(Of DrawingAndDocumentLinkInfo, Boolean)) As List(Of DrawingAndDocumentLinkInfo)
        Dim lstResults As New List(Of DrawingAndDocumentLinkInfo)
        Try
            Dim objQuery As QueryObject = m_objQueryFactory.GetSqlFor_SelectAll()
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, objQuery.SqlStatement, m_objConnection)
                Using reader As IDataReader = cmd.ExecuteReader
                    Do While reader.Read
                        ' The mapper returns a general object, and TryCast turns it into a
                        ' DrawingAndDocumentLinkInfo before the specification and persisted flag
                        ' are set on it.
                        Dim bizObj As DrawingAndDocumentLinkInfo = TryCast(m_bizObjMapperFactory.MapBusinessObject(reader), DrawingAndDocumentLinkInfo)
                        bizObj.ParentSpec = m_objSpec
                        bizObj.IsPersisted = True
                        lstResults.Add(bizObj)
                    Loop
                End Using
            End Using
        Catch ex As SQLite.SQLiteException
            ' A failure part-way through reading leaves the objects already added in lstResults,
            ' so the caller gets a partial list instead of an exception.
            If ex.ResultCode = 6 Then      'database is locked
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"DrawingAndDocumentLinkInfoRepository.GetAll() - Database is locked{Environment.NewLine}{ex.StackTrace}")
            ElseIf ex.ResultCode = 5 Then  'database is busy
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"DrawingAndDocumentLinkInfoRepository.GetAll() - Database is busy{Environment.NewLine}{ex.StackTrace}")
            Else
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"DrawingAndDocumentLinkInfoRepository.GetAll() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"DrawingAndDocumentLinkInfoRepository.GetAll() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
        End Try

        'If found results, and a predicate has been provided, then filter the result set using it
        If lstResults.Count > 0 AndAlso Not predicate Is Nothing Then Return lstResults.Where(predicate).ToList
        ' Reached when nothing was read or no predicate was given. For example, 8 rows with a
        ' predicate matching 3 return a new list of 3 above, while 8 rows with Nothing return all
        ' 8 in read order.
        Return lstResults
    End Function
#End Region
End Class
