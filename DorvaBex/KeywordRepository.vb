' Reads Keyword rows from the database reached through the spec and connection passed to the
' constructor, and turns each row into a Keyword with the mapper factory. Each keyword also gets
' the repository's spec and IsPersisted = True. Every hand-written query selects the same column
' list in the same order, so MapKeyword gets the same input whatever the filter. Most methods
' catch SQLite and general exceptions, write a FatalError log entry, and return what they
' collected before the failure: Nothing, or an empty or partial list. GetAll,
' GetKeywordsForEmptyValues and GetAllKeywordsWithRlEnts have no Try block, so their failures
' reach the caller. No method here opens or closes the connection.
Imports DorvaBex.Factories
Imports QUAVOVEXLogging

''' <summary>
''' Adds keyword-specific queries on top of BaseRepository(Of Keyword), and overloads Get to take a
''' Guid and GetAll to take a filter predicate.
''' </summary>
Public Class KeywordRepository
  Inherits BaseRepository(Of Keyword)

#Region "Constructor"
  ''' <summary>
  ''' Passes both arguments to the base constructor and does nothing else. This class declares no
  ''' fields of its own.
  ''' </summary>
  Sub New(objSpec As Specification, objConn As IDbConnection)
    MyBase.New(objSpec, objConn)
  End Sub
#End Region

#Region "Public Methods"
  ''' <summary>
  ''' Get single persisted object
  ''' </summary>
  ''' <param name="id"></param>
  ''' <returns></returns>
  Public Overloads Function [Get](id As Guid) As Keyword

    ' Stays Nothing when no row has this KeywordID or when the query fails, so callers must test
    ' for Nothing before using the result.
    Dim objKeyword As Keyword = Nothing
    ' The column list is in the same order in every query of this class, so adding or moving a
    ' column means editing every copy. The join queries prefix each column with Keyword so that no
    ' name can be confused with an Entity or ClassificationItem column.
    Dim sql As String =
      "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
      """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
      """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "WHERE ""KeywordID"" = @id"

    Try
      ' ConnectionFactory builds the command from m_objSpec.URL, the SQL text and the repository's
      ' connection. Every query in this class makes the same call with its own SQL.
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        ' The Guid is bound as a parameter rather than written into the SQL text, so its stored
        ' form is left to the parameter ConnectionFactory builds for this URL.
        objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", id))

        ' ExecuteReader runs on the connection as given. Nothing in this class opens it, so it
        ' must already be open when any read method is called.
        Dim objReader As IDataReader = objCmd.ExecuteReader()
        ' The loop reads every row. If more than one matched, each one overwrites objKeyword and
        ' the last one read is returned.
        While objReader.Read()
          objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          ' Each mapped keyword is tied to this repository's spec and marked IsPersisted before it
          ' leaves the repository. Every read method here does these same two steps.
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      ' This catch comes before the general Exception catch, and VB uses the first Catch that
      ' matches, so SQLite errors never reach the generic branch. Only the Locked and Busy codes
      ' are logged. Any other SQLite code leaves the block with no log entry, and the method
      ' returns objKeyword as it stands.
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        ' The entry holds a fixed label and the stack trace. ex.Message is not written.
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.Get() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.Get() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      ' Any other failure, such as one from the factory or the mapper, is logged and then
      ' swallowed. The caller gets the same Nothing as for a missing row.
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.Get() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return objKeyword

  End Function

  ''' <summary>
  ''' Get a keyword collection by ParentEntityID
  ''' </summary>
  ''' <param name="id"></param>
  ''' <returns></returns>
  Public Function GetByParentEntityID(id As Guid) As Keyword()

    ' Created before the Try so that a list always exists to return. No match or a failure gives
    ' an empty array, and rows read before a failure are kept.
    Dim lst As List(Of Keyword) = New List(Of Keyword)
    ' Matches on ParentEntityID, so this returns every keyword of one entity. There is no Excluded
    ' or Status02 filter, and rows come in whatever order the database yields, since there is no
    ' ORDER BY.
    Dim sql As String =
                  "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
                  """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
                  """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
                  "FROM ""Keyword"" " &
                  "WHERE ""ParentEntityID"" = @id"

    Try
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        ' @id is the only placeholder, and it takes the parent entity Guid.
        objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", id))

        Dim objReader As IDataReader = objCmd.ExecuteReader()
        ' Every matching row is kept, in reader order.
        While objReader.Read()
          Dim objKeyword As Keyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      ' Handled the same way as in Get: a SQLite code other than Locked or Busy is not logged, and
      ' the rows gathered so far are still returned.
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetByParentEntityID() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetByParentEntityID() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetByParentEntityID() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    ' ToArray copies the list into a new array. This is the only method in the class that returns
    ' an array instead of a List or a single Keyword.
    Return lst.ToArray

  End Function

  ''' <summary>
  ''' Get Universal keywords for primary classification
  ''' </summary>
  ''' <param name="notation"></param>
  ''' <returns></returns>
  Public Function GetUniversalTypeKeywordsForNotation(notation As String) As List(Of Keyword)

    ' Collects the keywords of entities whose primary classification item has the given notation.
    ' It stays empty on no match or failure.
    Dim lst As New List(Of Keyword)

    ' Keyword joins Entity on ParentEntityID, and Entity joins ClassificationItem on
    ' PrimaryClassificationItemID. A keyword is returned only when its parent entity exists and
    ' has a primary classification item with the wanted notation and a matching GuidanceID. The
    ' inner joins drop keywords whose entity or classification item has no row.
    Dim sql As String =
      "SELECT ""Keyword"".""KeywordID"", ""Keyword"".""QUAVOVEXKeywordID"", ""Keyword"".""KeywordName"", ""Keyword"".""KeywordValue"", ""Keyword"".""SortOrder"", ""Keyword"".""SelectionMode"", ""Keyword"".""IsEditableByDefault"", ""Keyword"".""GuidanceID"", ""Keyword"".""Constraint"", ""Keyword"".""ParentEntityID"", ""Keyword"".""ParentKeywordID"", " &
       """Keyword"".""HasSVals"", ""Keyword"".""IsComponent"", ""Keyword"".""KeywordType"", ""Keyword"".""LastModifiedQUAVOVEXAuthorID"", ""Keyword"".""LastModifiedQUAVOVEXEditorID"", ""Keyword"".""LastModifiedUserID"", ""Keyword"".""LastModifiedDate"", ""Keyword"".""NumericValue"", ""Keyword"".""DateValue"", ""Keyword"".""IsIdentifier"", ""Keyword"".""CheckedOutUserId"", ""Keyword"".""CheckedOutTime"", " &
       """Keyword"".""CheckedOutMachine"", ""Keyword"".""CheckedOutLockCount"", ""Keyword"".""Status01"", ""Keyword"".""Status02"", ""Keyword"".""Status03"", ""Keyword"".""Status04"", ""Keyword"".""Status05"", ""Keyword"".""Excluded"", ""Keyword"".""SourceKeywordID"", ""Keyword"".""PrimarySourceDocumentID"", ""Keyword"".""AuthEnvID"", ""Keyword"".""IsTemporaryValidate"", ""Keyword"".""ValidatePollingID"", ""Keyword"".""OfficeMasterID"", ""Keyword"".""CreatedDate"", ""Keyword"".""CompilerID"", ""Keyword"".""LastQUAVOVEXValidatedDate"", ""Keyword"".""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "INNER JOIN ""ENTITY"" ON ""Entity"".""EntityID"" = ""Keyword"".""ParentEntityID"" " &
      "INNER JOIN ""ClassificationItem"" ON ClassificationItem.ClassificationItemID = Entity.PrimaryClassificationItemID " &
      "WHERE ""ClassificationItem"".""Notation"" = @id AND ""Keyword"".""GuidanceID"" = @guidanceID"

    Try
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        ' The notation string is bound to @id, a name that holds a Guid in other methods but holds
        ' text here.
        objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", notation))
        ' The GuidanceID filter is a fixed value bound as a second parameter rather than written
        ' into the SQL, so changing it means changing only this argument.
        objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@guidanceID", "U_Tpe"))

        Dim objReader As IDataReader = objCmd.ExecuteReader()
        While objReader.Read()
          Dim objKeyword As Keyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalTypeKeywordsForNotation() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalTypeKeywordsForNotation() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalTypeKeywordsForNotation() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    ' Returns the list that was filled, not a copy.
    Return lst

  End Function

  ''' <summary>
  ''' Get identifier keyword by parent entity Id
  ''' </summary>
  ''' <param name="entityId"></param>
  ''' <returns></returns>
  Public Function GetIdentifierKeywordByParentEntityId(entityId As Guid) As Keyword

    ' Limits the rows to those flagged IsIdentifier for one parent entity. Unlike
    ' GetTypeIdentifierKeywordsForNotation, it does not check Excluded or KeywordType.
    Dim sql As String =
    "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
    """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
    """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
    "FROM ""Keyword"" " &
    "WHERE ""IsIdentifier"" = ""1"" AND ""ParentEntityID"" = @id"

    ' Nothing when the entity has no identifier keyword or when the query fails.
    Dim objKeyword As Keyword = Nothing

    Try
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id", entityId))

        Dim objReader As IDataReader = objCmd.ExecuteReader()
        ' If an entity has several identifier rows, each one overwrites objKeyword and only the
        ' last one read is returned.
        While objReader.Read()
          objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalTypeKeywordsForNotation() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalTypeKeywordsForNotation() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalTypeKeywordsForNotation() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return objKeyword

  End Function

  ''' <summary>
  ''' GetTypeIdentifierKeywordsForNotation
  ''' </summary>
  ''' <param name="notation"></param>
  ''' <param name="parentEntityIDs"></param>
  ''' <returns></returns>
  Public Function GetTypeIdentifierKeywordsForNotation(notation As String, parentEntityIDs As List(Of Guid)) As List(Of Keyword)

    ' Filled only with keywords that pass every WHERE condition built below. It stays empty on no
    ' match or failure.
    Dim lst As New List(Of Keyword)

    Try
      'Generate Byte array look alike list
      Dim strBuilder As New Text.StringBuilder

      ' Turns each Guid into an SQLite blob literal X'hex' followed by a comma. For Guid
      ' 00112233-4455-6677-8899-aabbccddeeff, ToByteArray gives bytes 33 22 11 00 55 44 77 66 88
      ' 99 AA BB CC DD EE FF, so the text added is X'33221100554477668899AABBCCDDEEFF',. A Nothing
      ' list makes For Each throw, and the generic handler logs it.
      For Each id As Guid In parentEntityIDs
        ' BitConverter.ToString writes uppercase hex pairs joined by dashes. The Replace on the
        ' next line removes the dashes, which leaves 32 hex digits.
        Dim strVal As String = BitConverter.ToString(id.ToByteArray())
        strVal = strVal.Replace("-", "")
        strBuilder.Append("X'")
        strBuilder.Append(strVal)
        ' Every literal ends with a comma. The Trim(","c) in the String.Format below removes
        ' commas from the ends only, so two IDs give X'..',X'..' with the inner comma kept. An
        ' empty list leaves the text empty, and the clause becomes NOT IN ().
        strBuilder.Append("',")
      Next

      'SQL uses data masking on incoming Guids(the 8-4-4-16[-] format) so it looks like a byte array
      Dim sql As String =
      "SELECT ""Keyword"".""KeywordID"", ""Keyword"".""QUAVOVEXKeywordID"", ""Keyword"".""KeywordName"", ""Keyword"".""KeywordValue"", ""Keyword"".""SortOrder"", ""Keyword"".""SelectionMode"", ""Keyword"".""IsEditableByDefault"", ""Keyword"".""GuidanceID"", ""Keyword"".""Constraint"", ""Keyword"".""ParentEntityID"", ""Keyword"".""ParentKeywordID"", " &
      """Keyword"".""HasSVals"", ""Keyword"".""IsComponent"", ""Keyword"".""KeywordType"", ""Keyword"".""LastModifiedQUAVOVEXAuthorID"", ""Keyword"".""LastModifiedQUAVOVEXEditorID"", ""Keyword"".""LastModifiedUserID"", ""Keyword"".""LastModifiedDate"", ""Keyword"".""NumericValue"", ""Keyword"".""DateValue"", ""Keyword"".""IsIdentifier"", ""Keyword"".""CheckedOutUserId"", ""Keyword"".""CheckedOutTime"", " &
      """Keyword"".""CheckedOutMachine"", ""Keyword"".""CheckedOutLockCount"", ""Keyword"".""Status01"", ""Keyword"".""Status02"", ""Keyword"".""Status03"", ""Keyword"".""Status04"", ""Keyword"".""Status05"", ""Keyword"".""Excluded"", ""Keyword"".""SourceKeywordID"", ""Keyword"".""PrimarySourceDocumentID"", ""Keyword"".""AuthEnvID"", ""Keyword"".""IsTemporaryValidate"", ""Keyword"".""ValidatePollingID"", ""Keyword"".""OfficeMasterID"", ""Keyword"".""CreatedDate"", ""Keyword"".""CompilerID"", ""Keyword"".""LastQUAVOVEXValidatedDate"", ""Keyword"".""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "INNER JOIN ""ENTITY"" ON ""Entity"".""EntityID"" = ""Keyword"".""ParentEntityID"" " &
      "INNER JOIN ""ClassificationItem"" ON ""ClassificationItem"".""ClassificationItemID"" = ""Entity"".""PrimaryClassificationItemID"" " &
      String.Format("WHERE ""ClassificationItem"".""Notation"" = @notation AND ""Entity"".""EntityID"" NOT IN ({0}) AND ""Keyword"".""KeywordType"" = 1 AND ""Keyword"".""Excluded"" = 0 AND ""Keyword"".""IsIdentifier"" = 1", strBuilder.ToString().Trim(","c))

      ' The excluded entity IDs are already literal text in sql, so the notation is the only value
      ' bound to the command.
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        ' @notation is compared with ClassificationItem.Notation by plain equality.
        objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@notation", notation))

        Dim objReader As IDataReader = objCmd.ExecuteReader()
        While objReader.Read()
          Dim objKeyword As Keyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    ' Keeps keywords whose entity has the notation as its primary classification and is not in
    ' parentEntityIDs. The keyword must also have KeywordType 1, must not be excluded, and must be
    ' an identifier.
    Return lst

  End Function

  ''' <summary>
  ''' Get universal keywords
  ''' </summary>
  ''' <returns></returns>
  Public Function GetUniversalKeywords() As List(Of Keyword)

    ' Empty on failure, or partial if the failure comes after some rows were added.
    Dim lst As List(Of Keyword) = New List(Of Keyword)

    Try
      ' Reads every keyword with KeywordType = 1 across all entities, with no Excluded or Status02
      ' filter and no parameters.
      Dim sql As String =
      "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
      """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
      """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "WHERE ""KeywordType"" = 1"

      ' No parameters are added, so the command runs exactly as built.
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)
        Dim objReader As IDataReader = objCmd.ExecuteReader()

        While objReader.Read()
          Dim objKeyword As Keyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalKeywords() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalKeywords() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetUniversalKeywords() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return lst
  End Function

  ''' <summary>
  ''' Get special value elements based on the selection mask
  ''' </summary>
  ''' <param name="intMask"></param>
  ''' <returns></returns>
  Public Function GetSpecialValueKeywords(intMask As Integer) As List(Of Keyword)

    ' Empty when no row matches or the query fails.
    Dim lst As List(Of Keyword) = New List(Of Keyword)

    Try
      ' String.Format writes intMask into the SQL text, and as an Integer it produces only digits
      ' and an optional minus sign. SelectionMode is compared by equality, not as bit flags:
      ' intMask = 4 matches only rows whose SelectionMode is exactly 4, not 5 or 12. Rows must
      ' also have Status02 = 0 and Excluded = 0.
      Dim sql As String = String.Format("SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
        """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
        """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
        "FROM ""Keyword"" " &
        "WHERE ""Status02"" = 0 AND ""Excluded"" = 0 AND ""SelectionMode"" = {0}", intMask)

      ' No parameter is bound because the mask is already literal in sql.
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        Dim objReader As IDataReader = objCmd.ExecuteReader()

        While objReader.Read()
          Dim objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetSpecialValueKeywords() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetSpecialValueKeywords() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetSpecialValueKeywords() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return lst

  End Function

  ''' <summary>
  ''' Get special value elements based on the selection masks
  ''' </summary>
  ''' <param name="intMasks"></param>
  ''' <returns></returns>
  Public Function GetSpecialValueKeywordsInList(intMasks As List(Of Integer)) As List(Of Keyword)

    Dim lst As List(Of Keyword) = New List(Of Keyword)

    Try
      ' intIndex counts the items written so far, so a separator goes before every item except the
      ' first.
      Dim intIndex As Integer = 0

      Dim strBuilder As New Text.StringBuilder

      ' Builds a comma list of the masks. For {1, 2, 8} the text is 1, 2, 8 and the filter reads
      ' SelectionMode IN (1, 2, 8). An empty list gives IN (). A Nothing list makes For Each
      ' throw, and the generic handler logs it before the empty list is returned.
      For Each intMask As Integer In intMasks
        If intIndex > 0 Then strBuilder.Append(", ")
        strBuilder.Append(intMask)
        intIndex += 1
      Next
      ' Uses the same filters as GetSpecialValueKeywords, with IN in place of equality. Duplicate
      ' masks in the input therefore add no duplicate rows.
      Dim sql As String = String.Format("SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
        """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
        """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
        "FROM ""Keyword"" " &
        "WHERE ""Status02"" = 0 AND ""Excluded"" = 0 AND ""SelectionMode"" IN ({0})", strBuilder.ToString)

      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        Dim objReader As IDataReader = objCmd.ExecuteReader()

        While objReader.Read()
          Dim objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetSpecialValueKeywords() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetSpecialValueKeywords() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetSpecialValueKeywords() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return lst

  End Function

  ''' <summary>
  ''' Retrieves all persisted objects
  ''' </summary>
  ''' <returns></returns>
  Public Overloads Function GetAll(predicate As Func(Of Keyword, Boolean)) As List(Of Keyword)

    ' GetAll takes its SQL from the query factory rather than from a hand-written select, and maps
    ' rows with MapBusinessObject instead of MapKeyword.
    Dim objQueryObject As QueryObject = m_objQueryFactory.GetSqlFor_SelectAll()
    Dim objObjects As List(Of Keyword) = New List(Of Keyword)

    ' There is no Try here, so a failure while building, running or mapping the query reaches the
    ' caller instead of being logged.
    Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, objQueryObject.SqlStatement, m_objConnection)
      ' Unlike the other read methods, this reader has its own Using, so it is closed before the
      ' predicate runs.
      Using objReader As IDataReader = objCmd.ExecuteReader()
      While objReader.Read()
        ' TryCast gives Nothing for any object that is not a Keyword, and the next line sets a
        ' Keyword property. The mapper must therefore return Keyword instances for this query.
        Dim o As Keyword = TryCast(m_bizObjMapperFactory.MapBusinessObject(objReader), Keyword)
        o.ParentSpec = m_objSpec
        o.IsPersisted = True
        objObjects.Add(o)
      End While
      End Using

      ' The predicate runs in memory after every row is loaded, so the whole query result is read
      ' whatever the filter. A Nothing predicate returns every row, and an empty result skips
      ' Where.
      If objObjects.Count > 0 AndAlso predicate IsNot Nothing Then
        ' Where tests each keyword against the predicate, and ToList builds a new list. For 10
        ' loaded rows with a predicate true for 3 of them, the result is a new 3-item list and the
        ' full list is dropped.
        Return objObjects.Where(predicate).ToList()
      Else
        ' Returns the list that was filled, unfiltered.
        Return objObjects
      End If

    End Using

  End Function

  ''' <summary>
  ''' Get keywords based on QUAVOVEX keyword ID
  ''' </summary>
  ''' <param name="quavovexKeywordId"></param>
  ''' <returns></returns>
  Public Function GetKeywordsForNotationList(quavovexKeywordId As List(Of String)) As List(Of Keyword)

    ' Empty when no row matches or the query fails.
    Dim lst As List(Of Keyword) = New List(Of Keyword)

    Try
      ' The array gives fixed indexes to both loops below. A Nothing list throws here, inside the
      ' Try, and the generic handler logs it.
      Dim lstKeywordIds() = quavovexKeywordId.ToArray()
      Dim strBuilder As New Text.StringBuilder

      ' Writes one placeholder per value. For three IDs the text is @id0, @id1, @id2, and the
      ' filter reads QUAVOVEXKeywordID IN (@id0, @id1, @id2). An empty list gives IN ().
      For intIndex As Integer = 0 To lstKeywordIds.Length - 1
        If intIndex > 0 Then strBuilder.Append(", ")
        strBuilder.Append("@id")
        strBuilder.Append(intIndex)
      Next
      ' Matches keywords by QUAVOVEX ID across all entities and keeps only rows with Status02 = 0
      ' and Excluded = 0. Nothing here limits one ID to one row, so a single input ID can return
      ' several keywords.
      Dim sql As String = String.Format("SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
      """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
      """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "WHERE ""Status02"" = 0 AND ""Excluded"" = 0 AND ""QUAVOVEXKeywordID"" IN ({0})", strBuilder.ToString)

      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        ' Binds the values in the same index order used to write the placeholders. The two loops
        ' must stay in step, or a placeholder is left unbound or gets the wrong value.
        For intIndex As Integer = 0 To lstKeywordIds.Length - 1
          objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@id" & intIndex, lstKeywordIds(intIndex)))
        Next

        Dim objReader As IDataReader = objCmd.ExecuteReader()

        While objReader.Read()
          Dim objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForNotationList() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForNotationList() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForNotationList() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return lst

  End Function

  ''' <summary>
  ''' Get keywords for the given keyword id provided
  ''' </summary>
  ''' <param name="keywordIds"></param>
  ''' <returns></returns>
  Public Function GetKeywordsForKeywordIdList(keywordIds As List(Of Guid)) As List(Of Keyword)

    Dim lst As List(Of Keyword) = New List(Of Keyword)

    Try
      ' A Nothing list throws at ToArray inside the Try and is logged, and the result is then the
      ' empty list.
      Dim arKeywordIDs() = keywordIds.ToArray()
      Dim strBuilder As New Text.StringBuilder

      ' Turns each Guid into an X'hex' blob literal, using the same byte order as the other Guid
      ' lists here. The literals are separated by commas, with none after the last, so no trimming
      ' is needed.
      For intIndex As Integer = 0 To arKeywordIDs.Length - 1
        If intIndex > 0 Then strBuilder.Append(", ")

        Dim strVal As String = BitConverter.ToString(arKeywordIDs(intIndex).ToByteArray())
        strVal = strVal.Replace("-", "")
        strVal = "X'" & strVal & "'"
        strBuilder.Append(strVal)
      Next
      ' KeywordID is matched against these literals directly. There is no Status02 or Excluded
      ' filter, so excluded keywords are returned too.
      Dim sql As String = String.Format("SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
      """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
      """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "WHERE ""KeywordID"" IN ({0})", strBuilder.ToString)

      ' No parameters are bound, because every ID is already literal text in sql.
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        Dim objReader As IDataReader = objCmd.ExecuteReader()

        While objReader.Read()
          Dim objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForKeywordIdList() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForKeywordIdList() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForKeywordIdList() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return lst
  End Function

  ''' <summary>
  ''' Get keywords that have empty values inside them and also not excluded/deleted
  ''' </summary>
  ''' <returns></returns>
  Public Function GetKeywordsForEmptyValues() As List(Of Keyword)

    Dim lst As List(Of Keyword) = New List(Of Keyword)

    ' Selects every keyword with Status02 = 0 and Excluded = 0. KeywordValue is not tested in this
    ' SQL, so rows are returned whatever their value.
    Dim sql As String =
    "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
    """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
    """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
    "FROM ""Keyword"" " &
    "WHERE ""Status02"" = 0 AND ""Excluded"" = 0"

    ' There is no Try block here, so a failed command or mapping throws to the caller and nothing
    ' is logged by this method.
    Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

      Dim objReader As IDataReader = objCmd.ExecuteReader()

      While objReader.Read()
        Dim objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
        objKeyword.ParentSpec = m_objSpec
        objKeyword.IsPersisted = True
        lst.Add(objKeyword)
      End While
    End Using

    Return lst

  End Function

  ''' <summary>
  ''' Get all keywords with ReLate information
  ''' </summary>
  ''' <returns></returns>
  Public Function GetAllKeywordsWithRlEnts() As List(Of Keyword)

    Dim lst As List(Of Keyword) = New List(Of Keyword)

    'This string matching query will need to change if we ever start using the other ReLate char E, O, or I
    Dim sql As String =
      "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
      """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
      """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "WHERE ""KeywordValue"" <> """" AND KeywordValue LIKE ""%RlEnt%"""

    ' The pattern matches RlEnt anywhere in KeywordValue, and no Excluded or Status02 filter
    ' applies. There is no Try, so failures reach the caller.
    Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

      Dim objReader As IDataReader = objCmd.ExecuteReader()

      While objReader.Read()
        Dim objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
        objKeyword.ParentSpec = m_objSpec
        objKeyword.IsPersisted = True
        lst.Add(objKeyword)
      End While
    End Using

    Return lst

  End Function

  ''' <summary>
  ''' Get all location keywords
  ''' </summary>
  ''' <returns></returns>
  Public Function GetLocationKeywords() As List(Of Keyword)

    ' Filters on KeywordType = 1, a fixed GuidanceID literal and Excluded = 0. No parameters are
    ' bound.
    Dim sql As String =
     "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
     """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
     """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
     "FROM ""Keyword"" " &
     "WHERE ""KeywordType"" = 1 AND GuidanceID = 'U_Loc' AND Excluded = 0"

    Dim lstLocationKeywords As List(Of Keyword) = New List(Of Keyword)

    Try
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)
        Dim objReader As IDataReader = objCmd.ExecuteReader()
        While objReader.Read()
          Dim objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lstLocationKeywords.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForKeywordIdList() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForKeywordIdList() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetKeywordsForKeywordIdList() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    ' Empty when no row matches or the query fails.
    Return lstLocationKeywords

  End Function

  ''' <summary>
  ''' Get location (loc) keyword based on parent entity ID.
  ''' </summary>
  ''' <param name="parentEntityIDs"></param>
  ''' <returns></returns>
  Public Function GetByLocationKeywordsByParentEntityIDs(parentEntityIDs As List(Of Guid)) As List(Of Keyword)

    Dim lst As List(Of Keyword) = New List(Of Keyword)
    ' This conversion and the literal building below sit outside the Try. A Nothing list therefore
    ' throws NullReferenceException to the caller instead of being logged.
    Dim lstParentEntityIDs() = parentEntityIDs.ToArray()
    Dim strBuilder As New Text.StringBuilder

    ' Uses the same comma-separated X'hex' literal format as GetKeywordsForKeywordIdList. An empty
    ' list leaves the IN clause empty.
    For intIndex As Integer = 0 To lstParentEntityIDs.Length - 1
      If intIndex > 0 Then strBuilder.Append(", ")

      Dim strVal As String = BitConverter.ToString(lstParentEntityIDs(intIndex).ToByteArray())
      strVal = strVal.Replace("-", "")
      strVal = "X'" & strVal & "'"
      strBuilder.Append(strVal)
    Next

    'SQL uses data masking on incoming Guids(the 8-4-4-16[-] format) so it looks like a byte array
    Dim sql As String = String.Format(
      "SELECT ""KeywordID"", ""QUAVOVEXKeywordID"", ""KeywordName"", ""KeywordValue"", ""SortOrder"", ""SelectionMode"", ""IsEditableByDefault"", ""GuidanceID"", ""Constraint"", ""ParentEntityID"", ""ParentKeywordID"", " &
      """HasSVals"", ""IsComponent"", ""KeywordType"", ""LastModifiedQUAVOVEXAuthorID"", ""LastModifiedQUAVOVEXEditorID"", ""LastModifiedUserID"", ""LastModifiedDate"", ""NumericValue"", ""DateValue"", ""IsIdentifier"", ""CheckedOutUserId"", ""CheckedOutTime"", " &
      """CheckedOutMachine"", ""CheckedOutLockCount"", ""Status01"", ""Status02"", ""Status03"", ""Status04"", ""Status05"", ""Excluded"", ""SourceKeywordID"", ""PrimarySourceDocumentID"", ""AuthEnvID"", ""IsTemporaryValidate"", ""ValidatePollingID"", ""OfficeMasterID"", ""CreatedDate"", ""CompilerID"", ""LastQUAVOVEXValidatedDate"", ""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "WHERE ""KeywordType"" = 1 AND GuidanceID = 'U_Loc' AND Excluded = 0 " &
      "AND ""ParentEntityID"" IN ({0})", strBuilder.ToString)

    ' Only running the command and reading the rows are covered by the handlers below.
    Try
      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)
        Dim objReader As IDataReader = objCmd.ExecuteReader()
        While objReader.Read()
          Dim objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetByLocationKeywordsByParentEntityIDs() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetByLocationKeywordsByParentEntityIDs() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetByLocationKeywordsByParentEntityIDs() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return lst

  End Function

  ''' <summary>
  ''' GetKeywordsByDocumentID
  ''' </summary>
  ''' <returns></returns>
  Public Function GetKeywordsByDocumentID(ByVal documentID As Guid) As List(Of Keyword)

    Dim lst As List(Of Keyword) = New List(Of Keyword)

    Try
      ' Keywords are reached through LinkKeywordToDrawingAndDocument rows for the document.
      ' Because of the inner join, a keyword linked to the same document by two link rows appears
      ' twice in the result. Only non-excluded identifier keywords are kept.
      Dim sql As String =
      "SELECT ""Keyword"".""KeywordID"", ""Keyword"".""QUAVOVEXKeywordID"", ""Keyword"".""KeywordName"", ""Keyword"".""KeywordValue"", ""Keyword"".""SortOrder"", ""Keyword"".""SelectionMode"", ""Keyword"".""IsEditableByDefault"", ""Keyword"".""GuidanceID"", ""Keyword"".""Constraint"", ""Keyword"".""ParentEntityID"", ""Keyword"".""ParentKeywordID"", " &
      """Keyword"".""HasSVals"", ""Keyword"".""IsComponent"", ""Keyword"".""KeywordType"", ""Keyword"".""LastModifiedQUAVOVEXAuthorID"", ""Keyword"".""LastModifiedQUAVOVEXEditorID"", ""Keyword"".""LastModifiedUserID"", ""Keyword"".""LastModifiedDate"", ""Keyword"".""NumericValue"", ""Keyword"".""DateValue"", ""Keyword"".""IsIdentifier"", ""Keyword"".""CheckedOutUserId"", ""Keyword"".""CheckedOutTime"", " &
      """Keyword"".""CheckedOutMachine"", ""Keyword"".""CheckedOutLockCount"", ""Keyword"".""Status01"", ""Keyword"".""Status02"", ""Keyword"".""Status03"", ""Keyword"".""Status04"", ""Keyword"".""Status05"", ""Keyword"".""Excluded"", ""Keyword"".""SourceKeywordID"", ""Keyword"".""PrimarySourceDocumentID"", ""Keyword"".""AuthEnvID"", ""Keyword"".""IsTemporaryValidate"", ""Keyword"".""ValidatePollingID"", ""Keyword"".""OfficeMasterID"", ""Keyword"".""CreatedDate"", ""Keyword"".""CompilerID"", ""Keyword"".""LastQUAVOVEXValidatedDate"", ""Keyword"".""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "INNER JOIN ""LinkKeywordToDrawingAndDocument"" ON ""LinkKeywordToDrawingAndDocument"".""KeywordID"" = ""Keyword"".""KeywordID"" " &
      "WHERE ""LinkKeywordToDrawingAndDocument"".""DocumentID"" = @documentID  " &
      "AND ""Keyword"".""Excluded"" = 0 AND ""Keyword"".""IsIdentifier"" = 1"

      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        ' The document Guid is bound as a parameter here, not written as an X'hex' literal as in
        ' the ID-list methods.
        objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@documentID", documentID))

        Dim objReader As IDataReader = objCmd.ExecuteReader()
        While objReader.Read()
          Dim objKeyword As Keyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
          lst.Add(objKeyword)
        End While
      End Using
    Catch ex As SQLite.SQLiteException
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return lst

  End Function

  ''' <summary>
  ''' Get keyword by QUAVOVEX keyword ID and parent entity ID
  ''' </summary>
  ''' <param name="quavovexKeywordID"></param>
  ''' <param name="parentEntityID"></param>
  ''' <returns></returns>
  Public Function GetKeywordByQUAVOVEXKeywordID(quavovexKeywordID As String, parentEntityID As Guid) As Keyword

    ' Returns Nothing when no keyword has this QUAVOVEX ID under this parent, or when the query
    ' fails. If several rows match, the last one read wins.
    Dim objKeyword As Keyword = Nothing

    Try
      ' The parent entity ID goes into the SQL text as an X'...' literal of its ToByteArray bytes.
      ' The QUAVOVEX keyword ID stays a bound parameter.
      Dim strVal As String = BitConverter.ToString(parentEntityID.ToByteArray())
      ' Removes the dashes BitConverter puts between bytes, which leaves 32 uppercase hex digits.
      strVal = strVal.Replace("-", "")
      ' Wraps the digits as an SQLite blob literal, such as X'33221100554477668899AABBCCDDEEFF',
      ' which String.Format places after ParentEntityID =. A row matches only when its stored
      ' ParentEntityID has exactly these bytes.
      strVal = "X'" & strVal & "'"

      'SQL uses data masking on incoming Guids(the 8-4-4-16[-] format) so it looks like a byte array
      Dim sql As String = String.Format(
      "SELECT ""Keyword"".""KeywordID"", ""Keyword"".""QUAVOVEXKeywordID"", ""Keyword"".""KeywordName"", ""Keyword"".""KeywordValue"", ""Keyword"".""SortOrder"", ""Keyword"".""SelectionMode"", ""Keyword"".""IsEditableByDefault"", ""Keyword"".""GuidanceID"", ""Keyword"".""Constraint"", ""Keyword"".""ParentEntityID"", ""Keyword"".""ParentKeywordID"", " &
      """Keyword"".""HasSVals"", ""Keyword"".""IsComponent"", ""Keyword"".""KeywordType"", ""Keyword"".""LastModifiedQUAVOVEXAuthorID"", ""Keyword"".""LastModifiedQUAVOVEXEditorID"", ""Keyword"".""LastModifiedUserID"", ""Keyword"".""LastModifiedDate"", ""Keyword"".""NumericValue"", ""Keyword"".""DateValue"", ""Keyword"".""IsIdentifier"", ""Keyword"".""CheckedOutUserId"", ""Keyword"".""CheckedOutTime"", " &
      """Keyword"".""CheckedOutMachine"", ""Keyword"".""CheckedOutLockCount"", ""Keyword"".""Status01"", ""Keyword"".""Status02"", ""Keyword"".""Status03"", ""Keyword"".""Status04"", ""Keyword"".""Status05"", ""Keyword"".""Excluded"", ""Keyword"".""SourceKeywordID"", ""Keyword"".""PrimarySourceDocumentID"", ""Keyword"".""AuthEnvID"", ""Keyword"".""IsTemporaryValidate"", ""Keyword"".""ValidatePollingID"", ""Keyword"".""OfficeMasterID"", ""Keyword"".""CreatedDate"", ""Keyword"".""CompilerID"", ""Keyword"".""LastQUAVOVEXValidatedDate"", ""Keyword"".""LastOMValidatedDate"" " &
      "FROM ""Keyword"" " &
      "WHERE ""Keyword"".""QUAVOVEXKeywordID"" = @quavovexKeywordID And ""Keyword"".""ParentEntityID"" = {0}", strVal)

      Using objCmd As IDbCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, sql, m_objConnection)

        ' Binds the QUAVOVEX ID text. @quavovexKeywordID is the only named parameter in this
        ' command.
        objCmd.Parameters.Add(ConnectionFactory.GetIDBParameter(m_objSpec.URL, "@quavovexKeywordID", quavovexKeywordID))

        Dim objReader As IDataReader = objCmd.ExecuteReader()
        While objReader.Read()
          objKeyword = m_bizObjMapperFactory.MapKeyword(objReader)
          objKeyword.ParentSpec = m_objSpec
          objKeyword.IsPersisted = True
        End While

      End Using
    Catch ex As SQLite.SQLiteException
      ' Only Locked and Busy are logged. On any failure the method returns objKeyword as last
      ' assigned, which is Nothing unless a row was mapped before the error.
      If ex.ResultCode = SQLite.SQLiteErrorCode.Locked Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Database is locked{Environment.NewLine}{ex.StackTrace}")
      ElseIf ex.ResultCode = SQLite.SQLiteErrorCode.Busy Then
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Database is busy{Environment.NewLine}{ex.StackTrace}")
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, $"KeywordRepository.GetTypeIdentifierKeywordsForNotation() - Exception thrown{Environment.NewLine}{ex.StackTrace}")
    End Try

    Return objKeyword

  End Function

#End Region

End Class
