' Typed repositories over BaseRepository, each built from a Specification and an open
' IDbConnection that go unchanged to the base constructor. Most add nothing to the base class. The
' rest add hand-written SELECTs: each builds its command and parameters through ConnectionFactory
' with the specification's URL and the stored connection, maps each row with
' m_bizObjMapperFactory, and then stamps ParentSpec and IsPersisted = True. The Manufacturer and
' ManufacturerLinkInfo Add overloads look for an existing row before inserting, and raise the
' specification's prime-cache event with the stored row when one exists. The read methods never
' rethrow: after a failure they return whatever was collected so far, Nothing, or an empty string.
Imports System.Data
Imports QUAVOVEXLogging.Logging
Imports DorvaBex.Factories
Imports System.Data.Common
Imports System.Data.SQLite

''' <summary>
''' Adds nothing to BaseRepository(Of Label); every operation comes from the base class, bound to
''' the given specification and connection.
''' </summary>
Public Class LabelRepository
    Inherits BaseRepository(Of Label)

    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub

End Class

''' <summary>
''' Like LabelRepository, a plain binding of BaseRepository to LocalSuggestedValue with no extra
''' queries.
''' </summary>
Public Class LocalSuggestedValueRepository
    Inherits BaseRepository(Of LocalSuggestedValue)

    Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

End Class

''' <summary>
''' No members beyond the constructor; Options rows are handled entirely by the base repository.
''' </summary>
Public Class OptionsRepository
    Inherits BaseRepository(Of Options)

    Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub


End Class

''' <summary>
''' Thin binding of the base repository to Report; the specification and connection pass through
''' unchanged.
''' </summary>
Public Class ReportRepository
    Inherits BaseRepository(Of Report)
    Public Sub New(ByVal specification As Specification, ByVal connection As System.Data.IDbConnection)
        MyBase.New(specification, connection)
    End Sub

End Class

Public Class ScheduleLinkInfoRepository
    Inherits BaseRepository(Of ScheduleLinkInfo)

    ''' <summary>
    ''' Initializes a new instance of the ScheduleLinkInfoRepository class.
    ''' </summary>
    ''' <param name="objSpec">The Specification that contains the repository.</param>
    ''' <param name="objConn">The db connection to use.</param>
    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub


    ''' <summary>
    ''' Returns every LinkEntityToSchedule row whose EntityID equals id. The result is an empty
    ''' array when nothing matches, and holds only the rows read so far if the read fails partway.
    ''' </summary>
    Public Overloads Function GetByEntityID(ByVal id As Guid) As ScheduleLinkInfo()
        Dim items As New List(Of ScheduleLinkInfo)
        Dim strSQL = "SELECT ""EntityID"", ""ScheduleID"", ""Excluded"" " & _
                      "FROM ""LinkEntityToSchedule"" " & _
                      "WHERE ""EntityID"" = @id"

        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)

                ' The parameter name must match the @id placeholder in strSQL. It is built with
                ' the same specification URL as the command.
                cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", (id)))

                Dim dr = cmd.ExecuteReader

                While dr.Read
                    ' Rows come straight from the database, so each mapped link is tied to this
                    ' specification and marked persisted before it is collected.
                    Dim sLInfo = Me.m_bizObjMapperFactory.MapScheduleLinkInfo(dr)
                    sLInfo.ParentSpec = Me.m_objSpec
                    sLInfo.IsPersisted = True
                    items.Add(sLInfo)
                End While

            End Using

        Catch ex As SQLiteException
            ' This clause must stay ahead of Catch ex As Exception, because the first matching
            ' Catch wins. SQLite result codes other than Locked and Busy are swallowed here with
            ' no log entry.
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("ScheduleLinkInfoRepository.GetByEntityID() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("ScheduleLinkInfoRepository.GetByEntityID() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Warning, String.Format("ScheduleLinkInfoRepository.GetByEntityID() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        ' The list is copied to an array after the Try block, so the caller gets the same shape
        ' whether or not an exception was logged.
        Return items.ToArray
    End Function

End Class

''' <summary>
''' Adds a check-before-insert Add and a GetAll that stamps ownership on every result.
''' </summary>
Public Class ManufacturerLinkInfoRepository
    Inherits BaseRepository(Of ManufacturerLinkInfo)

    Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

    ''' <summary>
    ''' Looks up item with MyBase.Get and inserts only when no stored row exists, inside the
    ''' caller's transaction. When a stored row is found, the cache is primed with that row rather
    ''' than with item. Only SQLiteException is caught, so other failures reach the caller.
    ''' </summary>
    Public Overloads Sub Add(item As ManufacturerLinkInfo, trans As IDbTransaction)
        Dim dbItem = MyBase.Get(item)
        If dbItem Is Nothing Then
            Try
                ' Any SQLiteException thrown by the base insert is handled below. With code 19 the
                ' item is treated as already stored; any other code is only logged.
                MyBase.Add(item, trans, Nothing)
            Catch ex As SQLite.SQLiteException
                If ex.ErrorCode = 19 Then 'unique constraint violated
                    ' The row is re-read through MyBase.Get, so the event carries the stored row
                    ' as the database holds it.
                    dbItem = MyBase.Get(item)
                    ' {dbItem}.ToList() wraps the single row in a one-element list, which is the
                    ' form PrimeCacheEventArgs takes.
                    m_objSpec.RaisePrimeCacheWithItems(Me, New PrimeCacheEventArgs({dbItem}.ToList()))
                Else
                    WriteLogEntry(ex)
                End If
            End Try
        Else
            m_objSpec.RaisePrimeCacheWithItems(Me, New PrimeCacheEventArgs({dbItem}.ToList()))
        End If
    End Sub

    ''' <summary>
    ''' The predicate is applied by the base GetAll. Each returned item is then updated in place, so
    ''' the caller gets the same list object.
    ''' </summary>
    Public Overloads Function GetAll(ByVal predicate As Func(Of ManufacturerLinkInfo, Boolean)) As List(Of ManufacturerLinkInfo)
        Dim items = MyBase.GetAll(predicate)

        For Each item In items
            ' ParentSpec and IsPersisted are set here for every item, so callers can rely on them
            ' whatever the base class left in them.
            item.ParentSpec = Me.m_objSpec
            item.IsPersisted = True
        Next

        Return items
    End Function
End Class

''' <summary>
''' Follows the same Add and GetAll pattern as ManufacturerLinkInfoRepository, for Manufacturer
''' rows.
''' </summary>
Public Class ManufacturerRepository
    Inherits BaseRepository(Of Manufacturer)

    Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

    ''' <summary>
    ''' Flow: MyBase.Get(item) returns Nothing, so the insert runs. If it fails with SQLite code 19,
    ''' the stored row is re-read and sent in a prime-cache event. If Get finds a row at the start,
    ''' no insert is tried and that row is sent instead.
    ''' </summary>
    Public Overloads Sub Add(item As Manufacturer, trans As IDbTransaction)
        Dim dbItem = MyBase.Get(item)
        If dbItem Is Nothing Then
            Try
                MyBase.Add(item, trans, Nothing)
            Catch ex As SQLite.SQLiteException
                ' Only this code leads to the re-read; every other SQLite error is logged and the
                ' method returns normally.
                If ex.ErrorCode = 19 Then 'unique constraint violated
                    dbItem = MyBase.Get(item)
                    m_objSpec.RaisePrimeCacheWithItems(Me, New PrimeCacheEventArgs({dbItem}.ToList()))
                Else
                    WriteLogEntry(ex)
                End If
            End Try
        Else
            m_objSpec.RaisePrimeCacheWithItems(Me, New PrimeCacheEventArgs({dbItem}.ToList()))
        End If
    End Sub

    ''' <summary>
    ''' Filters through the base GetAll, then marks every result as owned by this specification and
    ''' persisted.
    ''' </summary>
    Public Overloads Function GetAll(ByVal predicate As Func(Of Manufacturer, Boolean)) As List(Of Manufacturer)
        Dim items = MyBase.GetAll(predicate)

        For Each item In items
            item.ParentSpec = Me.m_objSpec
            item.IsPersisted = True
        Next

        Return items
    End Function

End Class

Public Class UserGuidanceRepository
    Inherits BaseRepository(Of UserGuidance)

    ''' <summary>
    ''' Initializes a new instance of the UserGuidanceRepository class.
    ''' </summary>
    ''' <param name="objSpec">The Specification that contains the repository.</param>
    ''' <param name="objConnection">The db connection to use.</param>
    Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

    ''' <summary>
    ''' Returns all UserGuidance items from the repository.
    ''' </summary>
    Public Function GetAllUserGuidance() As List(Of UserGuidance)
        ' Every UserGuidance row is returned, unfiltered. The list keeps any rows mapped before a
        ' failure and is empty if the query never runs.
        Dim items As New List(Of UserGuidance)

        Try
            ' Several column names are split across the concatenated pieces and must be rejoined
            ' exactly. For example, the first piece ends with a double quote and the next starts
            ' with Type followed by a quote, which gives "Type". The same happens for UpdatedBy.
            Dim strSQL As String = "SELECT ""UserGuidanceID"", ""EntityID"", ""KeywordID"", ""ClassificationItemID"", """ & _
                       "Type"", ""ExternalURL"", ""BodyXml"", ""Priority"", ""AddedBy"", ""DateAdded"", ""Title"", ""Private"", ""Updated" & _
                       "By"", ""DateUpdated"", ""Important"", ""AddedByDID"", ""UpdatedByDID"", ""Notation"" FROM ""UserGuidance"" "

            ' The SQL string is built inside the Try block, so every step from command creation
            ' onward is covered by the logging handlers below.
            Using objCommand As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                Dim dr = objCommand.ExecuteReader
                While dr.Read
                    ' Each mapped item is given this specification and marked persisted, because
                    ' it was read from the database.
                    Dim uG = Me.m_bizObjMapperFactory.MapUserGuidance(dr)
                    uG.ParentSpec = Me.m_objSpec
                    uG.IsPersisted = True
                    items.Add(uG)
                End While
            End Using
        Catch ex As SQLiteException
            ' Locked and Busy are logged as warnings; any other SQLite code ends the method with
            ' no log entry.
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("UserGuidanceRepository.GetAllUserGuidance() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("UserGuidanceRepository.GetAllUserGuidance() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Warning, String.Format("UserGuidanceRepository.GetAllUserGuidance() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try
        Return items
    End Function

End Class

Public Class ScheduleRepository
    Inherits BaseRepository(Of Schedule)

    Sub New(ByVal objSpec As Specification, objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

    ''' <summary>
    ''' Fetches one Schedule by ScheduleID. It returns Nothing when no row matches or when an
    ''' exception is caught.
    ''' </summary>
    Public Overloads Function [Get](ByVal id As Guid) As Schedule
        Dim item As Schedule = Nothing

        ' The CAWS name is split across the concatenation and joins back into a single quoted
        ' identifier; keep the pieces together when editing.
        Dim strSQL = "SELECT ""ScheduleID"", ""Title"", ""IsVertical"", ""ScheduleType"", ""ReferenceID"", ""CreatedUserID"", ""CreatedDate"", ""ModifiedByUserID"", ""ModifiedByDate"", ""Excluded"", ""CAWS" & _
                     "Noation"" FROM ""Schedule"" " & _
                     "WHERE ""ScheduleID"" = @id"
        Try

            Using objCommand As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                objCommand.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", (id)))
                Dim reader As IDataReader = objCommand.ExecuteReader
                ' The loop overwrites item on every row, so if several rows shared the id the last
                ' one read would be returned. With zero rows item stays Nothing.
                While reader.Read
                    Dim schedule = Me.m_bizObjMapperFactory.MapSchedule(reader)
                    schedule.ParentSpec = Me.m_objSpec
                    schedule.IsPersisted = True
                    item = schedule
                End While
            End Using

        Catch ex As SQLiteException
            ' Errors are logged and not rethrown, so a caller cannot tell a failed query from a
            ' missing schedule.
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("ScheduleRepository.Get() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("ScheduleRepository.Get() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Warning, String.Format("ScheduleRepository.Get() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        Return item
    End Function

End Class

''' <summary>
''' Plain base-repository binding for SourceDocumentCILinkInfo; the region holds only the
''' constructor.
''' </summary>
Public Class SourceDocumentClassificationItemLinkInfoRepository
    Inherits BaseRepository(Of SourceDocumentCILinkInfo)

#Region " Methods "

    Public Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

#End Region

End Class

''' <summary>
''' Nothing beyond the constructor; the base class handles every SourceDocumentEntityLinkInfo
''' operation.
''' </summary>
Public Class SourceDocumentEntityLinkInfoRepository
    Inherits BaseRepository(Of SourceDocumentEntityLinkInfo)

    Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

End Class

Public Class SourceDocumentRepository
    Inherits BaseRepository(Of SourceDocument)

    Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

    ''' <summary>
    ''' Errors are logged and not rethrown, so a failed insert looks to the caller the
    ''' same as a skipped one. This method does not change the item's IsPersisted flag.
    ''' </summary>
    Public Overloads Sub Add(item As SourceDocument, trans As IDbTransaction)
        Try
            ' The insert statement is built before the duplicate check, so a failure while
            ' building it is logged even when the insert would have been skipped.
            Dim qo = m_objQueryFactory.GetSqlFor_Insert(item)
            ' Duplicates are found in memory: the insert is skipped if any source document of this
            ' specification with the same EntityKey is already persisted. Documents with that key
            ' that are not persisted do not block it. VB's And evaluates both sides.
            If Not SourceDocument.GetSourceDocuments(m_objSpec).Where(Function(sd) sd.EntityKey = item.EntityKey And sd.IsPersisted).Any Then
                ' The command runs in the caller's transaction, so a later rollback by the caller
                ' also undoes this insert.
                Using objCommand As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, qo.SqlStatement, m_objConnection, trans)
                    ' Each named value produced by the query factory becomes a command parameter;
                    ' the keys must match the placeholders in qo.SqlStatement.
                    For Each pair As KeyValuePair(Of String, Object) In qo.FieldParameters
                        objCommand.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, pair.Key, pair.Value))
                    Next
                    objCommand.ExecuteNonQuery()
                End Using
            End If

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("SourceDocumentRepository.Add() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("SourceDocumentRepository.Add() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            Else
                WriteLogEntry(ex)
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Warning, String.Format("SourceDocumentRepository.Add() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try
    End Sub

End Class

''' <summary>
''' Adds lookups of single columns from the Document table by numeric ID.
''' </summary>
Public Class SpecificationRepository
    Inherits BaseRepository(Of Specification)

    ''' <summary>
    ''' Initializes a NEW instance of the SpecificationRepository class.
    ''' </summary>
    ''' <param name="objSpec">The Specification that contains the repository.</param>
    ''' <param name="objConnection">The db connection to use.</param>
    Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub

    ''' <summary>
    ''' Reads DatabaseVersion from the Document row with the given ID. It returns an empty string
    ''' when no row matches, the column is DB null, or an exception is caught.
    ''' </summary>
    Public Function GetDocumentVersionByID(ByVal id As Int32) As String
        Dim strVersion As String = String.Empty

        Try
            Dim strSQL = "SELECT ""DatabaseVersion"" FROM ""Document"" WHERE ""ID"" = @id"
            Using objCommand As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                objCommand.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", (id)))
                Using reader As IDataReader = objCommand.ExecuteReader
                ' Only the first row is read, so if more than one row shared the ID the first one
                ' would win.
                If reader.Read Then
                    ' IsDBNull is tested first because the raw column value can be DBNull.
                    ' Otherwise the object returned by reader!DatabaseVersion is converted to
                    ' String on assignment.
                    strVersion = If(IsDBNull(reader!DatabaseVersion), String.Empty, reader!DatabaseVersion)
                End If
                End Using
            End Using
        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("SpecificationRepository.GetDocumentVersionByID() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("SpecificationRepository.GetDocumentVersionByID() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Warning, String.Format("SpecificationRepository.GetDocumentVersionByID() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        Return strVersion
    End Function

    ''' <summary>
    ''' Same pattern as GetDocumentVersionByID, applied to the ContractInfo column.
    ''' </summary>
    Public Function GetContractInfoByID(ByVal id As Int32) As String
        Dim strContractInfo As String = String.Empty

        Try
            Dim strSQL = "SELECT ""ContractInfo"" FROM ""Document"" WHERE ""ID"" = @id"
            Using objCommand As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)
                objCommand.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", (id)))
                Using reader As IDataReader = objCommand.ExecuteReader
                If reader.Read Then
                    ' DB null becomes an empty string, so an empty result cannot tell a missing
                    ' row from a null column or a caught error.
                    strContractInfo = If(IsDBNull(reader!ContractInfo), String.Empty, reader!ContractInfo)
                End If
                End Using
            End Using
        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("SpecificationRepository.GetContractInfoByID() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("SpecificationRepository.GetContractInfoByID() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Warning, String.Format("SpecificationRepository.GetContractInfoByID() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        Return strContractInfo
    End Function

End Class

''' <summary>
''' Adds two queries over ExternalDocument: one filtered by referenceID and one unfiltered. Both map
''' rows the same way.
''' </summary>
Public Class ExternalDocumentRepository
    Inherits BaseRepository(Of ExternalDocument)

    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub

    ''' <summary>
    ''' Here id is a String, matched against referenceID. It returns every matching document as an
    ''' array, which is empty when nothing matches or the query fails before reading.
    ''' </summary>
    Public Overloads Function GetByReferenceID(ByVal id As String) As ExternalDocument()

        Dim items As New List(Of ExternalDocument)

        ' Two names are split across the pieces: tpe2 and the ExternalDocument table name. Each
        ' must join back into one quoted identifier.
        Dim strSQL = "SELECT ""externalDocumentId"", ""referenceID"", ""linkId"", ""visibleText"", ""sourceDB"", ""tpe"", ""t" & _
                    "pe2"", ""groupKey"", ""subGroupKey"", ""workSectionKey"", ""clauseKey"", ""location"" FROM ""ExternalDocume" & _
                    "nt"" WHERE ""referenceID"" = @id"
        Try
            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)

                cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", (id)))

                Dim dr = cmd.ExecuteReader()

                While dr.Read
                    ' Mapped links are bound to this specification and marked persisted, just as
                    ' in GetAllExternalDocuments.
                    Dim edLink = Me.m_bizObjMapperFactory.MapExternalDocument(dr)
                    edLink.ParentSpec = Me.m_objSpec
                    edLink.IsPersisted = True
                    items.Add(edLink)
                End While

            End Using

        Catch ex As SQLiteException
            ' Only Locked and Busy are logged here; any other SQLite failure returns the rows
            ' collected so far without a log entry.
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("ExternalDocumentRepository.GetByReferenceID() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("ExternalDocumentRepository.GetByReferenceID() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Warning, String.Format("ExternalDocumentRepository.GetByReferenceID() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        Return items.ToArray
    End Function

    ''' <summary>
    ''' Same columns and mapping as GetByReferenceID, with no WHERE clause, returned as a List
    ''' instead of an array.
    ''' </summary>
    Public Function GetAllExternalDocuments() As List(Of ExternalDocument)

        Dim items As New List(Of ExternalDocument)

        Try
            Dim strSQL = "SELECT ""externalDocumentId"", ""referenceID"", ""linkId"", ""visibleText"", ""sourceDB"", ""tpe"", ""t" & _
                    "pe2"", ""groupKey"", ""subGroupKey"", ""workSectionKey"", ""clauseKey"", ""location"" FROM ""ExternalDocument"""

            Using cmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSQL, m_objConnection)

                Dim dr = cmd.ExecuteReader()

                While dr.Read
                    Dim edLink = Me.m_bizObjMapperFactory.MapExternalDocument(dr)
                    edLink.ParentSpec = Me.m_objSpec
                    edLink.IsPersisted = True
                    items.Add(edLink)
                End While

            End Using

        Catch ex As SQLiteException
            ' As elsewhere, errors are logged and not rethrown, so callers get the rows read
            ' before the failure.
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("ExternalDocumentRepository.GetAllExternalDocuments() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                WriteLogEntry(enumItemSeverity.Warning, String.Format("ExternalDocumentRepository.GetAllExternalDocuments() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Warning, String.Format("ExternalDocumentRepository.GetAllExternalDocuments() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        Return items
    End Function

End Class

''' <summary>
''' Thin binding of the base repository to EntityReportLinkInfo; no queries of its own.
''' </summary>
Public Class EntityReportLinkInfoRepository
    Inherits BaseRepository(Of EntityReportLinkInfo)

    Public Sub New(ByVal specification As Specification, ByVal connection As System.Data.IDbConnection)
        MyBase.New(specification, connection)
    End Sub

End Class
