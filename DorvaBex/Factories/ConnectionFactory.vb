Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports JalriVik

Namespace Factories

'Ignore the minor warnings in this file

    Public NotInheritable Class ConnectionFactory : Implements IDisposable

#Region "Class Attributes"
        'protected objects
        Protected Shared _connection As IDbConnection 'NB: this assumes a single connection per application at this moment!

#End Region

#Region "Class Properties"

        ''' <summary>
        ''' There is one shared connection for the whole application. Each GetIDBConnection call
        ''' replaces it.
        ''' </summary>
        Public Shared Property Connection() As IDbConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As IDbConnection)
                _connection = value
            End Set
        End Property

#End Region

#Region "Instance Methods"
        ''' <summary>
        ''' Method to get the connection. 
        ''' </summary>
        ''' <param name="strUrl">The Path to the file.</param>
        ''' <returns></returns>
        Public Shared Function GetIDBConnection(ByVal strUrl As String) As IDbConnection
            'Ok the logic in here is... we have no static sql db at this time, and as the filepath would just look like a weird set of sqlserver connection the logic is going to be a bit funky
            CheckSpecFileExists.ForFilePath(strUrl)

            ' A "|" in the path selects SQL Server, for example "srv|Specs|user|pwd". Any other
            ' value is treated as a SQLite file path.
            Dim strConnectionUrl As String = GetIDBConnectionString(strUrl)

            If strUrl.Contains("|"c) Then
                Connection = New SqlConnection(strConnectionUrl)
            Else
                Connection = New SQLiteConnection(strConnectionUrl)
            End If

            Return Connection

        End Function

        ''' <summary>
        ''' Pass the same strUrl that created the connection. If it picks the other provider, the
        ''' cast of conn throws.
        ''' </summary>
        Public Shared Function GetIDBCommand(ByVal strUrl As String,
                                             ByVal cmdText As String,
                                             ByVal conn As IDbConnection) As IDbCommand

            If strUrl.Contains("|"c) Then
                Return New SqlCommand(cmdText, CType(conn, SqlConnection))
            Else
                Return New SQLiteCommand(cmdText, CType(conn, SQLiteConnection))
            End If

        End Function

        Public Shared Function GetIDBCommand(ByVal strUrl As String,
                                             ByVal cmdText As String,
                                             ByVal conn As IDbConnection,
                                             ByVal transaction As IDbTransaction) As IDbCommand

            ' The transaction must come from the same provider as the connection, or its cast
            ' throws.
            If strUrl.Contains("|"c) Then
                Return New SqlCommand(cmdText, CType(conn, SqlConnection), CType(transaction, SqlTransaction))
            Else
                Return New SQLiteCommand(cmdText, CType(conn, SQLiteConnection), CType(transaction, SQLiteTransaction))
            End If

        End Function

        ''' <summary>
        ''' The parameter type follows the same "|" rule, so it matches the command it is added to.
        ''' </summary>
        Public Shared Function GetIDBParameter(ByVal strUrl As String,
                                               ByVal name As String,
                                               ByVal value As Object) As IDataParameter

            If strUrl.Contains("|"c) Then
                Return New SqlParameter(name, value)
            Else
                Return New SQLiteParameter(name, value)
            End If

        End Function

        Private Shared Function GetIDBConnectionString(ByVal strUrl As String) As String
            'This is a bit freaky but we assume that if strUrl contains a | then it is specified explicity
            If (strUrl.Contains("|"c)) Then
                ' At least four fragments are expected (server, catalog, user, password). Fewer
                ' throws, and extras are ignored.
                Dim arrFragments() As String = strUrl.Split("|"c)
                Return String.Format("Data Source={0};Initial Catalog=""{1}"";User ID={2};Password={3}",
                                     New [Object]() {arrFragments(0), arrFragments(1), arrFragments(2), arrFragments(3)})
            Else
                ' A UNC path gains two more leading backslashes: "\\srv\share\a.db" becomes
                ' "\\\\srv\share\a.db".
                If (strUrl.StartsWith("\\")) Then
                    strUrl = "\\" + strUrl
                End If

                ' FailIfMissing makes opening fail when the file is absent instead of creating an
                ' empty database. BusyTimeout (ms) makes a command wait, as long as the commands'
                ' default timeout, for a lock that another connection holds on the file (the validate
                ' poll and the empty values check use it on threads of their own) rather than fail.
                Return String.Format("Data Source=""{0}"";" & "FailIfMissing=True;Pooling=True;BusyTimeout=30000;", New [Object]() {strUrl})

            End If
        End Function
#End Region


#Region "IDisposable Pattern Boilerplate"
        ' To detect redundant calls

        Private disposedValue As Boolean = False


        ''' <summary>
        '''     IDisposable Dispose implimentation
        ''' </summary>
        ''' <remarks></remarks>
        Protected Sub Dispose(ByVal disposing As Boolean)

            ' The disposed flag makes repeat calls do nothing.
            If Me.disposedValue = False Then
                If disposing Then
                    ' Only an open connection is closed and disposed. The shared reference is
                    ' cleared either way, so disposing any instance drops the connection for every
                    ' caller.
                    If Connection IsNot Nothing AndAlso Connection.State = ConnectionState.Open Then
                        Connection.Close()
                        Connection.Dispose()
                    End If
                    Connection = Nothing
                End If
            End If

            Me.disposedValue = True
        End Sub


        ''' <summary>
        '''     IDisposable Disose implimentation
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

#End Region

    End Class

End Namespace
