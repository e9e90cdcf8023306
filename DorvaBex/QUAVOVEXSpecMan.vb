Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports DorvaBex.Factories

''' <summary>
''' Creates, opens and closes job files (.spex SQLite databases) and holds the signed-in user.
''' </summary>
Public Class QUAVOVEXSpecMan

    ''' <summary>The schema of a new job file, shipped in this assembly.</summary>
    Public Const SCHEMA_RESOURCE As String = "DorvaBex.Schema.NewSpecification.sql"

    ''' <summary>The version of the schema that <see cref="SCHEMA_RESOURCE"/> creates.</summary>
    Public Const DATABASE_VERSION As String = "1.5.0.0"

    ''' <summary>
    ''' The contract details of a new job, one property each, which choosing a contract fills in
    ''' (the controller's SetContractDetailsFromObject finds them by ID).
    ''' </summary>
    Private Shared ReadOnly NEW_CONTRACT_INFO As New XElement("Contract",
        From p In {"CNS12 Contract", "CNS2 Country", "CNS5 Publisher", "PAR7 Client", "PAR8 Client role", "PAR9 Contract type", "PAR10 Work type",
                   "PAR11 Sections", "PAR12 Nominated subcontractors", "PAR13 Bill of quantities", "PAR14 Contractor's design portion"}
        Select <Pr ID=<%= p.Split(" "c)(0) %>><PrN><Txt><%= p.Substring(p.IndexOf(" "c) + 1) %></Txt></PrN><PrV><Txt/></PrV></Pr>)

    Private Shared m_objLoggedInUser As User
    Private ReadOnly m_objSaveReminderManager As ISaveReminderManager
    Private ReadOnly m_objOpenSpecifications As New Dictionary(Of String, Specification)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Raised when a job file cannot be read or written.</summary>
    Public Event AccessDenied(ByVal path As String)

    ''' <summary>Raised when the signed-in user already has the job open elsewhere.</summary>
    Public Event ShowDuplicateUserError(ByVal filePath As String)

    Public Sub New()
    End Sub

    Public Sub New(ByVal strEmail As String, ByVal strDID As String, ByVal strLicenceID As String, ByVal intTechnicalContent As Integer, ByVal objSaveReminderManager As ISaveReminderManager)
        m_objLoggedInUser = New User(strEmail, strDID, strLicenceID, intTechnicalContent)
        m_objSaveReminderManager = objSaveReminderManager
    End Sub

    ''' <summary>The user signed in to this program, or Nothing.</summary>
    Public Shared Property LoggedInUser As User
        Get
            Return m_objLoggedInUser
        End Get
        Set(value As User)
            m_objLoggedInUser = value
        End Set
    End Property

    ''' <summary>Sets the service level (the licensed content) of the signed-in user.</summary>
    Public WriteOnly Property ChangeLoggedInUserServiceLevel As Integer
        Set(value As Integer)
            If m_objLoggedInUser IsNot Nothing Then m_objLoggedInUser.ServiceLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Makes a new job file at <paramref name="strPath"/> (an existing file there is replaced),
    ''' with the schema and the job's one Document row, and opens it.
    ''' </summary>
    Public Function CreateNewSpecificationFile(ByVal strPath As String, ByVal strReference As String, ByVal strTitle As String,
                                               Optional ByVal enmStage As Specification.enumStages = Specification.enumStages.Performance,
                                               Optional ByVal bNeedsOfficeMasterUpdate As Boolean = True) As Specification
        Try
            SQLiteConnection.CreateFile(strPath)
            Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(strPath)
                conn.Open()
                Using trans = conn.BeginTransaction()
                    Using cmd = conn.CreateCommand()
                        cmd.Transaction = trans
                        cmd.CommandText = ReadSchemaScript()
                        cmd.ExecuteNonQuery()

                        cmd.CommandText = "INSERT INTO Document (ID, DatabaseVersion, Stage, Title, ProjectNumber, DateCreated, CreatedUserID, ContractInfo) VALUES (1, @version, @stage, @title, @reference, @created, @user, @contract)"
                        cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(strPath, "@version", DATABASE_VERSION))
                        cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(strPath, "@stage", CInt(enmStage)))
                        cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(strPath, "@title", strTitle))
                        cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(strPath, "@reference", strReference))
                        cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(strPath, "@created", DateTime.Now))
                        cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(strPath, "@user", UserUtility.LoggedInUserID))
                        cmd.Parameters.Add(ConnectionFactory.GetIDBParameter(strPath, "@contract", NEW_CONTRACT_INFO.ToString()))
                        cmd.ExecuteNonQuery()
                    End Using
                    trans.Commit()
                End Using
                conn.Close()
            End Using
        Catch ex As UnauthorizedAccessException
            RaiseEvent AccessDenied(strPath)
            Return Nothing
        End Try

        Dim objSpecification As Specification = OpenSpecification(strPath)
        ' A new job holds the CAWS classification that its classification items belong to.
        Classification.CreateCAWSClassification(objSpecification).Add(True, Nothing, SaveListItemType.Structural)
        objSpecification.SaveListManager.SaveStructure()
        Return objSpecification
    End Function

    ''' <summary>
    ''' Opens a job file: brings an older file up to date with the upgrades of the specification
    ''' updater, then loads the job into the cache, under <paramref name="objProgress"/> when given.
    ''' </summary>
    Public Function OpenSpecification(ByVal strPath As String, Optional ByVal objUpgradeProgress As Object = Nothing, Optional ByVal objProgress As ICacheProgress = Nothing) As Specification
        If Not File.Exists(strPath) Then Throw New CannotAccessSpecLocationException(strPath)
        Try
            Using fs As New FileStream(strPath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
            End Using
        Catch ex As UnauthorizedAccessException
            RaiseEvent AccessDenied(strPath)
            Return Nothing
        End Try

        ' The job is its Document row: an older file is brought up to date first, then the
        ' specification is read from the row and takes the file.
        Dim objSpec As New Specification(1, strPath)
        Dim strFileVersion As String
        Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(strPath)
            conn.Open()
            Using repo As New SpecificationRepository(objSpec, conn)
                strFileVersion = repo.GetDocumentVersionByID(1)
            End Using
            conn.Close()
        End Using
        Dim objFileVersion As Version = Nothing
        If Version.TryParse(strFileVersion, objFileVersion) AndAlso objFileVersion < New Version(DATABASE_VERSION) Then
            UpgradeSpecification(strPath)
        End If

        Using conn As IDbConnection = ConnectionFactory.GetIDBConnection(strPath)
            conn.Open()
            Using repo As New SpecificationRepository(objSpec, conn)
                Dim objStored As Specification = repo.Get(objSpec)
                If objStored IsNot Nothing Then
                    objSpec.Close()
                    objSpec = objStored
                    objSpec.URL = strPath
                End If
            End Using
            Using repo As New JobDetailsRepository(objSpec, conn)
                repo.FillBuildingAndProjectTypeStrings()
            End Using
            conn.Close()
        End Using
        objSpec.SetAndInitialiseSaveReminderManager(m_objSaveReminderManager)

        Try
            objSpec.MultiplayerManager.OpenSpecification(strPath, UserUtility.LoggedInUserID)
        Catch ex As SelmeLia.CustomExceptions.MultiplayerManagerDuplicateUserException
            RaiseEvent ShowDuplicateUserError(strPath)
            objSpec.Close()
            Return Nothing
        End Try

        If objProgress Is Nothing Then
            objSpec.CacheAccessor.PrimeCache()
        Else
            Dim e As New DoWorkEventArgs(objProgress)
            objSpec.CacheAccessor.PrimeCache(objProgress.Worker, e)
            If e.Cancel Then objProgress.Cancel = True
        End If

        m_objOpenSpecifications(strPath) = objSpec
        Return objSpec
    End Function

    ''' <summary>Releases the job file at <paramref name="strUrl"/>.</summary>
    Public Sub CloseSpecification(ByVal strUrl As String)
        ' A job saved under another name is found by the path it has now.
        Dim strKey As String = m_objOpenSpecifications.Where(Function(kv) String.Equals(kv.Key, strUrl, StringComparison.OrdinalIgnoreCase) OrElse
                                                                 String.Equals(kv.Value.URL, strUrl, StringComparison.OrdinalIgnoreCase)).Select(Function(kv) kv.Key).FirstOrDefault()
        If strKey IsNot Nothing Then
            m_objOpenSpecifications(strKey).Close()
            m_objOpenSpecifications.Remove(strKey)
        End If
    End Sub

    ''' <summary>Runs the upgrades of the specification updater from the file's version up to this one's.</summary>
    Private Shared Sub UpgradeSpecification(ByVal strPath As String)
        Dim objUpdater As New IxroTec.clsSpecificationUpdater()
        Try
            If objUpdater.LoadUpdateXmlFile() AndAlso objUpdater.LoadSpecFile(strPath) Then
                Dim strUpdateInfo As String = String.Empty
                If objUpdater.Update(strUpdateInfo, New Version(DATABASE_VERSION)) = IxroTec.clsSpecificationUpdater.UpdateResult.FAILED Then
                    Throw New DorvaBexException($"The job file {strPath} could not be brought up to date: {strUpdateInfo}")
                End If
                ' The updater runs the steps only; the file takes the version it was brought up to.
                objUpdater.FileVersion = DATABASE_VERSION
            End If
        Finally
            objUpdater.DisconnectFromSpec()
        End Try
    End Sub

    Private Shared Function ReadSchemaScript() As String
        Using stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(SCHEMA_RESOURCE)
            Using reader As New StreamReader(stream)
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

End Class
