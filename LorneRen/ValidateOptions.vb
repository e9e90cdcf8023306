Imports DorvaBex
Imports QUAVOVEXLogging
Imports SelmeLia

''' <summary>
''' Holds the validate options of the open specification: whether update notifications are
''' suppressed or hidden. One shared instance is reused by every caller, and Init rebinds it to
''' a specification.
''' </summary>
Public Class ValidateOptions

    Private m_objSpecification As Specification

    ''' <summary>
    ''' Created on the first call to CurrentOptions and never replaced after that.
    ''' </summary>
    Private Shared objInstance As ValidateOptions 'static

    ''' <summary>
    ''' These start as False. After ResetCachedOptions they hold no value, and IsSuppressed and
    ''' IsHidden then throw until Init, a GetIs... call or a setter assigns one again.
    ''' </summary>
    Private m_cachedIsSuppressed As Boolean? = False
    Private m_cachedIsHidden As Boolean? = False

    'protected to stop accidental instantiation outside of this class
    Protected Sub New()

    End Sub

    Public Shared Function CurrentOptions() As ValidateOptions

        If objInstance Is Nothing Then
            objInstance = New ValidateOptions()
        End If

        Return objInstance
    End Function

    Public Sub Init(objSpecification As Specification)

        Me.m_objSpecification = objSpecification
        'set the state of isHidden and isSuppressed
        'cache to true if those options are set to true
        SetValidateStatusOnSpecOpen()
        ' Both steps re-read the options with bForceReRead True, so each one sees the database
        ' as it stands.
        SetValidateHiddenOnSpecOpen()

    End Sub

    Private Sub SetValidateStatusOnSpecOpen()

        ' An existing multiplayer flag wins over the options XML, and in that case the XML is
        ' not read at all.
        Dim objSuppressedFlag = m_objSpecification.MultiplayerManager.GetFlag(BinaryFlagType.ValidateSuppressed)

        If objSuppressedFlag Is Nothing Then
            'Load settings only if the spec is not suppressed.
            'If it is suppressed then the suppression info is in the
            'supression object, not in the options.

            'GetOptionsFromDB will always attempt to read the valiate options from the db.
            Dim options = CurrentOptions.GetOptionsFromDB(True)

            If options IsNot Nothing Then

                ' Each element's text must convert with CBool. SuppressValidate and
                ' UnsuppressValidate write it as "true" or "false".
                Dim suppressedOptions = options.<suppressed>

                If suppressedOptions.Where(Function(s) CBool(s.Value)).Any() Then

                    'We add this just for being complete in the spec. It can also highlight an error, if the spec is
                    'suppressed in options but not in the database.
                    Dim userid As String = options.<suppressed>.@userid
                    Dim display As String = options.<suppressed>.@displayuserid
                    Dim suppressdateinit As String = options.<suppressed>.@suppressdate
                    Dim dateSuppress As DateTime
                    ' If the stored date does not parse, dateSuppress stays DateTime.MinValue.
                    DateTime.TryParse(suppressdateinit, dateSuppress)

                    ' Copies the suppression held in the options back into the multiplayer
                    ' flag.
                    m_objSpecification.MultiplayerManager.SuppressValidate(userid, dateSuppress)
                    IsSuppressed = True
                    Return
                Else
                    'must be unsuppressed
                    IsSuppressed = False
                    Return
                End If
            End If

            ' Options that could not be read count as not suppressed.
            IsSuppressed = False

        Else
            IsSuppressed = True

        End If

    End Sub

    Private Sub SetValidateHiddenOnSpecOpen()


        Dim hiddenFlag = m_objSpecification.MultiplayerManager.GetFlag(BinaryFlagType.ValidateHidden)

        If hiddenFlag Is Nothing Then
            'Load settings only if the spec is not hidden.

            'GetOptionsFromDB will always attempt to read the valiate options from the db.
            Dim options = CurrentOptions.GetOptionsFromDB(True)

            If options IsNot Nothing Then

                Dim hiddenOptions = options.<hidden>

                If hiddenOptions.Where(Function(s) CBool(s.Value)).Any() Then
                    ' Copies the hidden option back into the flag, so that later GetIsHidden
                    ' calls return True.
                    m_objSpecification.MultiplayerManager.SetValidateFlag(BinaryFlagType.ValidateHidden, 240, Nothing, Nothing)
                    IsHidden = True
                    Return
                Else
                    'must be unhidden
                    IsHidden = False
                    Return
                End If
            End If

            ' Options that could not be read count as not hidden.
            IsHidden = False
        Else
            IsHidden = True
        End If

    End Sub

    ''' <summary>
    ''' Get the options from the database for this specifiation
    ''' </summary>
    ''' <returns>the options element, or Nothing if the options could not be read</returns>
    Private Function GetOptionsFromDB(Optional bForceReRead As Boolean = False) As XElement
        Dim subelem As XElement = Nothing

        ' With no specification bound there is no database to read, so this returns an options
        ' element with no child elements, which reads as neither suppressed nor hidden.
        If m_objSpecification Is Nothing Then
            Dim options = <options/>
            options.Add("")
            Return options
        End If

        Try
            Dim strxml As String = m_objSpecification.GetValidateOptionsFromDb(bForceReRead)

            If Not String.IsNullOrEmpty(strxml) Then
                subelem = XElement.Parse(strxml)
            Else
                Dim options = <options/>
                options.Add("")
                subelem = options
            End If
        Catch ex As Exception
            ' On a read or parse failure the method returns Nothing, and callers then skip
            ' writing the options.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

        Return subelem
    End Function


    ''' <summary>
    ''' After this call the cached getters throw until a value is assigned again.
    ''' </summary>
    Public Sub ResetCachedOptions()
        m_cachedIsHidden = Nothing
        m_cachedIsSuppressed = Nothing
    End Sub

    Public Property IsSuppressed() As Boolean
        Get
            Return m_cachedIsSuppressed.Value
        End Get
        Set(value As Boolean)
            m_cachedIsSuppressed = value
        End Set
    End Property

    ''' <summary>
    ''' Refreshes the cache from the multiplayer flag. The flag, not the XML, decides the state.
    ''' </summary>
    Public Function GetIsSuppressed() As Boolean
        Dim sflag = m_objSpecification.MultiplayerManager.GetFlag(BinaryFlagType.ValidateSuppressed)

        If Not sflag Is Nothing Then
            m_cachedIsSuppressed = True
        Else
            m_cachedIsSuppressed = False
        End If

        Return IsSuppressed

    End Function

    ''' <summary>
    ''' Returns False and changes nothing if the specification is already suppressed. Earlier
    ''' suppressed elements are removed first, so only one remains for the attribute reads on
    ''' open.
    ''' </summary>
    Public Function SuppressValidate(userId As String) As Boolean

        If Not GetIsSuppressed() Then
            '
            ' already unsuppressed... Need to suppress ..
            '

            Dim options = CurrentOptions.GetOptionsFromDB(True)

            If options IsNot Nothing Then

                ' get rid of the old ones..
                options.<suppressed>.Remove()

                ' create the suppressed
                options.Add(<suppressed userid=<%= userId %> displayuserid=<%= userId %> suppressdate=<%= DateTime.Now %>><%= True %></suppressed>)

                'write options to db
                m_objSpecification.SetValidateOptionsInDb(options.ToString())
            End If

            ' The flag is set even when the options could not be read, so the state still
            ' changes without a stored record.
            m_objSpecification.MultiplayerManager.SuppressValidate(Nothing, Nothing)
            IsSuppressed = True

            Return True

        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Stores a suppressed element with text False rather than removing it, so the record keeps
    ''' who unsuppressed it and when. Returns False if the specification was not suppressed.
    ''' </summary>
    Public Function UnsuppressValidate(userId As String) As Boolean

        If GetIsSuppressed() Then

            Dim options = CurrentOptions.GetOptionsFromDB(True)

            If options IsNot Nothing Then
                'remove all previous suppressed options
                options.<suppressed>.Remove()
                'write the new value False onto the database (the add parameter value false, not the method UnsuppressValidate())
                ' store the new unsuppressed element
                options.Add(<suppressed userid=<%= userId %> displayuserid=<%= userId %> suppressdate=<%= DateTime.Now %>><%= False %></suppressed>)
                'write options to db
                m_objSpecification.SetValidateOptionsInDb(options.ToString())
            End If


            m_objSpecification.MultiplayerManager.UnsuppressValidate()
            IsSuppressed = False

            Return True

        End If

        Return False
    End Function

    ''' <summary>
    ''' The ByRef arguments are left untouched when no flag exists.
    ''' </summary>
    Public Function GetSuppressDetails(ByRef userId As String, ByRef timestamp As DateTime) As Boolean

        Dim sflag = m_objSpecification.MultiplayerManager.GetFlag(BinaryFlagType.ValidateSuppressed)
        If Not sflag Is Nothing Then
            userId = sflag.User
            timestamp = sflag.TimeStamp
            Return True
        End If

        Return False

    End Function

    Public Property IsHidden() As Boolean
        Get
            Return m_cachedIsHidden.Value
        End Get
        Set(value As Boolean)
            m_cachedIsHidden = value
        End Set
    End Property

    Public Function GetIsHidden() As Boolean

        Dim sflag = m_objSpecification.MultiplayerManager.GetFlag(BinaryFlagType.ValidateHidden)

        If Not sflag Is Nothing Then
            IsHidden = True
        Else
            IsHidden = False
        End If

        Return IsHidden

    End Function

    ''' <summary>
    ''' Does nothing when the specification is already in the requested state. The options are
    ''' written before the flag changes.
    ''' </summary>
    Public Sub SetIsHidden(ByVal strUserID As String, ByVal strUserDisplayID As String, bIsHidden As Boolean)

        If bIsHidden Then
            'going from not hidden to hidden
            If Not GetIsHidden() Then

                'write options to db
                SetHiddenOptionsInDB(strUserID, strUserDisplayID, bIsHidden)
                m_objSpecification.MultiplayerManager.SetValidateFlag(BinaryFlagType.ValidateHidden, 240, Nothing, Nothing)

                IsHidden = True
            End If

        Else
            'going from hidden to unhidden
            If GetIsHidden() Then
                'write options to db
                SetHiddenOptionsInDB(strUserID, strUserDisplayID, bIsHidden)
                m_objSpecification.MultiplayerManager.UnsetValidateFlag(BinaryFlagType.ValidateHidden)

                IsHidden = False
            End If
        End If
    End Sub

    Private Sub SetHiddenOptionsInDB(ByVal strUserID As String, ByVal strUserDisplayID As String, bIsHidden As Boolean)

        ' Unlike the suppress paths, this reads without forcing a re-read.
        Dim options = GetOptionsFromDB()

        If options IsNot Nothing Then
            'remove all previous hidden options
            options.<hidden>.Remove()
            ' store the new hidden element
            options.Add(<hidden userid=<%= strUserID %> displayuserid=<%= strUserDisplayID %> hiddendate=<%= DateTime.Now %>><%= bIsHidden %></hidden>)

            'write options to db
            m_objSpecification.SetValidateOptionsInDb(options.ToString())
        End If

    End Sub

#Region "User Permission Related Functions"
    ''' <summary>
    ''' Determines if the user canreceive notifications based on license permissions and suppressed/hidden status
    ''' </summary>
    ''' <param name="bCheckIfSuppressedOrHidden">Set to true if whether the spec is suppressed/hidden should be checked; otherwise, false</param>
    ''' <returns>true if this spec is allowed to receive notifications; otherwise, false</returns>
    Public Function HasPermissionToSeeNotifications(bCheckIfSuppressedOrHidden As Boolean) As Boolean
        ' And does not short-circuit, so the cached getters are read whenever the check is
        ' requested, and they throw after ResetCachedOptions.
        Dim bCanRecieveNotifications As Boolean = NorleZo.PermissionsManager.SharedManager.CanRecieveUpdateNotifications
        If bCheckIfSuppressedOrHidden Then
            bCanRecieveNotifications = bCanRecieveNotifications And (Not IsSuppressed) And (Not IsHidden)
        End If

        Return bCanRecieveNotifications
    End Function

    ''' <summary>
    ''' Determines if the user can update specifications based on license permissions and suppressed/hidden status
    ''' </summary>
    ''' <param name="bCheckIfSuppressedOrHidden">Set to true if whether the spec is suppressed/hidden should be checked; otherwise, false</param>
    ''' <returns>true if this specification may be updated; otherwise, false</returns>
    Public Function HasPermissionToUpdateSpecifications(Optional bCheckIfSuppressedOrHidden As Boolean = False) As Boolean
        Dim bCanUpdateSpecifications As Boolean = NorleZo.PermissionsManager.SharedManager.CanUpdateSpecifications
        If bCheckIfSuppressedOrHidden Then
            bCanUpdateSpecifications = bCanUpdateSpecifications And (Not IsSuppressed) And (Not IsHidden)
        End If

        Return bCanUpdateSpecifications
    End Function

    ''' <summary>
    ''' Determines if the user can update office master based on license permissions and suppressed/hidden status
    ''' </summary>
    ''' <param name="bCheckIfSuppressedOrHidden">Set to true if whether the spec is suppressed/hidden should be checked; otherwise, false</param>
    ''' <returns>true if this office master may be updated; otherwise, false</returns>
    Public Function HasPermissionToUpdateOfficeMaster(bCheckIfSuppressedOrHidden As Boolean) As Boolean
        Dim bCanUpdateOfficeMaster As Boolean = NorleZo.PermissionsManager.SharedManager.CanUpdateOfficeMasters
        If bCheckIfSuppressedOrHidden Then
            bCanUpdateOfficeMaster = bCanUpdateOfficeMaster And (Not IsSuppressed) And (Not IsHidden)
        End If

        Return bCanUpdateOfficeMaster
    End Function
#End Region

End Class
