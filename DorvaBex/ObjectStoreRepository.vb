' Fetches one stored object, including its content, by its ObjectID. Get binds the Guid as a query
' parameter and reads at most the first matching row. It maps that row with the dedicated
' ObjectStore mapper, then marks the object as persisted and owned by the specification.
Imports DorvaBex.Factories
Imports System.Data.SQLite
Imports QUAVOVEXLogging

Public Class ObjectStoreRepository
    Inherits BaseRepository(Of ObjectStore)

#Region "Constructors"
    Public Sub New(ByVal spec As Specification, ByVal conn As IDbConnection)
        MyBase.New(spec, conn)
    End Sub
#End Region

    Public Overloads Function [Get](objectID As Guid) As ObjectStore
        Dim result As ObjectStore = Nothing
        ' Only these five columns are selected, so MapObjectStore receives exactly this row shape.
        Dim strSql = "SELECT ""ObjectID"", ""Reference"", ""Title"", ""OriginalFilename"", ""Content"" FROM ObjectStore WHERE ""ObjectID"" = @id"
        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSql, m_objConnection)
                cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", objectID))

                Using reader As IDataReader = cmd.ExecuteReader
                ' The If reads a single row, so a second match would be ignored. A missing ID
                ' leaves result as Nothing, which is also what every caught exception returns.
                If reader.Read Then
                    Dim bizObj As ObjectStore = m_bizObjMapperFactory.MapObjectStore(reader)
                    bizObj.ParentSpec = m_objSpec
                    bizObj.IsPersisted = True
                    result = bizObj
                End If
                End Using
            End Using
        Catch ex As SQLiteException
            ' Checks against the SQLiteErrorCode enum members rather than the literal 6 and 5 that
            ' the other repositories test.
            If ex.ResultCode = Data.SQLite.SQLiteErrorCode.Locked Then      'database is locked
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"KeywordLinkInfoRepository.GetByParentKeywordID() - Database is locked{Environment.NewLine}{ex.StackTrace}")
            ElseIf ex.ResultCode = Data.SQLite.SQLiteErrorCode.Busy Then  'database is busy
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"KeywordLinkInfoRepository.GetByParentKeywordID() - Database is busy{Environment.NewLine}{ex.StackTrace}")
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"KeywordLinkInfoRepository.GetByParentKeywordID() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
        End Try
        Return result
    End Function

End Class
