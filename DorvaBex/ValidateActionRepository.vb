' Reads ValidateAction rows in three ways: by system/prelim parent ID, as outstanding actions tied
' to excluded entities, and as outstanding actions whose system/prelim parent no longer exists as
' an entity. Each method builds its own SQL and runs it through ConnectionFactory on the inherited
' connection. It maps rows with the inherited business-object mapper and marks each result with
' the owning specification and as persisted. Every method logs database errors as warnings and
' returns whatever it collected, so an empty list can mean either no matches or a failure.
Imports System.Data.SQLite
Imports DorvaBex.Factories
Imports QUAVOVEXLogging

Public Class ValidateActionRepository
    Inherits BaseRepository(Of ValidateAction)

#Region "Constructors"
    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub
#End Region

#Region "Custom Resource Methods"

    ''' <summary>
    ''' Returns an IEnumerable backed by a List. No ActionStatus filter applies, so completed
    ''' actions are returned along with outstanding ones.
    ''' </summary>
    Public Function GetByParentSystemPrelimID(ParentID As Guid) As IEnumerable(Of ValidateAction)
        Dim lstResults As New List(Of ValidateAction)
        Try
            ' The twelve columns listed here are the same, in the same order, as in the two
            ' queries below, so the one mapper receives the same row shape from each.
            Dim strSQL = "SELECT ""ValidateActionID"" , ""ItemID"" , ""ParentEntityID"" , ""ParentSystemOrPrelimID"" , ""ParentSystemOrPrelimNotation"" , ""ParentKeywordID"" , ""ValidateGuidanceID"" , ""DateCreated"" , ""DateLastModified"" , ""ActionStatus"" , ""AdditionalInfo"" , ""IsParked"" FROM ValidateAction WHERE ""ParentSystemOrPrelimID"" = @id"

            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                ' The Guid is bound as the @id parameter rather than written into the SQL text.
                cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", ParentID))
                Using reader As IDataReader = cmd.ExecuteReader
                    Do While reader.Read
                        Dim action As ValidateAction = TryCast(m_bizObjMapperFactory.MapBusinessObject(reader), ValidateAction)
                        action.ParentSpec = m_objSpec
                        action.IsPersisted = True
                        lstResults.Add(action)
                    Loop
                End Using
            End Using
        Catch ex As SQLite.SQLiteException
            ' Result codes 6 and 5 are SQLite's locked and busy codes. Any other SQLiteException
            ' is logged as a general SQLite error, and the partial list is returned.
            If ex.ResultCode = 6 Then      'database is locked
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Database is locked{Environment.NewLine}{ex.StackTrace}")
            ElseIf ex.ResultCode = 5 Then  'database is busy
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Database is busy{Environment.NewLine}{ex.StackTrace}")
            Else
                ' This branch also records the numeric result code and message, so an unexpected
                ' SQLite error can be identified from the log.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - SQLite error {ex.ResultCode}: {ex.Message}{Environment.NewLine}{ex.StackTrace}")
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
        End Try
        Return lstResults
    End Function

    ''' <summary>
    ''' Outstanding actions (ActionStatus 0) whose system/prelim parent or entity parent is an
    ''' excluded entity. Although the join uses OR, an action whose two parents are different
    ''' excluded entities comes back only once.
    ''' </summary>
    Public Function GetOutstandingActionsWithExcludedParentEntities() As List(Of ValidateAction)
        ' The join matches an Entity on either parent column. For example, an action with
        ' ParentSystemOrPrelimID = E1 (E1.Excluded = 1) and ParentEntityID = E2 (E2.Excluded = 0)
        ' joins once through E1 and is returned. An action with neither parent excluded, or with
        ' an ActionStatus other than 0, produces no row.
        Dim strSQL = "SELECT DISTINCT ""ValidateActionID"" , ""ItemID"" , ""ParentEntityID"" , ""ParentSystemOrPrelimID"" , ""ParentSystemOrPrelimNotation"" , ""ParentKeywordID"" , ""ValidateGuidanceID"" , ""DateCreated"" , ""DateLastModified"" , ""ActionStatus"" , ""AdditionalInfo"" , ""IsParked"" FROM ValidateAction JOIN Entity ON ValidateAction.ParentSystemOrPrelimID=Entity.EntityID OR ValidateAction.ParentEntityID=Entity.EntityID WHERE Entity.Excluded = 1 AND ValidateAction.ActionStatus = 0"

        Dim lstResults As New List(Of ValidateAction)

        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                Using reader As IDataReader = cmd.ExecuteReader
                    Do While reader.Read
                        Dim action As ValidateAction = TryCast(m_bizObjMapperFactory.MapBusinessObject(reader), ValidateAction)
                        ' Each mapped action is tied to m_objSpec and flagged as persisted, in the
                        ' same way as in the other two methods.
                        action.ParentSpec = m_objSpec
                        action.IsPersisted = True
                        lstResults.Add(action)
                    Loop
                End Using
            End Using
        Catch ex As SQLite.SQLiteException
            If ex.ResultCode = 6 Then      'database is locked
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Database is locked{Environment.NewLine}{ex.StackTrace}")
            ElseIf ex.ResultCode = 5 Then  'database is busy
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Database is busy{Environment.NewLine}{ex.StackTrace}")
            Else
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - SQLite error {ex.ResultCode}: {ex.Message}{Environment.NewLine}{ex.StackTrace}")
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
        End Try

        ' After a caught failure this list holds only the rows read before the error, which may be
        ' none.
        Return lstResults
    End Function

    Public Function GetOutstandingOrphanedValidateActions() As List(Of ValidateAction)
        ' Only ParentSystemOrPrelimID is checked against Entity, so an action whose ParentEntityID
        ' points to a missing entity is not returned while its system/prelim parent still exists.
        ' A NULL ParentSystemOrPrelimID is not returned either, because in SQL a NOT IN test on
        ' NULL is never true.
        Dim strSQL = $"SELECT ""ValidateActionID"", ""ItemID"", ""ParentEntityID"", ""ParentSystemOrPrelimID"", ""ParentSystemOrPrelimNotation"" , ""ParentKeywordID"" , ""ValidateGuidanceID"" , ""DateCreated"" , ""DateLastModified"" , ""ActionStatus"" , ""AdditionalInfo"" , ""IsParked"" FROM ValidateAction WHERE ParentSystemOrPrelimID NOT IN (SELECT EntityID FROM Entity) AND ActionStatus = 0"

        Dim lstResults As New List(Of ValidateAction)

        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                Using reader As IDataReader = cmd.ExecuteReader
                    Do While reader.Read
                        Dim action As ValidateAction = TryCast(m_bizObjMapperFactory.MapBusinessObject(reader), ValidateAction)
                        action.ParentSpec = m_objSpec
                        action.IsPersisted = True
                        lstResults.Add(action)
                    Loop
                End Using
            End Using
        Catch ex As SQLite.SQLiteException
            If ex.ResultCode = 6 Then      'database is locked
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Database is locked{Environment.NewLine}{ex.StackTrace}")
            ElseIf ex.ResultCode = 5 Then  'database is busy
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Database is busy{Environment.NewLine}{ex.StackTrace}")
            Else
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - SQLite error {ex.ResultCode}: {ex.Message}{Environment.NewLine}{ex.StackTrace}")
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, $"ValidateActionRepository.GetByParentSystemPrelimID() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
        End Try

        ' Outstanding orphans come back in the order the database returns them, since the query
        ' has no ORDER BY.
        Return lstResults
    End Function

#End Region

End Class
