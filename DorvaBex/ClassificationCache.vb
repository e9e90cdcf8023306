' Repositories that read and write classification items over a shared IDbConnection, each tied to
' one Specification whose URL is passed to ConnectionFactory to build commands and parameters.
' Full lookups map rows through m_bizObjMapperFactory, then set ParentSpec and IsPersisted on each
' item so the caller gets objects linked to this specification and marked as stored. Queries by
' notation return small dictionaries keyed by item ID instead of full objects. Each method that
' runs its own SQL catches its exceptions instead of throwing, so a failure looks the same as no
' match: Nothing, or an empty or partial collection. Add checks through Get before inserting and
' reports rows that already exist through the specification's prime-cache event.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SQLite
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports QUAVOVEXLogging
Imports DorvaBex.Factories

''' <summary>
''' Repository for single classification items; it adds GUID, guidance ID and notation lookups on
''' top of BaseRepository.
''' </summary>
Public Class ClassificationItemRepository
    Inherits BaseRepository(Of ClassificationItem)

    Public Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub


    ''' <summary>
    ''' Looks up by primary key through the base Get, using a new item that carries only the ID. A
    ''' found item gets ParentSpec and IsPersisted set; Nothing is passed back unchanged.
    ''' </summary>
    Public Overloads Function [Get](classificationItemID As Guid) As ClassificationItem
        Dim item As New ClassificationItem(classificationItemID)

        item = Me.[Get](item)

        ' The base lookup can return Nothing, so the stamping is skipped in that case.
        If (item IsNot Nothing) Then
            item.ParentSpec = m_objSpec
            item.IsPersisted = True
        End If

        Return item
    End Function


    ''' <summary>
    ''' Looks up by guidance ID and returns the first matching row only; any further rows are
    ''' ignored.
    ''' </summary>
    Public Overloads Function [Get](guidanceId As String) As ClassificationItem
        Dim classificationItem As ClassificationItem = Nothing
        ' Uses the same column list as GetByGuidanceIds, so both paths hand MapClassificationItem
        ' the same row shape.
        Dim sbSql As String = "SELECT ""ClassificationItemID"", ""SourceClassificationItemID"", ""Title"", ""Notation"", ""GuidanceID"", ""ClassificationID"", ""ParentID"", ""Description"", ""DescriptionStatus"", ""Type"", ""Excluded"", ""CheckedOutDate"", ""CheckedOutUserID"", ""CheckedOutMachine"", ""CreatedDate"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""ClassificationItem"" WHERE ""GuidanceID"" = @id"

        Try
            ' The specification URL is passed so ConnectionFactory creates a command for this
            ' specification's database on the shared connection, with no transaction.
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sbSql, m_objConnection)
                ' The guidance ID is bound as a parameter, not joined into the SQL text.
                cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", guidanceId))

                Using reader As IDataReader = cmd.ExecuteReader()

                ' Read the first one.  We only expect one record in the result
                If (reader.Read()) Then
                    ' now populate the object outbound ref
                    Dim item As ClassificationItem = m_bizObjMapperFactory.MapClassificationItem(reader)

                    ' Add the parent spec
                    item.ParentSpec = m_objSpec
                    item.IsPersisted = True
                    classificationItem = item
                End If
                End Using
            End Using

        Catch ex As SQLiteException
            ' Locked and busy errors are logged at Information level. Other SQLite result codes
            ' are caught without a log entry, and the method still returns Nothing.
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.Get() - Database is locked{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.Get() - Database is busy{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.Get() - Exception thrown{0}{1}",
            Environment.NewLine, ex.StackTrace))
        End Try

        ' Nothing when no row matched or when any exception was caught above.
        Return classificationItem
    End Function


    ''' <summary>
    ''' Returns every item whose GuidanceID is in the list, each bound as a parameter under the
    ''' name ConvertCollectionToSQLString gives it. If reading fails part way, the items mapped
    ''' before the failure are still returned.
    ''' </summary>
    Public Function GetByGuidanceIds(guidanceIds As List(Of String)) As List(Of ClassificationItem)
        Dim classificationItemList As New List(Of ClassificationItem)
        Dim sbSql As String = "SELECT ""ClassificationItemID"", ""SourceClassificationItemID"", ""Title"", ""Notation"", ""GuidanceID"", ""ClassificationID"", ""ParentID"", ""Description"", ""DescriptionStatus"", ""Type"", ""Excluded"", ""CheckedOutDate"", ""CheckedOutUserID"", ""CheckedOutMachine"", ""CreatedDate"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""ClassificationItem"" WHERE ""GuidanceID"" IN ({0})"

        Try
            ' The placeholder list goes into the IN clause. The loop below binds values as @p0,
            ' @p1 and so on, so the names in this list must match them; three IDs need @p0, @p1
            ' and @p2.
            Dim commaSeparatedList As String = ConvertCollectionToSQLString(guidanceIds.ToArray)
            sbSql = String.Format(sbSql, commaSeparatedList)

            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sbSql, m_objConnection)
                For i As Integer = 0 To guidanceIds.Count - 1
                    ' Position i in the list becomes parameter @p{i}, so the values keep the
                    ' list's order.
                    cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@p" & i, guidanceIds(i)))
                Next
                Using reader As IDataReader = cmd.ExecuteReader()

                ' Read the first one.  We only expect one record in the result
                While (reader.Read())
                    ' now populate the object outbound ref
                    Dim item = m_bizObjMapperFactory.MapClassificationItem(reader)

                    ' Add the parent spec
                    item.ParentSpec = m_objSpec
                    item.IsPersisted = True
                    ' Every matching row is kept, so a guidance ID shared by several rows gives
                    ' several items.
                    classificationItemList.Add(item)
                End While
                End Using
            End Using

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetByGuidanceIds() - Database is locked{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetByGuidanceIds() - Database is busy{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetByGuidanceIds() - Exception thrown{0}{1}",
            Environment.NewLine, ex.StackTrace))
        End Try

        Return classificationItemList
    End Function


    ''' <summary>
    ''' Inserts an item unless a row with the same ClassificationItemID already exists. Existing
    ''' rows are sent through RaisePrimeCacheWithItems instead of being inserted. A successful
    ''' insert raises no event here. No exception leaves this method, so the caller's transaction is
    ''' never aborted from here.
    ''' </summary>
    Public Overloads Sub Add(item As ClassificationItem, trans As IDbTransaction)
        ' Sql query
        Dim qry As QueryObject = m_objQueryFactory.GetSqlFor_Insert(item)

        ' look for pre existing
        Dim classificationItem As ClassificationItem = Me.Get(item.ClassificationItemID)

        ' Add if not pre-existing
        If (classificationItem Is Nothing) Then
            Try
                ' The insert runs inside the caller's transaction, so it commits or rolls back
                ' with the rest of that unit of work.
                Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, qry.SqlStatement, m_objConnection, trans)
                    ' add command parameters
                    For Each field As KeyValuePair(Of String, Object) In qry.FieldParameters
                        cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, field.Key, field.Value))
                    Next

                    cmd.ExecuteNonQuery()
                End Using

            Catch ex As SQLiteException
                ' When the provider reports error code 19, the row is read again and sent to the
                ' cache as if it had been found beforehand.
                If ex.ErrorCode = 19 Then
                    classificationItem = Me.Get(item.ClassificationItemID)
                    m_objSpec.RaisePrimeCacheWithItems(Me, New PrimeCacheEventArgs(New ClassificationItem() {classificationItem}.ToList()))
                ElseIf ex.ResultCode = SQLiteErrorCode.Locked Then
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.Add() - Database is locked{0}{1}",
                                                                                              Environment.NewLine, ex.StackTrace))
                ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.Add() - Database is busy{0}{1}",
                                                                                              Environment.NewLine, ex.StackTrace))
                End If
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.Add() - Exception thrown{0}{1}",
                Environment.NewLine, ex.StackTrace))
            End Try
        Else
            ' The item already existed, so the stored version, not the one passed in, is sent to
            ' listeners of the prime-cache event.
            m_objSpec.RaisePrimeCacheWithItems(Me, New PrimeCacheEventArgs(New ClassificationItem() {classificationItem}.ToList()))
        End If
    End Sub


    ''' <summary>
    ''' Hides the base GetAll so that every item it returns also gets ParentSpec and IsPersisted
    ''' set.
    ''' </summary>
    Public Overloads Function GetAll(predicate As Func(Of ClassificationItem, Boolean)) As List(Of ClassificationItem)
        Dim classificationItems As List(Of ClassificationItem) = MyBase.GetAll(predicate)

        For Each item As ClassificationItem In classificationItems
            item.ParentSpec = m_objSpec
            item.IsPersisted = True
        Next

        Return classificationItems
    End Function


    ''' <summary>
    ''' Maps each requested ID to its Excluded flag in one query. IDs with no row are simply absent
    ''' from the result.
    ''' </summary>
    Public Function GetExcluedFlags(classificationItemIds As List(Of Guid)) As Dictionary(Of Guid, Boolean)
        Dim sbClassificationItemIds As New Text.StringBuilder
        For Each classificationItemId As Guid In classificationItemIds
            ' Each GUID becomes a SQLite blob literal from the bytes of Guid.ToByteArray.
            ' BitConverter gives "0A-1B-…", the dashes are removed, and the result is wrapped as
            ' X'0A1B…' (32 hex digits), so it matches IDs stored in that byte order.
            Dim strClassificationItemId As String = BitConverter.ToString(classificationItemId.ToByteArray)
            strClassificationItemId = strClassificationItemId.Replace("-", "")
            sbClassificationItemIds.Append("X'")
            sbClassificationItemIds.Append(strClassificationItemId)
            sbClassificationItemIds.Append("',")
        Next
        ' The trailing comma after the last literal is trimmed: two IDs give "X'…',X'…'," and end
        ' as "X'…',X'…'".
        Dim sbSql As String = $"SELECT ""ClassificationItemID"", ""Excluded"" FROM ClassificationItem WHERE ClassificationItemID IN ({sbClassificationItemIds.ToString().Trim(","c)})"
        Dim classificationExcludedDictionary As New Dictionary(Of Guid, Boolean)

        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sbSql, m_objConnection)
                Dim reader As IDataReader = cmd.ExecuteReader()
                ' Read the first one.  We only expect one record in the result
                While (reader.Read())
                    ' now populate the object outbound ref
                    Dim classificationItemId = If(IsDBNull(reader("ClassificationItemID")), Nothing, reader("ClassificationItemID"))
                    Dim excluded = If(IsDBNull(reader("Excluded")), Nothing, reader("Excluded"))
                    ' Dictionary.Add throws on a repeated key. The general Catch would then log
                    ' it, and the entries read so far are returned.
                    classificationExcludedDictionary.Add(classificationItemId, excluded)
                End While
            End Using

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Database is locked{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Database is busy{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Exception thrown{0}{1}",
            Environment.NewLine, ex.StackTrace))
        End Try

        Return classificationExcludedDictionary
    End Function


    ''' <summary>
    ''' Same result shape as the list overload, but selects by notation prefix.
    ''' </summary>
    Public Function GetExcluedFlags(notation As String) As Dictionary(Of Guid, Boolean)
        Dim sbSql = "SELECT ""ClassificationItemID"", ""Excluded"" FROM ClassificationItem WHERE ""Notation"" LIKE @notation"

        Dim classificationExcludedDictionary As New Dictionary(Of Guid, Boolean)

        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sbSql, m_objConnection)
                ' The trailing % makes this a prefix match: "21" matches "21", "21.3" and "210".
                ' Any % or _ inside notation also acts as a wildcard.
                cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@notation", notation & "%"))

                Dim reader As IDataReader = cmd.ExecuteReader()
                ' Read the first one.  We only expect one record in the result
                While (reader.Read())
                    ' now populate the object outbound ref
                    Dim classificationItemId = If(IsDBNull(reader("ClassificationItemID")), Nothing, reader("ClassificationItemID"))
                    Dim excluded = If(IsDBNull(reader("Excluded")), Nothing, reader("Excluded"))
                    classificationExcludedDictionary.Add(classificationItemId, excluded)
                End While
            End Using

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Database is locked{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Database is busy{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Exception thrown{0}{1}",
            Environment.NewLine, ex.StackTrace))
        End Try

        Return classificationExcludedDictionary
    End Function


    ''' <summary>
    ''' Maps each non-excluded item whose notation starts with notation to {CreatedUserID,
    ''' CreatedDate}. The user ID comes from the Entity whose PrimaryClassificationItemID points at
    ''' the item.
    ''' </summary>
    Public Function GetClassificationInfoByNotation(notation As String) As Dictionary(Of Guid, Object())
        ' The LEFT JOIN keeps items that have no Entity, giving a null CreatedUserID, which
        ' becomes Nothing. An item with several entities appears once per entity.
        Dim sbSql = "SELECT ""ClassificationItem"".""ClassificationItemID"", ""Entity"".""CreatedUserID"", ""ClassificationItem"".""CreatedDate"" FROM ""ClassificationItem"" LEFT JOIN ""Entity"" on ""ClassificationItemID"" = ""PrimaryClassificationItemID"" WHERE ""ClassificationItem"".""Excluded"" = ""0"" AND ""ClassificationItem"".""Notation"" LIKE @notation ORDER BY ""ClassificationItem"".""CreatedDate"" DESC"

        Dim classificationDictionary As New Dictionary(Of Guid, Object())

        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sbSql, m_objConnection)
                cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@notation", notation & "%"))

                Dim reader As IDataReader = cmd.ExecuteReader()
                ' Read the first one.  We only expect one record in the result
                While (reader.Read())
                    ' now populate the object outbound ref
                    Dim classificationItemId = If(IsDBNull(reader("ClassificationItemID")), Nothing, reader("ClassificationItemID"))
                    Dim createdUserID = If(IsDBNull(reader("CreatedUserID")), Nothing, reader("CreatedUserID"))
                    Dim createdDate = If(IsDBNull(reader("CreatedDate")), Nothing, reader("CreatedDate"))
                    ' Only the first row read for each item is stored, so the extra join rows
                    ' described above are dropped.
                    If (Not classificationDictionary.ContainsKey(classificationItemId)) Then
                        classificationDictionary.Add(classificationItemId, {createdUserID, createdDate})
                    End If
                End While
            End Using

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Database is locked{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Database is busy{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Exception thrown{0}{1}",
            Environment.NewLine, ex.StackTrace))
        End Try

        Return classificationDictionary
    End Function


    ''' <summary>
    ''' Maps each item whose notation starts with notation to {ParentID, Excluded}. Unlike
    ''' GetClassificationInfoByNotation, excluded items are included, so callers can rebuild the
    ''' parent links of the whole subtree.
    ''' </summary>
    Public Function GetClassificationItemToClassificationItemLinkInfo(notation As String) As Dictionary(Of Guid, Object())
        Dim sbSql = "SELECT ""ClassificationItemID"", ""ParentID"", ""Excluded"" FROM ""ClassificationItem"" WHERE ""Notation"" LIKE @notation"

        Dim classificationDictionary As New Dictionary(Of Guid, Object())

        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sbSql, m_objConnection)
                cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@notation", notation & "%"))

                Dim reader As IDataReader = cmd.ExecuteReader()
                ' Read the first one.  We only expect one record in the result
                While (reader.Read())
                    ' now populate the object outbound ref
                    Dim classificationItemId = If(IsDBNull(reader("ClassificationItemID")), Nothing, reader("ClassificationItemID"))
                    Dim parentID = If(IsDBNull(reader("ParentID")), Nothing, reader("ParentID"))
                    Dim excluded = If(IsDBNull(reader("Excluded")), Nothing, reader("Excluded"))

                    ' ClassificationItemID is taken from a single table here, so this guard keeps
                    ' only the first row for each ID.
                    If (Not classificationDictionary.ContainsKey(classificationItemId)) Then
                        classificationDictionary.Add(classificationItemId, {parentID, excluded})
                    End If
                End While
            End Using

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Database is locked{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Database is busy{0}{1}",
                                                                                          Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Information, String.Format("ClassificationItemRepository.GetExcluedFlags() - Exception thrown{0}{1}",
            Environment.NewLine, ex.StackTrace))
        End Try

        Return classificationDictionary
    End Function

End Class


''' <summary>
''' Repository for classifications that adds nothing to BaseRepository; all data access is
''' inherited.
''' </summary>
Public Class ClassificationRepository
    Inherits BaseRepository(Of Classification)


    Public Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

End Class
