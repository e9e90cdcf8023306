' Reads keyword-to-entity link rows from the LinkKeywordToEntity table and turns each row into a
' KeywordLinkInfo. Each lookup filters on either ParentKeywordID or ChildEntityID. A single ID is
' bound as the parameter @id1, while a set of IDs is written straight into an IN list as blob
' literals. All four methods run the same loop: build a command through
' Factories.ConnectionFactory on m_objConnection, open a reader, map each row through
' m_bizObjMapperFactory, then set ParentSpec and IsPersisted. Errors raised inside each Try are
' logged rather than rethrown, and the rows collected before the error are returned as an array.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Data
Imports System.Data.SQLite

#Region " KeywordLinkInfoRepository "
''' <summary>
''' All four queries select the same five columns in the same order, so a single mapper call,
''' MapKeywordLinkInfo, serves each of them.
''' </summary>
Public Class KeywordLinkInfoRepository
    Inherits BaseRepository(Of KeywordLinkInfo)

#Region "      New() "
    ''' <summary>
    ''' Parameterized CTOR
    ''' </summary>
    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        ' Passes both arguments unchanged to BaseRepository; this class declares no fields of its
        ' own.
        MyBase.New(objSpec, objConn)
    End Sub
#End Region

    ''' <summary>
    ''' Returns the links whose parent is ParentKeywordID in the order the reader yields them, since
    ''' the SQL has no ORDER BY; SortOrder is only read here, never used to sort.
    ''' </summary>
    Public Function GetByParentKeywordID(ByVal ParentKeywordID As System.Guid) As KeywordLinkInfo()
        Dim colKeywordLinkInfo As New List(Of KeywordLinkInfo)
        Dim objKeywordLinkInfo As KeywordLinkInfo
        Dim strSQL As String = "SELECT ""ParentKeywordID"", ""ChildEntityID"", ""Excluded"", ""LinkTitle"", ""SortOrder"" FROM ""LinkKeywordToEntity"" WHERE ""ParentKeywordID"" = @id1"

        Try
            Using objCmd As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                ' The GUID is bound as a value named @id1, matching the placeholder in strSQL, so
                ' no blob text is built as in the list methods.
                objCmd.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id1", ParentKeywordID))
                ' The nested Using blocks dispose the reader before the command, and both are
                ' released even when mapping throws, before control reaches a Catch.
                Using objReader As IDataReader = objCmd.ExecuteReader
                    While objReader.Read

                        ' Each mapped object is given this repository's specification as
                        ' ParentSpec and marked IsPersisted, since it came from a stored row.
                        objKeywordLinkInfo = m_bizObjMapperFactory.MapKeywordLinkInfo(objReader)
                        objKeywordLinkInfo.ParentSpec = m_objSpec
                        objKeywordLinkInfo.IsPersisted = True
                        colKeywordLinkInfo.Add(objKeywordLinkInfo)

                    End While
                End Using
            End Using
        Catch ex As System.Data.SQLite.SQLiteException
            ' Locked and Busy get their own log entries; any other SQLite result code is logged
            ' with its code. In every failing case the rows read before the error are still
            ' returned.
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByParentKeywordID() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByParentKeywordID() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            Else
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByParentKeywordID() - SQLite error {0}: {1}{2}{3}", ex.ResultCode, ex.Message, Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            ' Any non-SQLite failure, including one thrown by the mapper, is logged with its stack
            ' trace only, not its message.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByParentKeywordID() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        ' After a caught error this holds only the rows read before the failure, possibly none, so
        ' an empty result does not prove the parent has no links.
        Return colKeywordLinkInfo.ToArray

    End Function

    ''' <summary>
    ''' Fetches links for several parents in one query. An empty array leaves the IN list as empty
    ''' text. A Nothing array fails in the For Each, which sits before the Try, so that exception
    ''' reaches the caller unlogged.
    ''' </summary>
    Public Function GetByParentKeywordIDs(parentKeywordIDs() As System.Guid) As KeywordLinkInfo()

        Dim colKeywordLinkInfo As New List(Of KeywordLinkInfo)
        Dim objKeywordLinkInfo As KeywordLinkInfo

        '-- Prepare ParentKeywordIDs for SQL statement
        '-- blob literal e.g. ID IN (X'1234', X'5678', X'9012')
        Dim blobSb As New Text.StringBuilder

        For Each guid As System.Guid In parentKeywordIDs

            ' Each ID's blob text gets a trailing comma and space; the text is spliced into the
            ' SQL, so this command carries no parameters.
            Dim blobPart As String = ConvertGuidToSqlLiteBlob(guid) & ", "

            blobSb.Append(blobPart)

        Next

        ' Worked example: for two IDs the builder holds "A, B, "; Trim drops the final space to
        ' give "A, B," and TrimEnd then drops the comma, leaving "A, B" for the IN list. Trim must
        ' come first, because TrimEnd(","c) alone would stop at the trailing space.
        Dim ParentKeywordIDList As String = blobSb.ToString.Trim.TrimEnd(","c)

        Dim strSQL As String = String.Format("SELECT ""ParentKeywordID"", ""ChildEntityID"", ""Excluded"", ""LinkTitle"", ""SortOrder"" FROM ""LinkKeywordToEntity"" WHERE ""ParentKeywordID"" IN ({0})", ParentKeywordIDList)

        Try
            ' No Parameters.Add is needed here, because strSQL already contains the literal IDs.
            Using objCmd As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                Using objReader As IDataReader = objCmd.ExecuteReader
                    While objReader.Read

                        objKeywordLinkInfo = m_bizObjMapperFactory.MapKeywordLinkInfo(objReader)
                        objKeywordLinkInfo.ParentSpec = m_objSpec
                        objKeywordLinkInfo.IsPersisted = True
                        colKeywordLinkInfo.Add(objKeywordLinkInfo)

                    End While
                End Using
            End Using
        Catch ex As System.Data.SQLite.SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByParentsKeywordIDs() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByParentsKeywordIDs() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            Else
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByParentsKeywordIDs() - SQLite error {0}: {1}{2}{3}", ex.ResultCode, ex.Message, Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByParentsKeywordIDs() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        Return colKeywordLinkInfo.ToArray

    End Function

    ''' <summary>
    ''' Reverse lookup: returns every link whose child is entityID, whatever its parent, one
    ''' KeywordLinkInfo per matching row.
    ''' </summary>
    Public Function GetByChildEntityID(ByVal entityID As System.Guid) As KeywordLinkInfo()
        Dim colKeywordLinkInfo As New List(Of KeywordLinkInfo)
        Dim objKeywordLinkInfo As KeywordLinkInfo
        Dim strSQL As String = "SELECT ""ParentKeywordID"", ""ChildEntityID"", ""Excluded"", ""LinkTitle"", ""SortOrder"" FROM ""LinkKeywordToEntity"" WHERE ""ChildEntityID"" = @id1"

        Try
            Using objCmd As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                ' entityID binds to @id1 exactly as ParentKeywordID does in GetByParentKeywordID,
                ' so only the WHERE column differs.
                objCmd.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id1", entityID))
                Using objReader As IDataReader = objCmd.ExecuteReader
                    While objReader.Read

                        objKeywordLinkInfo = m_bizObjMapperFactory.MapKeywordLinkInfo(objReader)
                        objKeywordLinkInfo.ParentSpec = m_objSpec
                        objKeywordLinkInfo.IsPersisted = True
                        colKeywordLinkInfo.Add(objKeywordLinkInfo)

                    End While
                End Using
            End Using
        Catch ex As System.Data.SQLite.SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByChildEntityID() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByChildEntityID() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            Else
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByChildEntityID() - SQLite error {0}: {1}{2}{3}", ex.ResultCode, ex.Message, Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByChildEntityID() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        Return colKeywordLinkInfo.ToArray

    End Function

    ''' <summary>
    ''' Works like GetByParentKeywordIDs but filters on ChildEntityID and takes a List. Here the
    ''' blob-building loop runs inside the Try, so a Nothing list is caught by the general handler,
    ''' logged, and an empty array is returned.
    ''' </summary>
    Public Function GetByEntityIds(entityGuids As List(Of System.Guid)) As KeywordLinkInfo()

        Dim colKeywordLinkInfo As New List(Of KeywordLinkInfo)
        Dim objKeywordLinkInfo As KeywordLinkInfo
        Try
            '-- Prepare EntityIDs for SQL statement
            '-- blob literal e.g. ID IN (X'1234', X'5678', X'9012')
            Dim blobSb As New Text.StringBuilder

            ' Duplicate GUIDs are appended twice; the IN list still matches each row once, so
            ' duplicates do not multiply the results.
            For Each guid As System.Guid In entityGuids

                Dim blobPart As String = ConvertGuidToSqlLiteBlob(guid) & ", "

                blobSb.Append(blobPart)

            Next

            ' Uses the same trim sequence as the parent-ID version; a single ID yields just its
            ' own blob text with no separator.
            Dim ChildEntityIDs As String = blobSb.ToString.Trim.TrimEnd(","c)

            Dim strSQL As String = String.Format("SELECT ""ParentKeywordID"", ""ChildEntityID"", ""Excluded"", ""LinkTitle"", ""SortOrder"" FROM ""LinkKeywordToEntity"" WHERE ""ChildEntityID"" IN ({0})", ChildEntityIDs)

            ' The command text is built once per call from the supplied IDs, so a large list gives
            ' a correspondingly long SQL statement.
            Using objCmd As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                Using objReader As IDataReader = objCmd.ExecuteReader

                    While objReader.Read

                        objKeywordLinkInfo = m_bizObjMapperFactory.MapKeywordLinkInfo(objReader)
                        objKeywordLinkInfo.ParentSpec = m_objSpec
                        objKeywordLinkInfo.IsPersisted = True
                        colKeywordLinkInfo.Add(objKeywordLinkInfo)

                    End While

                End Using
            End Using
        Catch ex As System.Data.SQLite.SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByEntityIds() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByEntityIds() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            Else
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByEntityIds() - SQLite error {0}: {1}{2}{3}", ex.ResultCode, ex.Message, Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("KeywordLinkInfoRepository.GetByEntityIds() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        ' As in the other lookups, a logged failure leaves only the links read before it, and the
        ' caller receives no sign that an error occurred.
        Return colKeywordLinkInfo.ToArray

    End Function

End Class
#End Region
