Namespace Settings

    Public MustInherit Class StatSettings
        Private Const REGLOC_STATS_SETTINGS As String = "Software\QUAVOVEX\QUAVOVEX Create\Stats"
        Private Const REGNAME_STATS_OPTOUT As String = "AnonStats"
        Private Const REGNAME_STATS_TRACKINGDOMAIN As String = "TrackingDomain"
        Private Const REGNAME_NBSBEACON_URL As String = "QUAVOVEXBeacon"

        Public Shared Property AnonymousStats As Boolean
            Get
                ' default to false so doesn't send stats
                Dim bTrackStats As Boolean
                ' A missing value reads as False through the default. Unparseable text also gives
                ' False, because TryParse leaves the result False on failure.
                Boolean.TryParse(RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_STATS_SETTINGS, REGNAME_STATS_OPTOUT, Boolean.FalseString), bTrackStats)
                Return bTrackStats
            End Get
            Set(value As Boolean)
                ' Boolean.ToString writes True or False, which the getter's TryParse reads back
                ' unchanged.
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_STATS_SETTINGS, REGNAME_STATS_OPTOUT, value.ToString)
            End Set
        End Property

        Public Shared Property TrackingDomain As String
            Get
                ' An empty string is returned when no domain has been stored.
                Return RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, StatSettings.REGLOC_STATS_SETTINGS, StatSettings.REGNAME_STATS_TRACKINGDOMAIN, "")
            End Get
            Set(value As String)
                'store tracking domain as string (so domain can be changed after deployment)
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_STATS_SETTINGS, REGNAME_STATS_TRACKINGDOMAIN, value)
            End Set
        End Property

        Public Shared ReadOnly Property DoubleTrack As Boolean
            Get
                Dim bDoubleTrack As Boolean
                Dim DefaultValue As String = Boolean.TrueString

                ' An empty DoubleTrack setting falls back to True, while any other text that
                ' TryParse rejects gives False. IIf evaluates both arms and returns Object, which
                ' is converted to String for TryParse.
                Boolean.TryParse(IIf(String.IsNullOrEmpty(My.Settings.DoubleTrack), DefaultValue, My.Settings.DoubleTrack), bDoubleTrack)

                Return bDoubleTrack
            End Get
        End Property

        Public Shared Property QUAVOVEXBeacon As String
            Get
                ' The default joins the guidance URL and the My.Settings beacon path with exactly
                ' one slash. For example, base/ plus beacon gives base/beacon, and base gets a
                ' slash added to give the same result. The guidance URL follows UseBackUpServer,
                ' so this default does too. IIf evaluates both arms, so GetUrl runs three times
                ' here.
                Dim strDefaultBeacon As String = IIf(Settings.OnlineResourceSettings.QUAVOVEXGuidanceURL.EndsWith("/"), OnlineResourceSettings.QUAVOVEXGuidanceURL + My.Settings.QUAVOVEXBeacon, OnlineResourceSettings.QUAVOVEXGuidanceURL + "/" + My.Settings.QUAVOVEXBeacon)
                ' A stored registry value replaces the computed default entirely.
                Return RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_STATS_SETTINGS, REGNAME_NBSBEACON_URL, strDefaultBeacon)
            End Get
            Set(value As String)
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_STATS_SETTINGS, REGNAME_NBSBEACON_URL, value)
            End Set
        End Property

    End Class
End Namespace
