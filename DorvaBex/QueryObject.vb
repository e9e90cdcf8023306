''' <summary>
''' This object simplifies the process of creating sql statement that require use of a where clause.
''' <list type="number">
''' <item>Avoids create methods to specifically look for something based on where parameters</item>
''' <item>Increases security by using parameters instead of inline code</item>
''' <item>Hides sql logic from Formats</item>
''' </list>
''' </summary>
Public Class QueryObject

    ''' <summary>
    ''' Left public as there should be a special exception case where this needs to be used
    ''' Use the creation methods CreateQueryObject_WithoutWhereClause, CreateQueryObject_WithWhereClause, or CreateQueryObject_WithInsertClause
    ''' </summary>
    Public Property SqlStatement As String = String.Empty

    ''' <summary>
    ''' Left public as there should be a special exception case where this needs to be used
    ''' Use the creation methods CreateQueryObject_WithoutWhereClause, CreateQueryObject_WithWhereClause, or CreateQueryObject_WithInsertClause
    ''' </summary>
    Public Property FieldParameters As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Creates a query object from a  query that does not use a where clause
    ''' </summary>
    ''' <param name="sqlQuery">The SQL Query Statement</param>
    ''' <returns>The Query Object that can be used with the Specification Layer</returns>
    Public Shared Function CreateQueryObject_WithoutWhereClause(sqlQuery As String) As QueryObject
        Try
            Return New QueryObject With {
                .SqlStatement = sqlQuery
            }
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Creates a query object that can be safely used with the specification layer
    ''' </summary>
    ''' <param name="sqlQuery">The sql query statement</param>
    ''' <param name="fieldParams">The Dictionary of Parameters that defines the where clause of the query</param>
    ''' <returns>The Query Object that can be used with the Specification Layer</returns>
    ''' <remarks>
    ''' The Export_NCS specification manager must provide the where clause.
    ''' Example:
    ''' <code>
    ''' Dim sql As String = "SELECT * FROM ExportFields WHERE ({0})"
    ''' Dim whereFields As New Dictionary(Of String, Object)
    ''' whereFields.Add("@ExportName", "AutoCAD")
    ''' whereFields.Add("@ExportType", "SpecPageFormat")
    ''' Dim queryObject As QueryObject = QueryObject.CreateQueryObject_WithWhereClause(sql, whereFields)
    ''' Dim dt as DataTable = spec.ExecuteDataTable(queryObject)
    ''' </code>
    ''' </remarks>
    Public Shared Function CreateQueryObject_WithWhereClause(sqlQuery As String, fieldParams As Dictionary(Of String, Object)) As QueryObject

        Try
            Dim queryObject As New QueryObject

            Dim whereClause = String.Empty

            For Each fieldParameter In fieldParams
                ' Builds one quoted-column test per key. The leading @ is stripped for the column
                ' name and put back for the parameter. For example, keys "@ExportName" and
                ' "@ExportType" give "ExportName" = @ExportName AND "ExportType" = @ExportType.
                whereClause &= String.Format("""{0}"" = @{0} AND ", fieldParameter.Key.TrimStart("@"c))
            Next
            ' Drops the trailing " AND " (5 characters). An empty fieldParams leaves an empty
            ' string here, so Remove gets a negative index and throws ArgumentOutOfRangeException.
            whereClause = whereClause.Remove(whereClause.Count - 5, 5)


            ' sqlQuery must hold a {0} placeholder. Any literal braces in it must be written {{ }}
            ' because String.Format reads them.
            queryObject.SqlStatement = String.Format(sqlQuery, whereClause)
            ' The caller's dictionary itself is stored, not a copy, so later changes to either one
            ' show in both.
            queryObject.FieldParameters = fieldParams
            Return queryObject

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Creates a query object that can be safely used with the specification layer.
    ''' </summary>
    ''' <param name="sqlQuery">The sql query statement</param>
    ''' <param name="fieldParams">The Dictionary of Parameters that defines the insert clause of the query</param>
    ''' <returns>The Query Object that can be used with the Specification Layer</returns>
    ''' <remarks>
    ''' The Export_NCS specification manager must provide the where clause.
    ''' Example:
    ''' <code>
    ''' Dim sql As String = "INSERT INTO ExportFields ( {0} ) VALUES ( @ExportName, @ExportType )"
    ''' Dim fieldParams As New Dictionary(Of String, Object)
    ''' fieldParams.Add("@ExportName", "AutoCAD")
    ''' fieldParams.Add("@ExportType", "SpecPageFormat")
    ''' Dim queryObject As QueryObject = QueryObject.CreateQueryObject_WithInsertClause(sql, fieldParams)
    ''' Dim dt as DataTable = spec.ExecuteDataTable(queryObject)
    ''' </code>
    ''' </remarks>
    Public Shared Function CreateQueryObject_WithInsertClause(sqlQuery As String, fieldParams As Dictionary(Of String, Object)) As QueryObject

        Try
            Dim queryObject As New QueryObject

            Dim whereClause = String.Empty

            For Each fieldParameter In fieldParams
                ' Keys go in as written, @ included. For example, "@ExportName" and "@ExportType"
                ' give "@ExportName, @ExportType".
                whereClause &= fieldParameter.Key & ", "
            Next
            ' Trims commas and spaces from both ends. With no keys the column list is empty and,
            ' unlike the where builder, nothing throws.
            whereClause = whereClause.Trim(", ".ToCharArray)
            queryObject.FieldParameters = fieldParams
            queryObject.SqlStatement = String.Format(sqlQuery, whereClause)

            Return queryObject

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Prepares a <see cref="QUAVOVEXSpecObject"/> to be saved to the specification database.
    ''' </summary>
    ''' <param name="sqlQuery">The sql query statement.</param>
    ''' <param name="specObject">The <see cref="QUAVOVEXSpecObject"/> being edited.</param>
    Public Shared Function CreateQueryObject_WithUpdateClause(sqlQuery As String, specObject As QUAVOVEXSpecObject, whereParams As Dictionary(Of String, Object)) As QueryObject
        Try

            Dim fieldParams As New Dictionary(Of String, Object)()
            Dim updateClause As String = String.Empty
            For Each key In specObject.Changes.Keys
                Dim columnName As Object = Nothing
                Dim value As Object = Nothing
                ' For example, change keys Title and Notes give "Title" = @Title,"Notes" = @Notes
                ' before the last comma is trimmed. With no changes the SET list is empty.
                updateClause &= $"""{key}"" = @{key},"
                specObject.GetChange(CStr(key), columnName, value)
                fieldParams.Add($"@{key}", columnName)

            Next
            updateClause = updateClause.TrimEnd(","c)
            ' The caller's query carries {0} for the SET list and {1} for the where clause.
            ' Passing "{0}" as the second argument leaves a fresh {0} for
            ' CreateQueryObject_WithWhereClause. For example, "UPDATE T SET {0} WHERE ({1})"
            ' becomes "UPDATE T SET "Title" = @Title WHERE ({0})".
            sqlQuery = String.Format(sqlQuery, updateClause, "{0}")
            Dim queryObject = CreateQueryObject_WithWhereClause(sqlQuery, whereParams)
            For Each param In fieldParams
                ' On a name clash the where value is kept and the update value is dropped. The new
                ' entries go into the same dictionary the caller passed as whereParams.
                If Not queryObject.FieldParameters.ContainsKey(param.Key) Then
                    queryObject.FieldParameters.Add(param.Key, param.Value)
                End If
            Next
            Return queryObject
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
