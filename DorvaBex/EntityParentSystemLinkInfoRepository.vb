' Reads rows from the LinkEntityToParentSystem table and turns them into
' EntityParentSystemLinkInfo objects, each stamped with the repository's Specification and marked
' as persisted. Queries run on the connection handed to the constructor, through commands built by
' ConnectionFactory from the spec's URL. Rows go through the mapper factory inherited from
' BaseRepository. Callers can select links by system ids, by entity ids, by a predicate, or find
' links that are still active while their entity is excluded. SQLite lock and busy errors are
' logged rather than thrown, so callers may get a shorter array instead of an exception.
Imports QUAVOVEXLogging

Public Class EntityParentSystemLinkInfoRepository
    Inherits BaseRepository(Of EntityParentSystemLinkInfo)

    Public Sub New(objSpec As Specification, objConnection As System.Data.IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

    ''' <summary>
    ''' Hides the base GetAll and flags every returned link with this repository's spec and
    ''' IsPersisted = True. Links from the predicate query then match those built by the query
    ''' methods below, so later code can treat any of them as already stored.
    ''' </summary>
    Public Overloads Function GetAll(predicate As Func(Of EntityParentSystemLinkInfo, Boolean)) As List(Of EntityParentSystemLinkInfo)
        Dim all As List(Of EntityParentSystemLinkInfo) = MyBase.GetAll(predicate)
        For Each link In all
            link.ParentSpec = m_objSpec
            link.IsPersisted = True
        Next
        Return all
    End Function

    ''' <summary>
    ''' Builds a literal IN list from the ids rather than binding parameters, runs a single query,
    ''' and returns every matching link row. The string building sits outside the Try, so a Nothing
    ''' array throws straight to the caller instead of being logged.
    ''' </summary>
    Public Function GetBySystemId(systemIds() As System.Guid) As EntityParentSystemLinkInfo()
        Dim links As List(Of EntityParentSystemLinkInfo) = New List(Of EntityParentSystemLinkInfo)()

        Dim strSystemIds As System.Text.StringBuilder = New System.Text.StringBuilder()
        For Each id In systemIds
            Dim strId As String = ConvertGuidToSqlLiteBlob(id) & ", "
            strSystemIds.Append(strId)
        Next

        ' Each converted id is followed by ", ", so for two ids the builder holds "A, B, ". Trim
        ' drops the final space, giving "A, B,", and TrimEnd removes the trailing comma, leaving
        ' "A, B" for the IN clause.
        Dim value As String = strSystemIds.ToString().Trim().TrimEnd(New Char() {","c})

        'This is vulnerable to a SQL injection attack.  So as long as we make sure systemIds are Guids, we should be good.
        Dim sql As String = String.Format("SELECT ""EntityID"", ""SystemID"", ""IsExcluded"" FROM ""LinkEntityToParentSystem"" WHERE ""SystemID"" IN ({0})", value)

        ' On a locked or busy database, or a non-SQLite failure, the links read before the
        ' error are still returned, so a caller cannot tell a failed read from a partial one.
        Try
            ' The command is bound to the shared m_objConnection. The nested Using blocks dispose
            ' the reader and command before the catch runs, even when a read fails partway.
            Using command As System.Data.IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)
                Using reader As System.Data.IDataReader = command.ExecuteReader()
                    While reader.Read()
                        ' MapEntityParentSystemLinkInfo reads the three selected columns from the
                        ' current row. The spec and persisted flag are then set here because the
                        ' mapper's result does not carry them.
                        Dim currentLink = m_bizObjMapperFactory.MapEntityParentSystemLinkInfo(reader)
                        currentLink.ParentSpec = m_objSpec
                        currentLink.IsPersisted = True
                        links.Add(currentLink)
                    End While
                End Using
            End Using
        Catch objError As Data.SQLite.SQLiteException
            ' Locked and busy result codes are logged here; other result codes are logged and rethrown.
            If objError.ResultCode = Data.SQLite.SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfoRepository.GetBySystemId() - Database is locked{Environment.NewLine}{objError.StackTrace}")
            ElseIf objError.ResultCode = Data.SQLite.SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfoRepository.GetBySystemId() - Database is busy{Environment.NewLine}{objError.StackTrace}")
            Else
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfoRepository.GetBySystemId() - Database error {objError.ResultCode}{Environment.NewLine}{objError.StackTrace}")
                Throw
            End If
        Catch exError As Exception
            ' Non-SQLite exceptions, such as a mapping failure, are logged with the stack trace
            ' only and never rethrown.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfoRepository.GetBySystemId() - Exception thrown{Environment.NewLine}{exError.StackTrace}")
        End Try

        ' ToArray copies the list, so later changes to the result do not touch the local list.
        Return links.ToArray()
    End Function

    ''' <summary>
    ''' Works like GetBySystemId but filters on EntityID. Here the id conversion sits inside the
    ''' Try, so a Nothing or bad array is logged by the general catch and yields an empty array.
    ''' </summary>
    Public Function GetByEntityIds(entityIds As System.Guid()) As EntityParentSystemLinkInfo()
        Dim links As List(Of EntityParentSystemLinkInfo) = New List(Of EntityParentSystemLinkInfo)()
        Try
            Dim strEntityIds As System.Text.StringBuilder = New System.Text.StringBuilder()
            For Each id In entityIds
                Dim strId As String = ConvertGuidToSqlLiteBlob(id) & ", "
                strEntityIds.Append(strId)
            Next

            ' Same trimming as GetBySystemId: "A, B, " becomes "A, B".
            Dim strIds As String = strEntityIds.ToString().Trim().TrimEnd(New Char() {","c})

            'This is vulnerable to a SQL injection attack.  So as long as we make sure entityIds are Guids, we should be good.
            Dim sql As String = String.Format("SELECT ""EntityID"", ""SystemID"", ""IsExcluded"" FROM ""LinkEntityToParentSystem"" WHERE ""EntityID"" IN ({0})", strIds)

            Using command As System.Data.IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)
                Using reader As System.Data.IDataReader = command.ExecuteReader()
                    While reader.Read()
                        Dim currentLink = m_bizObjMapperFactory.MapEntityParentSystemLinkInfo(reader)
                        currentLink.ParentSpec = m_objSpec
                        currentLink.IsPersisted = True
                        links.Add(currentLink)
                    End While
                End Using
            End Using
        Catch objError As Data.SQLite.SQLiteException
            If objError.ResultCode = Data.SQLite.SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfoRepository.GetByEntityIds() - Database is locked{Environment.NewLine}{objError.StackTrace}")
            ElseIf objError.ResultCode = Data.SQLite.SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfoRepository.GetByEntityIds() - Database is busy{Environment.NewLine}{objError.StackTrace}")
            Else
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfoRepository.GetByEntityIds() - Database error {objError.ResultCode}{Environment.NewLine}{objError.StackTrace}")
                ' Only SQLite result codes other than Locked and Busy reach the caller. Locked and
                ' Busy fall through and return whatever links were read before the failure.
                Throw
            End If
        Catch exError As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfoRepository.GetByEntityIds() - Exception thrown{Environment.NewLine}{exError.StackTrace}")
        End Try

        Return links.ToArray()
    End Function

    ''' <summary>
    ''' Returns links whose IsExcluded is 0 while the joined Entity row has Excluded = 1, that is,
    ''' links still active for an entity that has been excluded. The query has no input, so it is a
    ''' fixed string.
    ''' </summary>
    Public Function GetOrphanedLinks() As EntityParentSystemLinkInfo()
        Dim strQuery As String = "SELECT ""LinkEntityToParentSystem"".""EntityID"", ""SystemID"", ""IsExcluded"" FROM LinkEntityToParentSystem JOIN Entity ON LinkEntityToParentSystem.EntityID=Entity.EntityID WHERE LinkEntityToParentSystem.IsExcluded = 0 AND Entity.Excluded = 1"

        Dim oLinks As List(Of EntityParentSystemLinkInfo) = New List(Of EntityParentSystemLinkInfo)
        Try
            Using command As System.Data.IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, strQuery, m_objConnection)
                Using reader As System.Data.IDataReader = command.ExecuteReader()
                    While reader.Read()
                        ' Uses the generic MapBusinessObject with TryCast. If the mapper yields
                        ' another type, oLink is Nothing and the next line throws, which the
                        ' general catch logs, ending the read early.
                        Dim oLink As EntityParentSystemLinkInfo = TryCast(m_bizObjMapperFactory.MapBusinessObject(reader), EntityParentSystemLinkInfo)
                        oLink.ParentSpec = m_objSpec
                        oLink.IsPersisted = True
                        oLinks.Add(oLink)
                    End While
                End Using
            End Using
        Catch objError As Data.SQLite.SQLiteException
            If objError.ResultCode = Data.SQLite.SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfo.GetOrphanedLinks() - Database is locked{Environment.NewLine}{objError.StackTrace}")
            ElseIf objError.ResultCode = Data.SQLite.SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfo.GetOrphanedLinks() - Database is busy{Environment.NewLine}{objError.StackTrace}")
            End If
        Catch exError As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"EntityParentSystemLinkInfo.GetOrphanedLinks() - Exception thrown{Environment.NewLine}{exError.StackTrace}")
        End Try
        'Even if there is an error we are going to return an empty collection
        Return oLinks.ToArray()
    End Function
End Class
