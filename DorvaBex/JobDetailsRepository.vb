Imports DorvaBex.Factories

''' <summary>
''' Repository for JobDetails; also writes the type strings on the Document row.
''' </summary>
Public Class JobDetailsRepository
    Inherits BaseRepository(Of JobDetails)

#Region "Constructors"

    ''' <summary>
    ''' Class constructor
    ''' </summary>
    ''' <param name="objSpec"></param>
    ''' <param name="objConn"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Checks the Document Table for non-null Project or BuildingType values and if such is found then it updates the
    ''' appropriate Strings with the typeEnumName.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub FillBuildingAndProjectTypeStrings()

        'look for existing "BuildingTypeString" in Document table
        Dim buildingTypeNullable? As Integer = Nothing
        Dim projectTypeNullable? As Integer = Nothing
        ' Only Document row ID 1 is read and written. If that row is missing, both values stay
        ' null and nothing is updated. Exceptions are not caught here and reach the caller.
        Dim strSql = "SELECT ""BuildingType"" , ""ProjectType"" FROM Document WHERE ""ID"" = 1"
        Using cmd = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSql, m_objConnection)
            Using reader = cmd.ExecuteReader
                Do While reader.Read
                    ' DBNull maps to Nothing, so HasValue later tells whether the column was set.
                    buildingTypeNullable = If(IsDBNull(reader("BuildingType")), Nothing, reader("BuildingType"))
                    projectTypeNullable = If(IsDBNull(reader("ProjectType")), Nothing, reader("ProjectType"))
                Loop
            End Using
        End Using

        'if either value is not null then...
        If buildingTypeNullable.HasValue OrElse projectTypeNullable.HasValue Then

            'update the relevent Document rows with the title cased strings

            Dim strSqlTemplate = "Update Document SET {0}  WHERE ""ID"" = 1"

            'Has BuildingType a value (ie non-null)
            Dim updateStatement As String = ""

            If buildingTypeNullable.HasValue Then
                ' Writes the enum member name with underscores turned into spaces, so a name like
                ' A_B is stored as "A B". A number that matches no member makes GetName return
                ' Nothing, and Replace then throws.
                updateStatement = $"""BuildingTypeString"" = ""{System.Enum.GetName(GetType(Specification.enumBuildingType), buildingTypeNullable).Replace("_"c, " "c)}"" "
            End If

            'Concatentate the SQL
            If Not updateStatement = "" AndAlso projectTypeNullable.HasValue Then
                ' A comma is needed only when both columns are set, giving "BuildingTypeString" =
                ' "..." , "ProjectTypeString" = "...".
                updateStatement &= ", "
            End If

            If projectTypeNullable.HasValue Then
                updateStatement &= $"""ProjectTypeString"" = ""{System.Enum.GetName(GetType(Specification.enumProjectType), projectTypeNullable).Replace("_"c, " "c)}"" "
            End If

            ' Puts the assignment list in place of {0}. At least one assignment is always present
            ' because of the HasValue check above.
            strSqlTemplate = String.Format(strSqlTemplate, updateStatement)

            'Perform Update
            Using cmd = ConnectionFactory.GetIDBCommand(m_objSpec.URL, strSqlTemplate, m_objConnection)
                cmd.ExecuteNonQuery()
            End Using

        End If

    End Sub

#End Region

End Class
