' Reads and writes rows of type T in SQLite through a connection and a Specification supplied by
' the caller. Each operation first pins the query factory and the mapper factory to T. It then
' asks the query factory for a QueryObject holding SQL text and named parameter values, binds
' those values as command parameters, and runs the command. Reads turn each returned row into a
' QUAVOVEXSpecObject whose ParentSpec is this repository's Specification. Writes either build a
' new command bound to the caller's transaction or reuse a command the caller passes in, so
' several writes can run through one command.
Imports System.Data.SQLite
Imports System.Text
Imports QUAVOVEXLogging
Imports DorvaBex.Factories

''' <summary>
''' Generic repository for one item type T. Get and GetAll log failures instead of raising them, so
''' their callers cannot tell a failed query from a missing row or an empty table. Add, Update and
''' Delete log a failed write and pass an SQLite error on, so the caller's transaction is not
''' committed.
''' </summary>
Public Class BaseRepository(Of T As Class)
    Implements IRepository(Of T), IDisposable

#Region "Member Variables"

    ''' <summary>
    ''' Turns one data-reader row into a business object. It is chosen for T in the constructor and
    ''' set to T again by SetFactoriesType.
    ''' </summary>
    Protected m_bizObjMapperFactory As IBusinessObjectMapperFactory
    ' The specification to which the connection applies
    Protected m_objSpec As Specification

    ' Database connection in use by the Spec Object
    Protected m_objConnection As IDbConnection

    ' Query Factory
    Protected m_objQueryFactory As IQueryFactory

    ' To detect redundant calls to dispose
    Private disposedValue As Boolean

#End Region

#Region "Ctors / Dtors"

    ''' <summary>
    ''' The connection is used as given for every command. Nothing in this class opens, closes or
    ''' disposes it, so its owner manages its lifetime.
    ''' </summary>
    Public Sub New(ByVal objSpec As Specification, objConnection As IDbConnection)
        m_objSpec = objSpec
        m_objConnection = objConnection
        ' Set the query and business object mapper factories to the appropriate data type
        m_objQueryFactory = QueryFactory.GetInstance(GetType(T))
        ' Both factories are picked once per repository from T, so all SQL and row mapping is
        ' specific to this item type.
        m_bizObjMapperFactory = BusinessObjectMapperFactory.GetInstance(GetType(T))
    End Sub

#End Region

#Region "Public Methods"

    Public Function [Get](item As T) As T Implements IRepository(Of T).Get
        ' Nothing when T does not derive from QUAVOVEXSpecObject.
        Dim objItemToGet = TryCast(item, QUAVOVEXSpecObject)
        Dim objItemGot As T = Nothing

        Try

            SetFactoriesType()

            ' The query factory takes the key values from the item, and they arrive here as
            ' FieldParameters to bind.
            Dim objQueryObj As QueryObject = m_objQueryFactory.GetSqlFor_SelectById(objItemToGet)

            Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, objQueryObj.SqlStatement, m_objConnection)

                ' Add Parameters
                For Each kvp As KeyValuePair(Of String, Object) In objQueryObj.FieldParameters
                    objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, kvp.Key, kvp.Value))
                Next

                Using dr = objCmd.ExecuteReader()
                ' Only the first row is mapped and any further rows are ignored. With no row,
                ' objItemGot stays Nothing, the same value returned after a failure.
                If dr.Read Then

                    Dim objTmp As QUAVOVEXSpecObject = m_bizObjMapperFactory.MapBusinessObject(dr)
                    ' ParentSpec is set before the cast, so the returned object links back to this
                    ' repository's Specification.
                    objTmp.ParentSpec = m_objSpec
                    ' If the mapped object is not a T, TryCast yields Nothing instead of throwing.
                    objItemGot = TryCast(objTmp, T)
                End If
                End Using
            End Using

        Catch ex As SQLiteException
            ' Every SQLite error gets a log entry, and Nothing is returned.
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Get() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Get() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            Else
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Get() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        Return objItemGot
    End Function

    ''' <summary>
    ''' The select always reads every row of the table, and predicate filters only in memory
    ''' afterwards, so passing a predicate does not reduce what is read from the database.
    ''' </summary>
    Public Function GetAll(Optional ByVal predicate As Func(Of T, Boolean) = Nothing) As List(Of T) Implements IRepository(Of T).GetAll
        Dim lstItemsGot As New List(Of T)

        Try

            SetFactoriesType()

            Dim objQueryObj As QueryObject = m_objQueryFactory.GetSqlFor_SelectAll()

            Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, objQueryObj.SqlStatement, m_objConnection)

                Using adrSpecObjNodes As IDataReader = objCmd.ExecuteReader

                While adrSpecObjNodes.Read
                    Dim objTmp As QUAVOVEXSpecObject = m_bizObjMapperFactory.MapBusinessObject(adrSpecObjNodes)
                    objTmp.ParentSpec = m_objSpec
                    Dim objItem As T = TryCast(objTmp, T)
                    ' A row that maps to something other than T is added as a Nothing entry, so
                    ' the list holds one entry per row read.
                    lstItemsGot.Add(objItem)
                End While
                End Using

                If lstItemsGot.Count > 0 Then
                    ' Without a predicate the same list instance is returned, and with one a new
                    ' filtered list is returned. The Return inside Using still disposes the
                    ' command.
                    Return If(predicate Is Nothing, lstItemsGot, lstItemsGot.Where(predicate).ToList())
                Else
                    Return lstItemsGot
                End If

            End Using

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.GetAll() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))
            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.GetAll() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            Else
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.GetAll() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
        End Try

        ' Reached only after an exception. The list then holds any rows read before the failure,
        ' so the result can be partial.
        Return lstItemsGot
    End Function

    ''' <summary>
    ''' When existingCmd is given, trans is not used. The insert runs under whatever connection and
    ''' transaction that command already has.
    ''' </summary>
    Public Sub Add(item As T, trans As IDbTransaction, Optional ByVal existingCmd As IDbCommand = Nothing) Implements IRepository(Of T).Add

        Try

            Dim objInsertItem As QUAVOVEXSpecObject

            objInsertItem = TryCast(item, QUAVOVEXSpecObject)

            SetFactoriesType()

            Dim objQueryObj As QueryObject = m_objQueryFactory.GetSqlFor_Insert(objInsertItem)

            If existingCmd IsNot Nothing Then
                ExecuteWithExistingCmd(existingCmd, objQueryObj)
            Else
                ExecuteWithNewCmd(trans, objQueryObj)
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Add() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
            ' Exceptions that are not SQLite errors stop here, so Add returns normally after
            ' logging them.
            If TypeOf ex Is SQLiteException Then Throw
        End Try

    End Sub

    Public Sub Update(item As T, trans As IDbTransaction, Optional ByVal cmd As IDbCommand = Nothing) Implements IRepository(Of T).Update

        Try
            Dim objUpdateItem As QUAVOVEXSpecObject

            objUpdateItem = TryCast(item, QUAVOVEXSpecObject)

            SetFactoriesType()

            ' An item with no recorded changes issues no SQL at all. If item is not a
            ' QUAVOVEXSpecObject, objUpdateItem is Nothing, and the NullReferenceException raised
            ' here is logged and not rethrown.
            If objUpdateItem.Changes.Count > 0 Then

                Dim objQueryObj As QueryObject = m_objQueryFactory.GetSqlFor_Update(objUpdateItem)

                If cmd IsNot Nothing Then
                    ExecuteWithExistingCmd(cmd, objQueryObj)
                Else
                    ExecuteWithNewCmd(trans, objQueryObj)
                End If
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Update() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
            If TypeOf ex Is SQLiteException Then Throw
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as Add, using the delete statement. Unlike Update, it runs whether or
    ''' not the item has recorded changes.
    ''' </summary>
    Public Sub Delete(item As T, trans As IDbTransaction, Optional ByVal cmd As IDbCommand = Nothing) Implements IRepository(Of T).Delete
        Try

            Dim objDeleteItem As QUAVOVEXSpecObject

            objDeleteItem = TryCast(item, QUAVOVEXSpecObject)

            SetFactoriesType()

            Dim objQueryObj As QueryObject = m_objQueryFactory.GetSqlFor_Delete(objDeleteItem)

            If cmd IsNot Nothing Then
                ExecuteWithExistingCmd(cmd, objQueryObj)
            Else
                ExecuteWithNewCmd(trans, objQueryObj)
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Delete() - Exception thrown{0}{1}", Environment.NewLine, ex.StackTrace))
            If TypeOf ex Is SQLiteException Then Throw
        End Try
    End Sub
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Every exception propagates to the calling Add, Update or Delete, which logs it.
    ''' </summary>
    Private Sub ExecuteWithExistingCmd(existingCmd As IDbCommand, queryObject As QueryObject)

        Try

            ' Replacing CommandText lets one command carry successive statements. Existing
            ' parameters are updated by name, so a parameter bound for an earlier statement but
            ' absent from this one stays attached.
            existingCmd.CommandText = queryObject.SqlStatement

            For Each kvp As KeyValuePair(Of String, Object) In queryObject.FieldParameters
                If existingCmd.Parameters.Contains(kvp.Key) Then
                    existingCmd.Parameters(kvp.Key).Value = kvp.Value
                Else
                    existingCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, kvp.Key, kvp.Value))
                End If
            Next

            ' This method never touches the command's Transaction, so the statement runs under
            ' whatever the caller set on the command.
            existingCmd.ExecuteNonQuery()

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Delete() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))

            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Delete() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
            ' Locked and Busy errors are logged here and again by the calling method, so each
            ' appears twice in the log.
            Throw

        End Try

    End Sub

    Private Sub ExecuteWithNewCmd(trans As IDbTransaction, queryObject As QueryObject)
        Try

            ' The new command is bound to trans and disposed after one execution, so nothing
            ' carries over between calls.
            Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, queryObject.SqlStatement, m_objConnection, trans)

                ' Add Parameters
                For Each kvp As KeyValuePair(Of String, Object) In queryObject.FieldParameters
                    objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, kvp.Key, kvp.Value))
                Next

                objCmd.ExecuteNonQuery()

            End Using

        Catch ex As SQLiteException
            If ex.ResultCode = SQLiteErrorCode.Locked Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Delete() - Database is locked{0}{1}", Environment.NewLine, ex.StackTrace))

            ElseIf ex.ResultCode = SQLiteErrorCode.Busy Then
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, String.Format("BaseRepository.Delete() - Database is busy{0}{1}", Environment.NewLine, ex.StackTrace))
            End If
            ' A bare Throw keeps the original stack trace for the calling method's log entry.
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Called at the start of every public operation, so each query and mapping targets T even if a
    ''' factory's FactoryType was changed after construction.
    ''' </summary>
    Private Sub SetFactoriesType()
        m_objQueryFactory.FactoryType = GetType(T)
        m_bizObjMapperFactory.FactoryType = GetType(T)
    End Sub

#End Region

#Region "Protected Methods"

    Protected Function ConvertGuidToSqlLiteBlob(guid As Guid) As String

        Try
            ' BitConverter.ToString writes the bytes as uppercase hex pairs joined by dashes, in
            ' ToByteArray order. That order differs from the usual text form of a Guid.
            Dim strBitString As String = BitConverter.ToString(guid.ToByteArray)
            ConvertGuidToSqlLiteBlob = "X'" & strBitString & "'"

            ' Example: the bytes 01 and AB give 01-AB, then X'01-AB', and removing the dashes
            ' leaves the SQLite blob literal X'01AB'.
            ConvertGuidToSqlLiteBlob = ConvertGuidToSqlLiteBlob.Replace("-", "")

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("Error concerting GUID to bits in BaseRepository.ConvertGuidToSqlLiteBlob() | {0}", ex.Message))
            ' On any failure the caller receives Nothing instead of an exception.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Converts a String() to the parameter names of a SQL IN clause, @p0 for the first value,
    ''' @p1 for the next and so on; the caller binds each value under its name.
    ''' </summary>
    Protected Function ConvertCollectionToSQLString(collection As String()) As String

        Dim stringBuilder = New StringBuilder()
        Dim [stop] = String.Empty

        ' A Nothing array raises a NullReferenceException here, and this method does not catch it.
        For i As Integer = 0 To collection.Length - 1
            stringBuilder.Append("@p" & i)
            stringBuilder.Append(",")
        Next

        ' For {"a","b"} the builder holds @p0,@p1, with a trailing comma that is removed here,
        ' giving @p0,@p1. An empty array gives an empty string.
        Return stringBuilder.ToString().Trim().TrimEnd(","c)
    End Function

#End Region

#Region "IDisposable Support"


    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only the references are dropped. The connection is not closed or disposed, and
                ' later calls find these fields set to Nothing.
                m_objConnection = Nothing
                m_objQueryFactory = Nothing
                m_bizObjMapperFactory = Nothing
                m_objSpec = Nothing
            End If
        End If
        ' This is set even when disposing is False, so a later Dispose(True) no longer clears the
        ' references.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
