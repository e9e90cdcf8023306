' Reads rows of the SQLite "Entity" table, alone or joined to classification, keyword-link and
' parent-system link tables, and returns them as DorvaBex.Entity objects, bare IDs, or small
' lookup dictionaries. Each query builds its command through Factories.ConnectionFactory from the
' spec URL and runs it on the one connection the repository was built with. Every mapped entity is
' stamped with the repository's spec and flagged as persisted before it is returned. Each query
' method catches every exception, logs it with Locked and Busy called out, and returns whatever it
' had built so far: Nothing, an empty collection, or a partial one. GetAllDescendentEntities is
' the only method that chains the others, walking child links level by level and then loading the
' IDs it found in a single batch.
Imports System.Data.SQLite
Imports System.Text
Imports QUAVOVEXLogging

''' <summary>
''' Repository for DorvaBex.Entity rows; the spec, connection, mapper factory and query factory it
''' reads through m_objSpec, m_objConnection, m_bizObjMapperFactory and m_objQueryFactory are set up
''' by the base class from the two constructor arguments.
''' </summary>
Public Class EntityRepository
    Inherits BaseRepository(Of DorvaBex.Entity)

    ''' <summary>
    ''' Hands the spec and open connection to BaseRepository; nothing else is set here, so the
    ''' connection must already be usable when a query method is called.
    ''' </summary>
    Public Sub New(objSpec As Specification, objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)

    End Sub

    ''' <summary>
    ''' Loads one entity by primary key, reading at most the first row. It returns Nothing when no
    ''' row matches, when the row has no primary classification item, or when any exception is
    ''' logged.
    ''' </summary>
    Public Function [Get](id As System.Guid) As DorvaBex.Entity
        Dim result As DorvaBex.Entity = Nothing
        ' The same column list, in the same order, is used by the other hand-written entity
        ' queries in this class, so a column added to the table must be added to each of them for
        ' the mapper to see it.
        Dim sqlStatement As String = "SELECT ""EntityID"", ""PrimaryClassificationItemID"", ""Suffix"", ""IsClassificationVisible"", ""QUAVOVEXPlusID"", ""Title"", ""Type"", ""BodyXml"", ""IdentifierTextValue"", ""IfcEntityID"", ""IfcGUID"", ""IfcIdentifierName"", ""IfcIdentifierValue"", ""GuidanceID"", ""CostGuidanceID"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""CreatedUserID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""BodyLastModifiedDate"", ""CreatedDate"", ""QUAVOVEXPublicationLabel"", ""PreviousClauseID"", ""LinkedClauseID"", ""AnnotationText"", ""SortOrder"", ""CheckedOutUserId"", ""CheckedOutTime"", ""CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""PrimarySourceDocumentID"", ""SourceEntityID"", ""IsHeading"", ""IsUserClause"", ""OfficeMasterID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""CreatedDateQUAVOVEX"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""Entity"" WHERE ""EntityID"" = @id"

        Try 'Add parameter to the command object and then execute it against the database connection
            ' The command is disposed by the Using block; the shared connection in m_objConnection
            ' is not, because later calls on this repository reuse it.
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                ' The Guid is bound as a parameter here, unlike the batch methods below, which
                ' inline each ID as a blob literal.
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", id))

                Using dataReader As IDataReader = idbCommand.ExecuteReader
                If dataReader.Read Then

                    If IsDBNull(dataReader("PrimaryClassificationItemID")) Then
                        'Orphan entities are ignored for sync
                        'orphaned entities also occurs in lite version when using Open with Office function
                        'this is happing when user closes utility tool when it is in export process.
                        Return Nothing
                    End If

                    ' Get uses the dedicated MapEntity call, while the list methods use
                    ' MapBusinessObject followed by TryCast. Setting ParentSpec ties the object to
                    ' the spec it was read from, and IsPersisted marks it as already stored.
                    Dim obj As DorvaBex.Entity = m_bizObjMapperFactory.MapEntity(dataReader)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True

                    result = obj
                End If
                End Using
            End Using
        Catch sqlliteExp As SQLiteException
            ' The SQLiteException handler must stay before the general one, or the general
            ' handler would take every error. Any result code gets a log entry; the method still
            ' returns normally.
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.Get() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.Get() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.Get() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        ' Still Nothing if no row was read or an exception was logged, so callers must check for
        ' Nothing rather than expect an exception.
        Return result
    End Function

    ''' <summary>
    ''' Loads many entities in one query by building an IN list of blob literals from the IDs. Rows
    ''' come back in whatever order SQLite returns them, not in input order. IDs with no matching
    ''' row are simply absent, and a duplicated input ID still yields only one entity, because IN
    ''' matches each row once.
    ''' </summary>
    Public Function GetByEntityIds(entityIds As List(Of Guid)) As IEnumerable(Of DorvaBex.Entity)
        Dim str As New StringBuilder
        'Convert each Guid to X'' to avoid index scan in SQL server
        For Each entityId As Guid In entityIds
            ' Guid.ToByteArray puts the first three groups in little-endian order. For example,
            ' 00112233-4455-6677-8899-aabbccddeeff becomes
            ' 33-22-11-00-55-44-77-66-88-99-AA-BB-CC-DD-EE-FF, and then
            ' 33221100554477668899AABBCCDDEEFF once the dashes are removed. A row matches only if
            ' EntityID is stored as those same 16 bytes.
            Dim hex As String = BitConverter.ToString(entityId.ToByteArray)
            hex = hex.Replace("-", "")
            ' X'...' is SQLite's blob literal syntax, so each ID compares as raw bytes against the
            ' stored EntityID.
            str.Append("X'")
            str.Append(hex)
            str.Append("',")
        Next

        Dim result As New List(Of DorvaBex.Entity)
        ' Every literal is followed by a comma, so two IDs give "X'..',X'..',". Trim(","c) removes
        ' the trailing one; hex digits never contain a comma, so nothing else is cut.
        Dim sqlStatement As String = String.Format("SELECT ""EntityID"", ""PrimaryClassificationItemID"", ""Suffix"", ""IsClassificationVisible"", ""QUAVOVEXPlusID"", ""Title"", ""Type"", ""BodyXml"", ""IdentifierTextValue"", ""IfcEntityID"", ""IfcGUID"", ""IfcIdentifierName"", ""IfcIdentifierValue"", ""GuidanceID"", ""CostGuidanceID"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""CreatedUserID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""BodyLastModifiedDate"", ""CreatedDate"", ""QUAVOVEXPublicationLabel"", ""PreviousClauseID"", ""LinkedClauseID"", ""AnnotationText"", ""SortOrder"", ""CheckedOutUserId"", ""CheckedOutTime"", ""CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""PrimarySourceDocumentID"", ""SourceEntityID"", ""IsHeading"", ""IsUserClause"", ""OfficeMasterID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""CreatedDateQUAVOVEX"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""Entity"" WHERE ""EntityID"" IN ({0})", str.ToString.Trim(","c)) 'SQLite

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                ' No parameters are added because the IDs are already inside the SQL text.
                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read

                    ' If an exception occurs partway through the rows, the catch blocks log it and
                    ' the list returned holds only the entities added before that row.
                    Dim obj As DorvaBex.Entity = TryCast(m_bizObjMapperFactory.MapBusinessObject(dataReader), DorvaBex.Entity)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True

                    result.Add(obj)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            ' Locked and Busy get their own log text so contention can be told apart from other
            ' SQLite failures; in every branch the method carries on and returns its list.
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotationAndSuffix() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotationAndSuffix() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotationAndSuffix() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

    'Used by datadiffer form to get list of entities by giving guidance and suffix
    Public Function GetByNotationAndSuffix(notation As String, suffix As String) As IEnumerable(Of DorvaBex.Entity)
        ' Selects entities whose GuidanceID starts with the given notation and whose Suffix equals
        ' the given suffix exactly.
        Dim result As New List(Of DorvaBex.Entity)

        Dim sqlStatement As String = "SELECT ""EntityID"", ""PrimaryClassificationItemID"", ""Suffix"", ""IsClassificationVisible"", ""QUAVOVEXPlusID"", ""Title"", ""Type"", ""BodyXml"", ""IdentifierTextValue"", ""IfcEntityID"", ""IfcGUID"", ""IfcIdentifierName"", ""IfcIdentifierValue"", ""GuidanceID"", ""CostGuidanceID"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""CreatedUserID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""BodyLastModifiedDate"", ""CreatedDate"", ""QUAVOVEXPublicationLabel"", ""PreviousClauseID"", ""LinkedClauseID"", ""AnnotationText"", ""SortOrder"", ""CheckedOutUserId"", ""CheckedOutTime"", ""CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""PrimarySourceDocumentID"", ""SourceEntityID"", ""IsHeading"", ""IsUserClause"", ""OfficeMasterID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""CreatedDateQUAVOVEX"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" FROM ""Entity"" WHERE ""GuidanceID"" LIKE @notation AND ""Suffix"" = @suffix" 'SQLite

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                ' Appending "%" makes this a prefix match, so any % or _ inside notation also acts
                ' as a LIKE wildcard. A Nothing notation concatenates as an empty string, giving
                ' "%", which matches every non-NULL GuidanceID.
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@notation", notation & "%"))
                ' A Nothing suffix is sent as an empty string, so only rows whose Suffix is ''
                ' match; rows with a NULL Suffix never satisfy = and are not returned.
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@suffix", If(suffix, String.Empty)))

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read

                    Dim obj As DorvaBex.Entity = TryCast(m_bizObjMapperFactory.MapBusinessObject(dataReader), DorvaBex.Entity)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True
                    result.Add(obj)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotationAndSuffix() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotationAndSuffix() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotationAndSuffix() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Get systems that parent the child Classification Item ID, specified by the ID of the child entity,
    ''' including user added links.
    ''' </summary>
    ''' <param name="childEntityID">ID of the child (work) entity.</param>
    ''' <returns>Enumeration collection of by reference parent Entity objects.</returns>
    ''' <remarks>Child links to a Classification can be made with many Entities, but each Entity links to
    ''' only one child Classification Item.</remarks>
    Public Function GetParentSystems(childEntityID As Guid) As IEnumerable(Of DorvaBex.Entity)
        ' Returns the system entities that a given entity is linked to through
        ' LinkEntityToParentSystem. The join turns each link's SystemID into a full Entity row,
        ' and one entity is returned per matching link row.
        Dim result As New List(Of DorvaBex.Entity)

        ' EntityID exists in both joined tables, so the first column is qualified with "Entity" to
        ' make it unambiguous and to read the system's ID rather than the child's. The other
        ' columns exist only in Entity.
        Dim sqlStatement As String = "SELECT ""Entity"".""EntityID"", ""PrimaryClassificationItemID"", ""Suffix"", ""IsClassificationVisible"", ""QUAVOVEXPlusID"", ""Title"", ""Type"", ""BodyXml"", ""IdentifierTextValue"", ""IfcEntityID"", ""IfcGUID"", ""IfcIdentifierName"", ""IfcIdentifierValue"", ""GuidanceID"", ""CostGuidanceID"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""CreatedUserID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""BodyLastModifiedDate"", ""CreatedDate"", ""QUAVOVEXPublicationLabel"", ""PreviousClauseID"", ""LinkedClauseID"", ""AnnotationText"", ""SortOrder"", ""CheckedOutUserId"", ""CheckedOutTime"", ""CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""PrimarySourceDocumentID"", ""SourceEntityID"", ""IsHeading"", ""IsUserClause"", ""OfficeMasterID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""CreatedDateQUAVOVEX"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
            "FROM Entity JOIN LinkEntityToParentSystem ON Entity.EntityID=LinkEntityToParentSystem.SystemID WHERE LinkEntityToParentSystem.EntityID = @id" 'SQLite

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                ' @id is compared with LinkEntityToParentSystem.EntityID, the child side of the
                ' link, not with Entity.EntityID.
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", childEntityID))

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read
                    Dim obj As DorvaBex.Entity = TryCast(m_bizObjMapperFactory.MapBusinessObject(dataReader), DorvaBex.Entity)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True
                    result.Add(obj)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetParentSystems() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetParentSystems() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetParentSystems() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Loads entities whose primary classification item has any of the given exact notations. The
    ''' IN list comes from ConvertCollectionToSQLString, and the values are then bound as numbered
    ''' parameters.
    ''' </summary>
    Public Function GetByNotations(notations As String()) As IEnumerable(Of DorvaBex.Entity)
        Dim result As New List(Of DorvaBex.Entity)

        Try
            'Add parameter to the command object and then execute it against the database connection
            Dim strNotations As String = ConvertCollectionToSQLString(notations)

            ' The INNER JOIN drops entities whose PrimaryClassificationItemID matches no
            ' ClassificationItem row, including rows where it is NULL.
            Dim sqlStatement As String = "SELECT Entity.EntityID, Entity.PrimaryClassificationItemID, Entity.Suffix, Entity.IsClassificationVisible, Entity.QUAVOVEXPlusID, Entity.Title, Entity.Type, " &
                                                    "Entity.BodyXml, Entity.IdentifierTextValue, Entity.IfcEntityID, Entity.IfcGUID, Entity.IfcIdentifierName, Entity.IfcIdentifierValue, " &
                                                    "Entity.GuidanceID, Entity.CostGuidanceID, Entity.LastModifiedQUAVOVEXAuthorID, Entity.LastModifiedQUAVOVEXEditorID, Entity.CreatedUserID, " &
                                                    "Entity.LastModifiedUserID, Entity.LastModifiedDate, Entity.BodyLastModifiedDate, Entity.CreatedDate, Entity.QUAVOVEXPublicationLabel, Entity.PreviousClauseID, " &
                                                    "Entity.LinkedClauseID, Entity.AnnotationText, Entity.SortOrder, Entity.CheckedOutUserId, Entity.CheckedOutTime, Entity.CheckedOutMachine, " &
                                                    "Entity.CheckedOutLockCount, Entity.Status01, Entity.Status02, Entity.Status03, Entity.Status04, Entity.Status05, Entity.Excluded, " &
                                                    "Entity.PrimarySourceDocumentID, Entity.SourceEntityID, Entity.IsHeading, Entity.IsUserClause, Entity.OfficeMasterID, " &
                                                    "Entity.IsTemporaryValidate, Entity.ValidatePollingID, Entity.CreatedDateQUAVOVEX, Entity.LastQUAVOVEXValidatedDate, Entity.LastOMValidatedDate FROM Entity " &
                                                    "INNER JOIN ClassificationItem ON Entity.PrimaryClassificationItemID = ClassificationItem.ClassificationItemID " &
                                                    String.Format("WHERE ClassificationItem.Notation IN ({0})", strNotations)

            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                ' Parameters are named @p0 to @p(n-1) in array order; three notations give @p0,
                ' @p1 and @p2. A value is used only if the SQL text contains a placeholder with
                ' that exact name. A Nothing array makes notations.Length throw, and that
                ' exception is logged like any other.
                For i As Integer = 0 To notations.Length - 1
                    idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@p" & i, notations(i)))
                Next
                'create the reader that will receive data from the selected table.

                Dim dataReader As IDataReader = idbCommand.ExecuteReader

                While dataReader.Read

                    Dim obj As DorvaBex.Entity = TryCast(m_bizObjMapperFactory.MapBusinessObject(dataReader), DorvaBex.Entity)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True
                    result.Add(obj)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotations() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotations() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotations() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Prefix version of GetByNotations: it returns entities whose classification item's Notation
    ''' starts with the given text, through the same INNER JOIN.
    ''' </summary>
    Public Function GetByNotation(notation As String) As IEnumerable(Of DorvaBex.Entity)
        Dim result As New List(Of DorvaBex.Entity)

        Dim sqlStatement As String = "SELECT Entity.EntityID, Entity.PrimaryClassificationItemID, Entity.Suffix, Entity.IsClassificationVisible, Entity.QUAVOVEXPlusID, Entity.Title, Entity.Type, " &
                                                "Entity.BodyXml, Entity.IdentifierTextValue, Entity.IfcEntityID, Entity.IfcGUID, Entity.IfcIdentifierName, Entity.IfcIdentifierValue, " &
                                                "Entity.GuidanceID, Entity.CostGuidanceID, Entity.LastModifiedQUAVOVEXAuthorID, Entity.LastModifiedQUAVOVEXEditorID, Entity.CreatedUserID, " &
                                                "Entity.LastModifiedUserID, Entity.LastModifiedDate, Entity.BodyLastModifiedDate, Entity.CreatedDate, Entity.QUAVOVEXPublicationLabel, Entity.PreviousClauseID, " &
                                                "Entity.LinkedClauseID, Entity.AnnotationText, Entity.SortOrder, Entity.CheckedOutUserId, Entity.CheckedOutTime, Entity.CheckedOutMachine, " &
                                                "Entity.CheckedOutLockCount, Entity.Status01, Entity.Status02, Entity.Status03, Entity.Status04, Entity.Status05, Entity.Excluded, " &
                                                "Entity.PrimarySourceDocumentID, Entity.SourceEntityID, Entity.IsHeading, Entity.IsUserClause, Entity.OfficeMasterID, " &
                                                "Entity.IsTemporaryValidate, Entity.ValidatePollingID, Entity.CreatedDateQUAVOVEX, Entity.LastQUAVOVEXValidatedDate, Entity.LastOMValidatedDate FROM Entity " &
                                                "INNER JOIN ClassificationItem ON Entity.PrimaryClassificationItemID = ClassificationItem.ClassificationItemID " &
                                                "WHERE ClassificationItem.Notation LIKE @notation"

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                ' As in GetByNotationAndSuffix, "%" is appended, so a Nothing or empty notation
                ' matches every non-NULL Notation, and % or _ in the input act as wildcards.
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@notation", notation & "%"))

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read

                    Dim obj As DorvaBex.Entity = TryCast(m_bizObjMapperFactory.MapBusinessObject(dataReader), DorvaBex.Entity)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True
                    result.Add(obj)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotation() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotation() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetByNotation() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns only IDs, for entities whose classification Notation equals the given text exactly
    ''' and whose Excluded value is 0.
    ''' </summary>
    Public Function GetEntityIdsByNotation(notation As String) As IEnumerable(Of Guid)
        Dim result As New List(Of Guid)

        Dim sqlStatement As String = "SELECT Entity.EntityID FROM Entity INNER JOIN ClassificationItem ON Entity.PrimaryClassificationItemID = ClassificationItem.ClassificationItemID " &
                                                "WHERE ClassificationItem.Notation = @notation AND Entity.Excluded = 0"

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                ' A Nothing notation is sent as an empty string, so it matches only classification
                ' items whose Notation is ''.
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@notation", If(notation, String.Empty)))

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read
                    ' val is typed Object; a NULL becomes Nothing, which the implicit conversion
                    ' on Add turns into Guid.Empty rather than skipping the row.
                    Dim val = If(IsDBNull(dataReader("EntityID")), Nothing, dataReader("EntityID"))
                    result.Add(val)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityIdsByNotation() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityIdsByNotation() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityIdsByNotation() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Collects every entity reachable from entityId through keyword child links, one level at a
    ''' time, then loads them in one batch. For example, if A links to B and C and B links to C and
    ''' D, the first pass finds B and C, the second pass finds D (C is already known), and the third
    ''' pass finds nothing, which ends the loop.
    ''' </summary>
    Public Function GetAllDescendentEntities(entityId As Guid) As IEnumerable(Of DorvaBex.Entity)
        Dim entities As New List(Of Guid) From {entityId}
        Dim ids As New List(Of Guid)
        While entities.Any
            Dim eList As New List(Of Guid)
            For Each eId In entities
                ' Each call runs one query, so the number of queries equals the number of distinct
                ' entities visited, starting with the root.
                Dim keywordIds As List(Of Guid) = GetChildEntityIds(eId)

                For Each kId As Guid In keywordIds
                    ' The ids check stops cycles: an entity already collected is never queued
                    ' again. The root test keeps entityId itself out of the result even when a
                    ' descendant links back to it. ids.Contains is a linear scan, so the cost
                    ' grows with the square of the descendant count.
                    If Not ids.Contains(kId) AndAlso kId <> entityId Then
                        ids.Add(kId)
                        eList.Add(kId)
                    End If
                Next
            Next
            ' Only IDs found for the first time in this pass become the next level; when a pass
            ' finds none, the loop ends.
            entities = eList
        End While

        ' Link exclusion is already applied in GetChildEntityIds; this filter also drops
        ' descendants whose own Excluded flag is set. A descendant that lost its row is absent,
        ' because GetByEntityIds only returns rows that exist.
        Return GetByEntityIds(ids).Where(Function(e) Not e.Excluded).ToList
    End Function

    ''' <summary>
    ''' Returns the child IDs linked from any keyword owned by the given entity. One ID is added per
    ''' link row, so a child reached through two keywords appears twice. On error, the IDs read so
    ''' far are returned.
    ''' </summary>
    Public Function GetChildEntityIds(entityId As Guid) As List(Of Guid)
        Dim entityIds As New List(Of Guid)

        ' The join to Entity requires the parent entity row to exist, and
        ' LinkKeywordToEntity.Excluded = 0 skips links marked as excluded, so excluded links are
        ' not followed by GetAllDescendentEntities.
        Dim sqlStatement As String = "SELECT ""LinkKeywordToEntity"".""ChildEntityID"" FROM Entity INNER JOIN Keyword ON Entity.EntityID = Keyword.ParentEntityID INNER JOIN LinkKeywordToEntity ON Keyword.KeywordID = LinkKeywordToEntity.ParentKeywordID WHERE Keyword.ParentEntityID = @id AND LinkKeywordToEntity.Excluded = 0" 'SQLite

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", entityId))

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read
                    ' A NULL ChildEntityID becomes Nothing and is added as Guid.Empty by the
                    ' implicit conversion.
                    Dim val = If(IsDBNull(dataReader("ChildEntityID")), Nothing, dataReader("ChildEntityID"))
                    entityIds.Add(val)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetChildEntityIds() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetChildEntityIds() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetChildEntityIds() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return entityIds
    End Function

    ''' <summary>
    ''' Loads every row through the SQL that m_objQueryFactory supplies and then filters in memory.
    ''' The whole table is mapped before predicate runs, so a narrow predicate still costs a full
    ''' read.
    ''' </summary>
    Public Overloads Function GetAll(predicate As System.Func(Of DorvaBex.Entity, Boolean)) As List(Of DorvaBex.Entity)
        Dim result As New List(Of DorvaBex.Entity)

        Try
            'Get query object
            Dim qo As QueryObject = m_objQueryFactory.GetSqlFor_SelectAll()

            'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, qo.SqlStatement, m_objConnection)
                'create the reader that will receive data from the selected table.
                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read

                    Dim obj As DorvaBex.Entity = TryCast(m_bizObjMapperFactory.MapBusinessObject(dataReader), DorvaBex.Entity)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True
                    result.Add(obj)
                End While

                'Does the result set immediate scope need to be filtered?
                If result.Count > 0 AndAlso predicate IsNot Nothing Then
                    ' Filtering is skipped when nothing was read or predicate is Nothing; in both
                    ' cases the unfiltered list is returned. After a logged exception the partial
                    ' list is returned unfiltered, because the catch path reaches the final
                    ' Return.
                    Return result.Where(predicate).ToList
                End If
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetAll() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetAll() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetAll() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns a map from EntityID to (Title, Suffix) for the given IDs, using the same inline blob
    ''' IN list as GetByEntityIds. IDs with no row have no key, and NULL Title or Suffix values
    ''' become Nothing in the tuple.
    ''' </summary>
    Public Function GetEntityTitles(entityIds As List(Of Guid)) As Dictionary(Of Guid, Tuple(Of String, String))
        Dim str As New StringBuilder
        'Convert each Guid to X'' to avoid index scan in SQL server
        For Each entityId As Guid In entityIds
            Dim hex As String = BitConverter.ToString(entityId.ToByteArray)
            hex = hex.Replace("-", "")
            str.Append("X'")
            str.Append(hex)
            str.Append("',")
        Next

        ' Only the three columns needed are selected, which keeps this lighter than mapping full
        ' entities.
        Dim sqlStatement As String = String.Format("SELECT ""EntityID"", ""Title"", ""Suffix"" FROM Entity WHERE EntityID IN ({0})", str.ToString.Trim(","c)) 'SQLite
        Dim dict As New Dictionary(Of Guid, Tuple(Of String, String))

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read
                    Dim eId = If(IsDBNull(dataReader("EntityID")), Nothing, dataReader("EntityID"))
                    Dim t = If(IsDBNull(dataReader("Title")), Nothing, dataReader("Title"))
                    Dim s = If(IsDBNull(dataReader("Suffix")), Nothing, dataReader("Suffix"))
                    ' Dictionary.Add would throw on a repeated key, but each matching row appears
                    ' once in an IN query, even when the input list repeats an ID.
                    dict.Add(eId, New Tuple(Of String, String)(t, s))
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityTitles() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityTitles() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityTitles() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return dict
    End Function

    ''' <summary>
    ''' Returns (Title, Suffix) for one entity, or Nothing when no row matches or an exception is
    ''' logged.
    ''' </summary>
    Public Function GetEntityTitle(entityId As Guid) As Tuple(Of String, String)
        Dim t As Tuple(Of String, String) = Nothing
        Dim hex As String = BitConverter.ToString(entityId.ToByteArray)
        hex = hex.Replace("-", "")
        hex = "X'" & hex & "'"

        ' Binds the Guid as a parameter, like Get.
        Dim sqlStatement As String = "SELECT ""Title"", ""Suffix"" FROM Entity WHERE EntityID = @id" 'SQLite

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", entityId))

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                ' If more than one row came back, the tuple from the last row would be kept; for a
                ' single ID at most one is expected.
                While dataReader.Read
                    Dim title = If(IsDBNull(dataReader("Title")), Nothing, dataReader("Title"))
                    Dim suffix = If(IsDBNull(dataReader("Suffix")), Nothing, dataReader("Suffix"))
                    t = New Tuple(Of String, String)(title, suffix)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityTitle() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityTitle() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetEntityTitle() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return t
    End Function

#Region "Excluded"
    ''' <summary>
    ''' Use when an entityId list may contain user clauses.  Comparision time for large lists
    ''' is virtually the same as for the old code.  User clauses LastModifiedDate and
    ''' LastModifiedUser are also retrieved for use in the calling function.
    ''' </summary>
    ''' <param name="entityIds"></param>
    ''' <returns>Dictionary of (excluded, lastModifiedDate, lastModifiedUserID)</returns>
    ''' <remarks></remarks>
    Public Function GetExcluedFlags(entityIds As List(Of Guid)) As Dictionary(Of Guid, Object())
        ' Builds the IN list from the string ConvertGuidToSqlLiteBlob returns for each ID, joined
        ' by commas, with the trailing comma trimmed as in GetByEntityIds.
        Dim str As New StringBuilder
        'Convert each Guid to X'' to avoid index scan in SQL server
        For Each entityId As Guid In entityIds
            str.Append(ConvertGuidToSqlLiteBlob(entityId))
            str.Append(",")
        Next


        ' Besides the flag, it reads LastModifiedDate and LastModifiedUserID so the caller can act
        ' on those values without a second query.
        Dim sqlStatement As String = String.Format("SELECT ""EntityID"", ""Excluded"", ""LastModifiedDate"", ""LastModifiedUserID"" FROM Entity WHERE EntityID IN ({0})", str.ToString.Trim(","c)) 'SQLite
        Dim dict As New Dictionary(Of Guid, Object())

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read
                    Dim eId = If(IsDBNull(dataReader("EntityID")), Nothing, dataReader("EntityID"))
                    Dim b = If(IsDBNull(dataReader("Excluded")), Nothing, dataReader("Excluded"))
                    Dim mdate = If(IsDBNull(dataReader("LastModifiedDate")), Nothing, dataReader("LastModifiedDate"))
                    Dim muser = If(IsDBNull(dataReader("LastModifiedUserID")), Nothing, dataReader("LastModifiedUserID"))
                    ' The array is always three slots in the order {Excluded, LastModifiedDate,
                    ' LastModifiedUserID}, with database NULLs stored as Nothing; callers index it
                    ' by position.
                    dict.Add(eId, New Object() {b, mdate, muser})
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetExcluedFlags() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetExcluedFlags() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetExcluedFlags() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return dict
    End Function

    ''' <summary>
    ''' Use this 30000 feet above only when list of EntityIDs will never contain user clauses.
    ''' </summary>
    ''' <param name="notation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetExcluedFlags(notation As String) As Dictionary(Of Guid, Boolean)
        ' Selects by GuidanceID prefix only, without touching ClassificationItem; rows with a NULL
        ' GuidanceID never match.
        Dim sqlStatement As String = "SELECT ""EntityID"", ""Excluded"" FROM Entity WHERE GuidanceID LIKE @notation" 'SQLite
        Dim dict As New Dictionary(Of Guid, Boolean)

        Try
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)
                ' "%" is appended as in the other prefix queries, so a Nothing notation returns
                ' every entity that has a GuidanceID.
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@notation", notation & "%"))

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read
                    Dim eId = If(IsDBNull(dataReader("EntityID")), Nothing, dataReader("EntityID"))
                    Dim val = If(IsDBNull(dataReader("Excluded")), Nothing, dataReader("Excluded"))
                    ' val is Object; a NULL Excluded becomes Nothing and is stored as False by the
                    ' implicit conversion to Boolean. EntityID is the key, so Add would throw only
                    ' if the table held two rows with the same ID.
                    dict.Add(eId, val)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetExcluedFlags() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetExcluedFlags() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetExcluedFlags() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return dict
    End Function
#End Region

#Region "Spec Validation"
    ''' <summary>
    ''' Lists IDs of non-excluded entities whose Type lies between 1 and 7 and that have no
    ''' LinkEntityToParentSystem row naming them as the child.
    ''' </summary>
    Public Function FindOrphanEntities() As List(Of Guid)
        Dim result As New List(Of Guid)

        ' "Type > 0 AND Type < 8" covers Type values 1 through 7 inclusive. NOT EXISTS is
        ' correlated on Entity.EntityID, so an entity with even one parent-system link, excluded
        ' or not, is not listed.
        Dim sqlStatement As String = "SELECT ""EntityID"" " &
            "FROM Entity " &
            "WHERE ""Type"" > 0 AND ""Type"" < 8 AND ""Excluded"" = 0 AND " &
                  "NOT EXISTS (" &
                  "SELECT ""EntityID"" FROM LinkEntityToParentSystem WHERE ""Entity"".""EntityID"" = ""LinkEntityToParentSystem"".""EntityID"")"

        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sqlStatement, m_objConnection)

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read
                    'Orphaned entities are ignored rather than quit on
                    Dim val = If(IsDBNull(dataReader("EntityID")), Nothing, dataReader("EntityID"))
                    result.Add(val)
                End While
            End Using
        Catch sqlliteExp As SQLiteException
            If sqlliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.FindOrphanEntities() - Database is locked{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            ElseIf sqlliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.FindOrphanEntities() - Database is busy{0}{1}", Environment.NewLine, sqlliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqlliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.FindOrphanEntities() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function


#End Region

    ''' <summary>
    ''' Get entities that are parents of the child Entity ID.
    ''' </summary>
    ''' <param name="ChildEntityID"></param>
    ''' <returns></returns>
    ''' <remarks>New function for AddClassEditor</remarks>
    Public Function GetParentEntities(ChildEntityID As Guid) As List(Of DorvaBex.Entity)
        Dim result As New List(Of DorvaBex.Entity)
        ' Finds the entities that own a keyword linked to the given child, which is the reverse of
        ' GetChildEntityIds. Unlike that method, it does not test LinkKeywordToEntity.Excluded,
        ' and without DISTINCT a parent appears once per linking keyword.
        Dim sql As String = "SELECT ""Entity"".""EntityID"", ""Entity"".""PrimaryClassificationItemID"", ""Entity"".""Suffix"", ""Entity"".""IsClassificationVisible"", ""Entity"".""QUAVOVEXPlusID"", ""Entity"".""Title"", ""Entity"".""Type"", ""Entity"".""BodyXml"", ""Entity"".""IdentifierTextValue"", ""Entity"".""IfcEntityID"", ""Entity"".""IfcGUID"", ""Entity"".""IfcIdentifierName"", ""Entity"".""IfcIdentifierValue"", ""Entity"".""GuidanceID"", ""Entity"".""CostGuidanceID"", ""Entity"".""LastModifiedQUAVOVEXAuthorID"", ""Entity"".""LastModifiedQUAVOVEXEditorID"", ""Entity"".""CreatedUserID"", ""Entity"".""LastModifiedUserID"", ""Entity"".""LastModifiedDate"", ""Entity"".""BodyLastModifiedDate"", ""Entity"".""CreatedDate"", ""Entity"".""QUAVOVEXPublicationLabel"", ""Entity"".""PreviousClauseID"", ""Entity"".""LinkedClauseID"", ""Entity"".""AnnotationText"", ""Entity"".""SortOrder"", ""Entity"".""CheckedOutUserId"", ""Entity"".""CheckedOutTime"", ""Entity"".""CheckedOutMachine"", ""Entity"".""CheckedOutLockCount"", ""Entity"".""Status01"", ""Entity"".""Status02"", ""Entity"".""Status03"", ""Entity"".""Status04"", ""Entity"".""Status05"", ""Entity"".""Excluded"", ""Entity"".""PrimarySourceDocumentID"", ""Entity"".""SourceEntityID"", ""Entity"".""IsHeading"", ""Entity"".""IsUserClause"", ""Entity"".""OfficeMasterID"", ""Entity"".""IsTemporaryValidate"", ""Entity"".""ValidatePollingID"", ""Entity"".""CreatedDateQUAVOVEX"", ""Entity"".""LastQUAVOVEXValidatedDate"", ""Entity"".""LastOMValidatedDate"" " &
            "FROM Entity INNER JOIN " &
                   "Keyword ON Entity.EntityID = Keyword.ParentEntityID INNER JOIN " &
                   "LinkKeywordToEntity ON Keyword.KeywordID = LinkKeywordToEntity.ParentKeywordID " &
            "WHERE LinkKeywordToEntity.ChildEntityID = @id"
        ' @id is matched against LinkKeywordToEntity.ChildEntityID, so the child passed in is
        ' never returned itself unless it links to itself.
        Try 'Add parameter to the command object and then execute it against the database connection
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)
                idbCommand.Parameters.Add(Factories.ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", ChildEntityID))

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                While dataReader.Read
                    Dim obj As DorvaBex.Entity = TryCast(m_bizObjMapperFactory.MapBusinessObject(dataReader), DorvaBex.Entity)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True
                    result.Add(obj)
                End While
            End Using
        Catch sqliteExp As SQLiteException
            If sqliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetParentEntities() - Database is locked{0}{1}", Environment.NewLine, sqliteExp.StackTrace))
            ElseIf sqliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetParentEntities() - Database is busy{0}{1}", Environment.NewLine, sqliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetParentEntities() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Get entities that can be orphaned
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOrphanedEntities() As List(Of DorvaBex.Entity)
        Dim result As New List(Of DorvaBex.Entity)
        ' Lists non-excluded entities all of whose parent systems are excluded. Links are grouped
        ' per child, and MIN(pe.Excluded) = 1 holds only when every linked system has Excluded =
        ' 1. For example, a child linked to S1 (Excluded 1) and S2 (Excluded 0) has a MIN of 0 and
        ' is skipped, but if both systems are excluded it is returned.
        Dim sql As String = "SELECT ""e"".""EntityID"", ""e"".""PrimaryClassificationItemID"", ""e"".""Suffix"", ""e"".""IsClassificationVisible"", ""e"".""QUAVOVEXPlusID"", ""e"".""Title"", ""e"".""Type"", ""e"".""BodyXml"", ""e"".""IdentifierTextValue"", ""e"".""IfcEntityID"", ""e"".""IfcGUID"", ""e"".""IfcIdentifierName"", ""e"".""IfcIdentifierValue"", ""e"".""GuidanceID"", ""e"".""CostGuidanceID"", ""e"".""LastModifiedQUAVOVEXAuthorID"", ""e"".""LastModifiedQUAVOVEXEditorID"", ""e"".""CreatedUserID"", ""e"".""LastModifiedUserID"", ""e"".""LastModifiedDate"", ""e"".""BodyLastModifiedDate"", ""e"".""CreatedDate"", ""e"".""QUAVOVEXPublicationLabel"", ""e"".""PreviousClauseID"", ""e"".""LinkedClauseID"", ""e"".""AnnotationText"", ""e"".""SortOrder"", ""e"".""CheckedOutUserId"", ""e"".""CheckedOutTime"", ""e"".""CheckedOutMachine"", ""e"".""CheckedOutLockCount"", ""e"".""Status01"", ""e"".""Status02"", ""e"".""Status03"", ""e"".""Status04"", ""e"".""Status05"", ""e"".""Excluded"", ""e"".""PrimarySourceDocumentID"", ""e"".""SourceEntityID"", ""e"".""IsHeading"", ""e"".""IsUserClause"", ""e"".""OfficeMasterID"", ""e"".""IsTemporaryValidate"", ""e"".""ValidatePollingID"", ""e"".""CreatedDateQUAVOVEX"", ""e"".""LastQUAVOVEXValidatedDate"", ""e"".""LastOMValidatedDate"" " &
            "FROM LinkEntityToParentSystem lk inner join Entity e " &
                    "On lk.EntityID = e.EntityID inner join Entity pe " &
                    "On lk.SystemID = pe.EntityID " &
            "GROUP BY lk.EntityID " &
            "HAVING e.Excluded = 0 And MIN(pe.Excluded) = 1 "

        ' SQLite allows the non-aggregated e columns here because every row in a group shares the
        ' same lk.EntityID and therefore the same e row, so the values read are well defined.
        Try
            Using idbCommand As IDbCommand = Factories.ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

                Dim dataReader As IDataReader = idbCommand.ExecuteReader
                ' Entities with no parent-system link at all never enter a group, so they are not
                ' returned here; FindOrphanEntities covers those.
                While dataReader.Read
                    Dim obj As DorvaBex.Entity = TryCast(m_bizObjMapperFactory.MapBusinessObject(dataReader), DorvaBex.Entity)
                    obj.ParentSpec = m_objSpec
                    obj.IsPersisted = True
                    result.Add(obj)
                End While
            End Using
        Catch sqliteExp As SQLiteException
            If sqliteExp.ResultCode = SQLiteErrorCode.Locked Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetOrphanedEntities() - Database is locked{0}{1}", Environment.NewLine, sqliteExp.StackTrace))
            ElseIf sqliteExp.ResultCode = SQLiteErrorCode.Busy Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetOrphanedEntities() - Database is busy{0}{1}", Environment.NewLine, sqliteExp.StackTrace))
            Else
                Logging.WriteLogEntry(sqliteExp)
            End If
        Catch exp As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("EntityRepository.GetOrphanedEntities() - Exception thrown{0}{1}", Environment.NewLine, exp.StackTrace))
        End Try

        Return result
    End Function

End Class
