' Loads LabelLinkInfo rows for a single label. It reuses the select-all SQL from the query
' factory, narrows it with a bound LabelId parameter, and maps each row through the inherited
' mapper factory. Every database or mapping error is logged and swallowed, so a caller always gets
' a list, possibly empty or partial.
Imports QUAVOVEXLogging
Imports DorvaBex.Factories

Public Class LabelLinkInfoRepository
    Inherits BaseRepository(Of LabelLinkInfo)

    Public Sub New(specification As Specification, connection As System.Data.IDbConnection)
        MyBase.New(specification, connection)
    End Sub

    ''' <summary>
    ''' The returned list is the same instance that is filled while reading, whether the read
    ''' finishes or stops on an error.
    ''' </summary>
    Public Function GetForLabel(labelId As System.Guid) As List(Of LabelLinkInfo)
        Dim links As List(Of LabelLinkInfo) = New List(Of LabelLinkInfo)()
        'NOTE: GetSqlFor_SelectAll returns the Select sql statement which selects ALL columns and records from the table
        Try
            Dim oSelectAll As QueryObject = m_objQueryFactory.GetSqlFor_SelectAll()
            ' The WHERE clause is appended to the factory's statement, which assumes that
            ' statement ends without its own WHERE or ORDER BY.
            oSelectAll.SqlStatement = $"{oSelectAll.SqlStatement} WHERE ""LabelId"" = @LabelId"
            Using command As System.Data.IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, oSelectAll.SqlStatement, m_objConnection)
                ' The label id is bound as a parameter rather than pasted into the SQL.
                ' ConnectionFactory picks the parameter type from the spec's URL.
                command.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@LabelId", labelId))
                Using reader As System.Data.IDataReader = command.ExecuteReader()
                    While reader.Read()
                        ' TryCast returns Nothing when the mapper builds another type, and that
                        ' Nothing is still added to the list.
                        Dim objLink As LabelLinkInfo = TryCast(m_bizObjMapperFactory.MapBusinessObject(reader), LabelLinkInfo)
                        links.Add(objLink)
                    End While
                End Using
                ' Returning inside the Using still disposes the command before the method exits.
                Return links
            End Using

        Catch objError As Data.SQLite.SQLiteException
            If objError.ResultCode = Data.SQLite.SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"LabelLinkInfoRepository.GetForLabel() - Database is locked{Environment.NewLine}{objError.StackTrace}")
            ElseIf objError.ResultCode = Data.SQLite.SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"LabelLinkInfoRepository.GetForLabel() - Database is busy{Environment.NewLine}{objError.StackTrace}")
            Else
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"LabelLinkInfoRepository.GetForLabel() - Database error {objError.ResultCode}{Environment.NewLine}{objError.StackTrace}")
            End If
        Catch exError As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"LabelLinkInfoRepository.GetForLabel() - Exception thrown{Environment.NewLine}{exError.StackTrace}")
        End Try

        ' Reached only after an exception. It holds any links read before the failure.
        Return links
    End Function
End Class
