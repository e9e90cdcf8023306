Namespace Settings

    Public MustInherit Class OnlineResourceSettings
        ''' <summary>
        ''' A process-wide switch, False until a caller sets UseBackUpServer. Every
        ''' WebServiceEndpointName_ getter and QUAVOVEXGuidanceURL read it at call time, so they
        ''' return primary names and keys until the switch is set.
        ''' </summary>
        Private Shared _UseBackUpServer As Boolean
        ''' <summary>
        ''' The field has no As clause, so it is typed Object and each GetUrl call below is bound
        ''' late at run time. All URL properties of this class share this one instance.
        ''' </summary>
        Private Shared _configurationManager = New QUAVOVEXSpecificationUtil.QUAVOVEXConfigurationManager()

        ''' <summary>
        ''' Setting the flag only affects later reads. Names or URLs that a caller has already
        ''' fetched and kept are not refreshed.
        ''' </summary>
        Public Shared Property UseBackUpServer As Boolean
            Get
                Return _UseBackUpServer
            End Get
            Set(value As Boolean)
                _UseBackUpServer = value
            End Set
        End Property

        ''' <summary>
        ''' Each access calls GetUrl again with the WebFontsUrl key, so nothing is cached. Unlike
        ''' the endpoint names, the result does not depend on UseBackUpServer.
        ''' </summary>
        Public Shared ReadOnly Property WebFontsURL As String
            Get
                Return _configurationManager.GetUrl("WebFontsUrl")
            End Get
        End Property

        ''' <summary>
        ''' This also ignores the backup flag. The URL is looked up by the RSSFeedURL key every time
        ''' the property is read.
        ''' </summary>
        Public Shared ReadOnly Property RSSFeedUrl As String
            Get
                Return _configurationManager.GetUrl("RSSFeedURL")
            End Get
        End Property


        ''' <summary>
        ''' Chooses between the primary and backup endpoint configuration names. With
        ''' UseBackUpServer False the result is BasicHttpBinding_SuggestedValues; with True it is
        ''' BasicHttpBinding_SuggestedValuesBackup. Callers get only the name, which they resolve to
        ''' an endpoint elsewhere.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_SuggestedValues As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_SuggestedValues
                Else
                    Return SecondaryWebServiceEndpointName_SuggestedValues
                End If
            End Get
        End Property

        ''' <summary>
        ''' This uses the same switch for ExternalDocuments. False gives
        ''' BasicHttpBinding_ExternalDocuments, and True gives
        ''' BasicHttpBinding_ExternalDocumentsBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_ExternalDocuments As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_ExternalDocuments
                Else
                    Return SecondaryWebServiceEndpointName_ExternalDocuments
                End If
            End Get
        End Property

        ''' <summary>
        ''' False yields BasicHttpBinding_CAWSService and True yields
        ''' BasicHttpBinding_CAWSServiceBackup. The suffix always follows the full service part,
        ''' including the word Service.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_CAWSService As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_CAWSService
                Else
                    Return SecondaryWebServiceEndpointName_CAWSService
                End If
            End Get
        End Property

        ''' <summary>
        ''' False yields BasicHttpBinding_Uniclass2015MappingService and True yields
        ''' BasicHttpBinding_Uniclass2015MappingServiceBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_Uniclass2015MappingService As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_Uniclass2015MappingService
                Else
                    Return SecondaryWebServiceEndpointName_Uniclass2015MappingService
                End If
            End Get
        End Property

        ''' <summary>
        ''' The flag selects BasicHttpBinding_SuggestedEntities or
        ''' BasicHttpBinding_SuggestedEntitiesBackup. Each call reads the flag afresh.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_SuggestedEntities As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_SuggestedEntities
                Else
                    Return SecondaryWebServiceEndpointName_SuggestedEntities
                End If
            End Get
        End Property

        ''' <summary>
        ''' The flag selects BasicHttpBinding_ClauseDownloadService or
        ''' BasicHttpBinding_ClauseDownloadServiceBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_ClauseDownloadService As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_ClauseDownloadService
                Else
                    Return SecondaryWebServiceEndpointName_ClauseDownloadService
                End If
            End Get
        End Property

        ''' <summary>
        ''' The flag selects BasicHttpBinding_LinkResolver or BasicHttpBinding_LinkResolverBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_LinkResolver As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_LinkResolver
                Else
                    Return SecondaryWebServiceEndpointName_LinkResolver
                End If
            End Get
        End Property
        ''' <summary>
        ''' This is a configuration URL, not an endpoint name. It has no backup variant and is
        ''' always read with the COBieResources key.
        ''' </summary>
        Public Shared ReadOnly Property COBieResources As String
            Get
                Return _configurationManager.GetUrl("COBieResources")
            End Get
        End Property
        ''' <summary>
        ''' The flag selects BasicHttpBinding_UserGuidance or BasicHttpBinding_UserGuidanceBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_UserGuidance As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_UserGuidance
                Else
                    Return SecondaryWebServiceEndpointName_UserGuidance
                End If
            End Get
        End Property

        ''' <summary>
        ''' The flag selects BasicHttpBinding_OfficeValues or BasicHttpBinding_OfficeValuesBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_OfficeValues As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_OfficeValues
                Else
                    Return SecondaryWebServiceEndpointName_OfficeValues
                End If
            End Get
        End Property

        ''' <summary>
        ''' The flag selects BasicHttpBinding_ErrorReport or BasicHttpBinding_ErrorReportBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_ErrorReport As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_ErrorReport
                Else
                    Return SecondaryWebServiceEndpointName_ErrorReport
                End If
            End Get
        End Property

        ''' <summary>
        ''' The flag selects BasicHttpBinding_Validate or BasicHttpBinding_ValidateBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_Validate As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_Validate
                Else
                    Return SecondaryWebServiceEndpointName_Validate
                End If
            End Get
        End Property

        ''' <summary>
        ''' The flag selects BasicHttpBinding_OfficeMasters or BasicHttpBinding_OfficeMastersBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_OfficeMasters As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_OfficeMasters
                Else
                    Return SecondaryWebServiceEndpointName_OfficeMasters
                End If
            End Get
        End Property

        ''' <summary>
        ''' The flag selects BasicHttpBinding_SuperBox or BasicHttpBinding_SuperBoxBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_SuperBox As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_SuperBox
                Else
                    Return SecondaryWebServiceEndpointName_SuperBox
                End If
            End Get
        End Property

        ''' <summary>
        ''' This is the one switched pair without the BasicHttpBinding_ prefix. False gives
        ''' WsHttpBinding, and True gives WsHttpBindingBackup.
        ''' </summary>
        Public Shared ReadOnly Property WebServiceEndpointName_Licencing As String
            Get
                If UseBackUpServer = False Then
                    Return PrimaryWebServiceEndpointName_Licencing
                Else
                    Return SecondaryWebServiceEndpointName_Licencing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Here the backup flag changes the configuration key rather than a name, choosing
        ''' QUAVOVEXGuidanceURL or QUAVOVEXGuidanceURLBackup. StatSettings.QUAVOVEXBeacon builds its
        ''' default from this value, so the flag moves that default too.
        ''' </summary>
        Public Shared ReadOnly Property QUAVOVEXGuidanceURL As String
            Get
                If UseBackUpServer = False Then
                    Return _configurationManager.GetUrl("QUAVOVEXGuidanceURL")
                Else
                    Return _configurationManager.GetUrl("QUAVOVEXGuidanceURLBackup")
                End If
            End Get
        End Property

        ''' <summary>
        ''' The key is fixed and has no backup variant. Each read asks the configuration manager
        ''' again.
        ''' </summary>
        Public Shared ReadOnly Property HelpURL As String
            Get
                Return _configurationManager.GetUrl("JalriVikHelpUrl")
            End Get
        End Property

        ''' <summary>
        ''' The key is fixed, the value is unaffected by UseBackUpServer, and it is looked up on
        ''' every access.
        ''' </summary>
        Public Shared ReadOnly Property LicenseAdminUtilityURL As String
            Get
                Return _configurationManager.GetUrl("QUAVOVEXLicenseAdminURL")
            End Get
        End Property

        ''' <summary>web service Endpoint Address Configuration Name for the search service</summary>
        ''' <remarks>this configuration name is expected to exist in config file</remarks>
        Public Shared ReadOnly Property SearchWelroNorEndpoint As String
            Get
                ' This ignores UseBackUpServer entirely and always gives
                ' BasicHttpBinding_ISearchWelroNor.
                Return String.Concat("BasicHttpBinding_", "ISearchWelroNor")
            End Get
        End Property

#Region "Web Services Endpoint Names"

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for SuggestedValues service
        ''' </summary>
        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_SuggestedValues As String
            Get
                ' Apart from Licencing, the primary names are the prefix BasicHttpBinding_
                ' followed by the service name. Each matching Secondary property appends Backup
                ' after the service name.
                Return String.Concat("BasicHttpBinding_", "SuggestedValues")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for ExternalDocuments service
        ''' </summary>
        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_ExternalDocuments As String
            Get
                Return String.Concat("BasicHttpBinding_", "ExternalDocuments")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for CAWS service
        ''' </summary>
        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_CAWSService As String
            Get
                Return String.Concat("BasicHttpBinding_", "CAWSService")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for Uniclass2015Mapping service
        ''' </summary>
        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_Uniclass2015MappingService As String
            Get
                Return String.Concat("BasicHttpBinding_", "Uniclass2015MappingService")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for SuggestedEntities service
        ''' </summary>
        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_SuggestedEntities As String
            Get
                Return String.Concat("BasicHttpBinding_", "SuggestedEntities")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for ClauseDownload service
        ''' </summary>
        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_ClauseDownloadService As String
            Get
                Return String.Concat("BasicHttpBinding_", "ClauseDownloadService")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for LinkResolver service
        ''' </summary>
        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_LinkResolver As String
            Get
                Return String.Concat("BasicHttpBinding_", "LinkResolver")
            End Get
        End Property

        ''' <summary>
        ''' This has no summary like its neighbours but follows the same pattern. The name is
        ''' returned when UseBackUpServer is False.
        ''' </summary>
        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_UserGuidance As String
            Get
                Return String.Concat("BasicHttpBinding_", "UserGuidance")
            End Get
        End Property

        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_OfficeValues As String
            Get
                Return String.Concat("BasicHttpBinding_", "OfficeValues")
            End Get
        End Property

        ''' <summary>
        ''' This is a URL from the configuration manager, not an endpoint name, and it has no backup
        ''' variant even though it sits in this region.
        ''' </summary>
        Public Shared ReadOnly Property MappingWebAPI As String
            Get
                Return _configurationManager.GetUrl("MappingAPI")
            End Get
        End Property

        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_ErrorReport As String
            Get
                Return String.Concat("BasicHttpBinding_", "ErrorReport")
            End Get
        End Property

        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_Validate As String
            Get
                Return String.Concat("BasicHttpBinding_", "Validate")
            End Get
        End Property

        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_Licencing As String
            Get
                ' Returned as it stands, without the BasicHttpBinding_ prefix used by the other
                ' primary names.
                Return "WsHttpBinding"
            End Get
        End Property

        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_OfficeMasters As String
            Get
                Return String.Concat("BasicHttpBinding_", "OfficeMasters")
            End Get
        End Property

        Private Shared ReadOnly Property PrimaryWebServiceEndpointName_SuperBox As String
            Get
                Return String.Concat("BasicHttpBinding_", "SuperBox")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for SuggestedValues service
        ''' </summary>
        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_SuggestedValues As String
            Get
                ' Secondary names keep the primary name and add Backup, so the two sets pair one
                ' to one by service.
                Return String.Concat("BasicHttpBinding_", "SuggestedValuesBackup")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for ExternalDocuments service
        ''' </summary>
        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_ExternalDocuments As String
            Get
                Return String.Concat("BasicHttpBinding_", "ExternalDocumentsBackup")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for CAWS service
        ''' </summary>
        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_CAWSService As String
            Get
                Return String.Concat("BasicHttpBinding_", "CAWSServiceBackup")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for Uniclass2015Mapping service
        ''' </summary>
        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_Uniclass2015MappingService As String
            Get
                Return String.Concat("BasicHttpBinding_", "Uniclass2015MappingServiceBackup")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for SuggestedEntities service
        ''' </summary>
        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_SuggestedEntities As String
            Get
                Return String.Concat("BasicHttpBinding_", "SuggestedEntitiesBackup")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for ClauseDownload service
        ''' </summary>
        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_ClauseDownloadService As String
            Get
                Return String.Concat("BasicHttpBinding_", "ClauseDownloadServiceBackup")
            End Get
        End Property

        ''' <summary>
        ''' used in configuration file to use the BasicHttpBinding Endpoint 
        ''' for LinkResolver service
        ''' </summary>
        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_LinkResolver As String
            Get
                Return String.Concat("BasicHttpBinding_", "LinkResolverBackup")
            End Get
        End Property

        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_UserGuidance As String
            Get
                Return String.Concat("BasicHttpBinding_", "UserGuidanceBackup")
            End Get
        End Property


        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_OfficeValues As String
            Get
                Return String.Concat("BasicHttpBinding_", "OfficeValuesBackup")
            End Get
        End Property

        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_ErrorReport As String
            Get
                Return String.Concat("BasicHttpBinding_", "ErrorReportBackup")
            End Get
        End Property

        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_Validate As String
            Get
                Return String.Concat("BasicHttpBinding_", "ValidateBackup")
            End Get
        End Property

        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_OfficeMasters As String
            Get
                Return String.Concat("BasicHttpBinding_", "OfficeMastersBackup")
            End Get
        End Property

        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_SuperBox As String
            Get
                Return String.Concat("BasicHttpBinding_", "SuperBoxBackup")
            End Get
        End Property

        Private Shared ReadOnly Property SecondaryWebServiceEndpointName_Licencing As String
            Get
                ' This is the backup counterpart of WsHttpBinding, again without the
                ' BasicHttpBinding_ prefix.
                Return "WsHttpBindingBackup"
            End Get
        End Property

#End Region '"Web Services Endpoint Names"

    End Class

End Namespace
