Imports ElteNex.QUAVOVEXOnlineService

Namespace AboutApp.ViewModel

    ''' <summary>
    ''' This page shows the last successful poll dates beside the client and server clocks. Every
    ''' value falls back to "-" while no specification is set.
    ''' </summary>
    Public Class UpdateDiagnosticsViewModel
        Inherits PageViewModelBase

#Region "Events & Delegates"

        Public Event ForceValidateCheck()

#End Region

#Region "Properties"

        ''' <summary>
        ''' Gets the name of this class
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property Name As String
            Get
                Return "UpdateDiagnostics"
            End Get
        End Property

        ''' <summary>
        ''' Gets the product name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ProductName As String
            Get
                Return ApplicationInfo.ProductName
            End Get
        End Property

        ''' <summary>
        ''' Gets the product version
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ProductVersion As String
            Get
                Return ApplicationInfo.Version.ToString
            End Get
        End Property

        ''' <summary>
        ''' Gets the last checked date and time of the specification (used for checking for the standard QUAVOVEX updates)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property LastCheckedQUAVOVEX As String
            Get
                ' For example, 14:05:09 is shown as "2:05:09pm", and day and month have no leading
                ' zeros. ToLower also lowercases the suffix, and the tt designator follows the
                ' current culture.
                If CurrentSpecification IsNot Nothing Then
                    'Retrieve last polledon date from specification, use the server id QUAVOVEX and return value
                    Return String.Format("{0:h:mm:sstt, d/M/yyyy} (server time)",
                                     CurrentSpecification.GetLastSuccessfulPollDate("QUAVOVEX")).ToLower()
                Else
                    Return "-"
                End If

            End Get
        End Property

        ''' <summary>
        ''' Gets the last checked date and time of the specification (used for checking for the cloud updates)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property LastCheckedCloud As String
            Get
                ' This uses the same format as the standard check, but the lookup is keyed by the
                ' office master server id set through the owning control.
                If CurrentSpecification IsNot Nothing Then
                    'Retrieve last polledon date from specification, use server id and return value
                    Return String.Format("{0:h:mm:sstt, d/M/yyyy} (server time)",
                                     CurrentSpecification.GetLastSuccessfulPollDate(CurrentOfficeMasterServerID)).ToLower()
                Else
                    Return "-"
                End If

            End Get
        End Property

        ''' <summary>
        ''' Gets the client time
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ClientTime As String
            Get
                ' Date.Now does not need a specification, but it is still hidden with the other
                ' values when none is set.
                If CurrentSpecification IsNot Nothing Then
                    Return String.Format("{0:h:mm:sstt, d/M/yyyy}", Date.Now).ToLower()
                Else
                    Return "-"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets the server time
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ServerTime As String
            Get
                If CurrentSpecification IsNot Nothing Then
                    ' Every read creates a new service client and makes a synchronous call, and
                    ' the Using block disposes the client after the value is formatted. If the
                    ' call fails, the exception leaves the getter.
                    Using oService As New ValidateClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_Validate)
                        Return String.Format("{0:h:mm:sstt, d/M/yyyy}", oService.GetCurrentServerTime()).ToLower()
                    End Using
                Else
                    Return "-"
                End If
            End Get
        End Property

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Raises the force validate check event, so the highest level view knows to try and update the specification from online data
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub CheckUpdates()
            ' This only raises the event. The update check itself is done by whoever handles
            ' ForceValidateCheck further up.
            RaiseEvent ForceValidateCheck()
        End Sub

#End Region

    End Class

End Namespace
