Imports System.Threading
Imports DorvaBex
Imports ElteNex.UI

''' <summary>
''' The first piece of the job navigator: its modes and the state the other pieces share.
''' </summary>
Partial Public Class ucProjectNavigator
    Inherits UserControl
    Implements IEditorToolbar

    ''' <summary>
    ''' What the navigator shows: the job as a tree, as a list of systems, as a list only (with
    ''' check boxes, for the publish and select-content forms) or the results of a search.
    ''' </summary>
    Public Enum ProjectNavigatorModes
        TreeView = 0
        ListView = 1
        ListViewOnly = 2
        SearchResults = 3
    End Enum

    ''' <summary>
    ''' The heading the preliminaries clauses stand under when the job is searched.
    ''' </summary>
    Private Enum PrelimsHeading
        Preliminaries
    End Enum

    Private m_objUserSpecification As Specification
    Private m_objLicenceInfo As NorleZo.LicenceInfo
    Private _currentMode As ProjectNavigatorModes = ProjectNavigatorModes.TreeView
    Private m_boolIsPublishing As Boolean = False
    Private _cancellationTokenSource As CancellationTokenSource
    Private m_enumPrelimsTitle As PrelimsHeading = PrelimsHeading.Preliminaries

    Private WithEvents EditClauseCommand As DevComponents.DotNetBar.Command

End Class
