Imports DorvaBex
Imports SollaZa.AboutApp.ViewModel

Namespace AboutApp

    ''' <summary>
    ''' This control keeps no state of its own beyond the viewmodel. It forwards navigation calls
    ''' down and relays viewmodel events up, so opening links and running update checks are left to
    ''' the host.
    ''' </summary>
    Public Class ucAbout

#Region "Properties"

        Dim WithEvents m_objViewModel As UserControlViewModel

#End Region

#Region "Events & Delegates"

        Public Event HyperLinkClicked(ByVal strUrl As String)
        Public Event IsBusyChanged(ByVal bIsBusy As Boolean)
        Public Event ForceValidateCheck()

#End Region

#Region "Constructor"

        Public Sub New()

            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            ' Assign Owner and create a new viewmodel for this control, set the DataContext
            ViewModelBase.Owner = Me
            ' Owner is Shared on ViewModelBase, so a second ucAbout replaces it for every
            ' viewmodel. It is assigned before the viewmodel is created so that construction
            ' already sees this control.
            m_objViewModel = New UserControlViewModel()
            Me.DataContext = m_objViewModel

        End Sub

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Sets the current application info into the ViewModelBase
        ''' </summary>
        ''' <param name="objApplicationInfo"></param>
        ''' <remarks></remarks>
        Public Sub SetApplicationInfo(ByVal objApplicationInfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo)
            ' ApplicationInfo is Shared on ViewModelBase, so it applies to all pages at once. The
            ' about page reads it without a null check, so this must run before that page is
            ' bound.
            ViewModelBase.ApplicationInfo = objApplicationInfo
        End Sub

        ''' <summary>
        ''' Sets the current specification into the ViewModelBase
        ''' </summary>
        ''' <param name="objSpecification"></param>
        ''' <remarks></remarks>
        Public Sub SetCurrentSpecification(ByVal objSpecification As Specification)
            ' While this is Nothing, every update diagnostics value shows "-" and no server call
            ' is made.
            ViewModelBase.CurrentSpecification = objSpecification
        End Sub

        ''' <summary>
        ''' Sets the current Office Master Server ID into the ViewModelBase
        ''' </summary>
        ''' <param name="strOfficeMasterServerID"></param>
        ''' <remarks></remarks>
        Public Sub SetCurrentOfficeMasterServerID(ByVal strOfficeMasterServerID As String)
            ' This id keys the cloud poll date lookup on the update diagnostics page.
            ViewModelBase.CurrentOfficeMasterServerID = strOfficeMasterServerID
        End Sub

#Region "Navigation"

        ''' <summary>
        ''' Move ahead to the about page
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MoveToAboutPage()
            m_objViewModel.MoveToAboutPage()
        End Sub
        ''' <summary>
        ''' Move ahead to the file info page
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MoveToFileInfoPage()
            m_objViewModel.MoveToFileInfoPage()
        End Sub
        ''' <summary>
        ''' Move ahead to the diagnostics page
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MoveToDiagnosticsPage()
            m_objViewModel.MoveToDiagnosticsPage()
        End Sub
        ''' <summary>
        ''' Move ahead to the update diagnostics page
        ''' </summary>
        Public Sub MoveToUpdateDiagnosticsPage()
            m_objViewModel.MoveToUpdateDiagnosticsPage()
        End Sub
        ''' <summary>
        ''' Move ahead to the credits page
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MoveToCreditsPage()
            m_objViewModel.MoveToCreditsPage()
        End Sub

#End Region

#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Raise the HyperLinkClicked event, causing the site to display in the QUAVOVEX NETlink browser in a popup window
        ''' </summary>
        ''' <param name="strUrl">The url to display in the popup page</param>
        ''' <remarks></remarks>
        Private Sub Hyperlink_Click(ByVal strUrl As String)
            ' The url is not opened here. Whoever handles HyperLinkClicked decides how to show it.
            RaiseEvent HyperLinkClicked(strUrl)
        End Sub

#End Region

#Region "Viewmodel Events"

        ''' <summary>
        ''' Relay the ForceValidateCheck to the highest level. This event is raised when the user presses the "Check for updates"
        ''' button
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub m_objViewModel_ForceValidateCheck() Handles m_objViewModel.ForceValidateCheck
            RaiseEvent ForceValidateCheck()
        End Sub

        ''' <summary>
        ''' Relay the PageIsBusyChanged to the highest level. This event is raised when the viewmodel has done something in the background,
        ''' and the main application should provide feedback that this is happening
        ''' </summary>
        ''' <param name="bIsBusy"></param>
        ''' <remarks></remarks>
        Private Sub m_objViewModel_PageIsBusyChanged(ByVal bIsBusy As Boolean) Handles m_objViewModel.PageIsBusyChanged
            RaiseEvent IsBusyChanged(bIsBusy)
        End Sub

#End Region

    End Class

End Namespace
