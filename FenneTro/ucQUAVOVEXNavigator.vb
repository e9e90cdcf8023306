' Partial designer-style part of a WinForms user control that declares the navigator's state: its
' toolbar buttons, mode and licence fields, the events it raises to its host, the DotNetBar
' commands it shares, and two read-only service references. Dispose releases the designer
' component container and then always hands off to the base UserControl disposal.
Imports System.Windows.Forms
Imports System.Threading
Imports FenneTro.Contracts.Filters
Imports FenneTro.Services
Imports ElteNex
Imports DorvaBex
Imports ElteNex.UI
Imports QUAVOVEXSpecificationUtil
Imports NorleZo
Imports Microsoft.ApplicationInsights
Imports Microsoft.ApplicationInsights.DataContracts
Imports JalriVik.Contracts.Contexts

<System.Runtime.InteropServices.ComVisibleAttribute(True)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
<Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees MyBase.Dispose still runs if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True) and only when
            ' it was created; a Nothing container is skipped without error.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so Handles clauses can bind to these ButtonItems' events.
    ''' </summary>
    Friend WithEvents biClearSearch As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnViewPrelims As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnViewOfficeMasters As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnViewLandscape As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnViewStructure As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnViewServices As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnViewArchitecture As DevComponents.DotNetBar.ButtonItem

    Private _isSpecOpen As Boolean
    Private _browserMode As enumMode

    ''' <summary>
    ''' Uses the Dim form, which at class level is Private like the fields around it.
    ''' </summary>
    Dim m_bShowContextMenu As Boolean
    Private m_objCawsBrowserClauseType() As DorvaBex.Entity.enumEntityType

    ''' <summary>
    ''' Kept as one constant so every use of this column index refers to the same value.
    ''' </summary>
    Const ImageColumnIndex As Integer = 6

    Protected _licenceInfo As NorleZo.LicenceInfo

    Private _specification As DorvaBex.Specification

    ''' <summary>
    ''' Each event has its own delegate type; a RaiseEvent with no subscribers simply does nothing,
    ''' so the control works without a host listening.
    ''' </summary>
    Public Event ItemSelected As ItemSelectedEventHandler
    Public Event NoItemSelected As NoItemSelectedEventHandler
    Public Event AddSystemToSpec As AddSystemToSpecEventHandler
    Public Event AddSectionToSpec As AddSectionToSpecEventHandler
    Public Event AddClauseToOfficeMaster As AddClauseToOfficeMasterEventHandler
    Public Event LostConnection As LostConnectionEventHandler

    Public Event OpenOfficeMasterForEdit As OpenOfficeMasterForEditEventHandler
    Public Event RemoveOfficeMaster As RemoveOfficeMasterEventHandler

    Public Event SelectAddToJobWithSystems As SelectAddToJobWithSystemsEventHandler

    Public Event AddChildClauseToKeywordInSpec As AddChildClauseToKeywordInSpecEventHandler

    Public Event ForceLicenceTimerPing As ForceLicenceTimerPingEventHandler

    ''' <summary>
    ''' Nullable Guid, so Nothing stands for no value, distinct from any real Guid.
    ''' </summary>
    Private m_ClauseToDisable As Guid?

    ''' <summary>
    ''' One source held at class level: cancelling it signals every operation that was handed its
    ''' token.
    ''' </summary>
    Private _cancellationTokenSource As System.Threading.CancellationTokenSource

    ''' <summary>
    ''' Fixed string keys, so every place that creates or looks up these groups and the no-results
    ''' item matches exactly.
    ''' </summary>
    Private Const QuavovexGroupKey As String = "QUAVOVEX"
    Private Const OfficeMasterGroupKey As String = "OfficeMasters"
    Private Const InJobGroupKey As String = "InJob"
    Private Const NoResultsListViewItemName As String = "NoResults"

    Private _currentNavigationMode As QUAVOVEXNavigatorModes

    ''' <summary>
    ''' These Command fields are Public, so the host can assign or read them directly rather than
    ''' through properties.
    ''' </summary>
    Public RibbonAddToSpecCommand As DevComponents.DotNetBar.Command
    Public RibbonAddSectionToSpecCommand As DevComponents.DotNetBar.Command

    Public QUAVOVEXNavigatorAddToSpecCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorAddSectionToSpecCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorExpandCurrentNodeCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorExpandAllNodesCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorCollapseCurrentNodeCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorCollapseAllNodesCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorAddToOfficeMasterCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorRemoveOfficeMasterCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorOpenOfficeMasterCommand As DevComponents.DotNetBar.Command
    Public QUAVOVEXNavigatorAddToJobWithCommand As DevComponents.DotNetBar.Command
    Public RibbonAddToJobWithCommand As DevComponents.DotNetBar.Command

    Public RibbonAddToOfficeMasterCommand As DevComponents.DotNetBar.Command
    Public RibbonRemoveOfficeMasterCommand As DevComponents.DotNetBar.Command
    Public RibbonDuplicateOfficeMasterCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' ReadOnly: these service references can be assigned only in a constructor or initializer,
    ''' never replaced afterwards.
    ''' </summary>
    Private ReadOnly _quavovexSearchService As FenneTro.Services.QuavovexSearchService
    Private ReadOnly _quavovexCawsServiceProvider As FenneTro.Services.QuavovexCawsServiceProvider

End Class
