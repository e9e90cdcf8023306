' Exposes DotNetBar commands that ask the host to open one of several project-detail editors, and
' reports the chosen editor through the ShowProjectDetailsEditor event. The constructor builds
' every editor command disabled, with one shared Executed handler, and then binds each command to
' one of the control's bar items. A bar-item click reaches ProjectDetailsShowEditor, which maps
' the firing command instance to an editor type and raises the event. OpenSpecification and
' CloseSpecification switch commands on and off as a specification is loaded and closed, and
' DisposeCommands detaches the handler and releases each editor command. SourceDocumentTag is a
' separate holder for a source document's ID, title and service level.
Imports ElteNex.Enums
Imports ElteNex.Enums.modEnum

Public Class ucJobDetails

#Region "Class Level Fields"

    ''' <summary>
    ''' Raised once per executed editor command; handlers receive the editor type chosen by
    ''' ProjectDetailsShowEditor, not the command object.
    ''' </summary>
    Public Event ShowProjectDetailsEditor(ByVal enumEditorType As modEnum.ProjectDetailEditorTypes)
    ''' <summary>
    ''' Public so the host can bind it to its own items; this control attaches no Executed handler
    ''' to it and manages only its Enabled state.
    ''' </summary>
    Public ProjectDetailsCommand As DevComponents.DotNetBar.Command
    ''' <summary>
    ''' Each editor command is identified by reference in ProjectDetailsShowEditor, so the instance
    ''' held in the field must be the one that fired for the right editor to be chosen.
    ''' </summary>
    Public ProjectDetailsShowGeneralEditorCommand As DevComponents.DotNetBar.Command
    Public ProjectDetailsShowContractEditorCommand As DevComponents.DotNetBar.Command
    Public ProjectDetailsShowDatesEditorCommand As DevComponents.DotNetBar.Command
    Public ProjectDetailsShowDocumentEditorCommand As DevComponents.DotNetBar.Command
    Public ProjectDetailsShowMoneyEditorCommand As DevComponents.DotNetBar.Command
    Public ProjectDetailsShowSectionsEditorCommand As DevComponents.DotNetBar.Command
    Public ProjectDetailsShowSpacesEditorCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Constructors"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The commands must exist before HookUpCommands assigns them; with these calls reversed,
        ' every bar item would receive Nothing as its Command.
        Me.InitialiseCommands()
        Me.HookUpCommands()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Shared handler for all seven editor commands, which finds the firing command through the
    ''' sender's Command and compares it by reference with each field. For example, a click on
    ''' biProjectDetailsMoney yields ProjectDetailsShowMoneyEditorCommand, so the event carries
    ''' Money. A sender that is not an ICommandSource is ignored and raises nothing.
    ''' </summary>
    Private Sub ProjectDetailsShowEditor(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is DevComponents.DotNetBar.ICommandSource Then
            ' DirectCast throws if the source's Command is not a DotNetBar Command; a Nothing
            ' Command passes the cast and then matches none of the branches.
            Dim objCommand As DevComponents.DotNetBar.Command = DirectCast(DirectCast(sender, DevComponents.DotNetBar.ICommandSource).Command, DevComponents.DotNetBar.Command)
            Dim enumEditorType As modEnum.ProjectDetailEditorTypes
            'what editor is to be shown
            If objCommand Is ProjectDetailsShowGeneralEditorCommand Then
                enumEditorType = ProjectDetailEditorTypes.General
            ElseIf objCommand Is ProjectDetailsShowContractEditorCommand Then
                enumEditorType = ProjectDetailEditorTypes.Contract
            ElseIf objCommand Is ProjectDetailsShowDatesEditorCommand Then
                enumEditorType = ProjectDetailEditorTypes.Dates
            ElseIf objCommand Is ProjectDetailsShowDocumentEditorCommand Then
                enumEditorType = ProjectDetailEditorTypes.Documents
            ElseIf objCommand Is ProjectDetailsShowMoneyEditorCommand Then
                enumEditorType = ProjectDetailEditorTypes.Money
            ElseIf objCommand Is ProjectDetailsShowSectionsEditorCommand Then
                enumEditorType = ProjectDetailEditorTypes.Sections
            ElseIf objCommand Is ProjectDetailsShowSpacesEditorCommand Then
                enumEditorType = ProjectDetailEditorTypes.Spaces
            End If
            ' The event is raised even when no branch matched, in which case the value passed is
            ' the enum's default.
            RaiseEvent ShowProjectDetailsEditor(enumEditorType)
        End If
    End Sub

    ''' <summary>
    ''' Every command starts disabled, so no editor can be requested before OpenSpecification runs.
    ''' All editor commands share one Executed handler, which tells them apart by instance.
    ''' </summary>
    Private Sub InitialiseCommands()
        Me.ProjectDetailsShowGeneralEditorCommand = New DevComponents.DotNetBar.Command()
        'disable all until a project is loaded
        Me.ProjectDetailsShowGeneralEditorCommand.Enabled = False
        AddHandler Me.ProjectDetailsShowGeneralEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor

        Me.ProjectDetailsShowContractEditorCommand = New DevComponents.DotNetBar.Command()
        'disable all until a project is loaded
        Me.ProjectDetailsShowContractEditorCommand.Enabled = False
        AddHandler Me.ProjectDetailsShowContractEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor

        Me.ProjectDetailsShowDatesEditorCommand = New DevComponents.DotNetBar.Command()
        'disable all until a project is loaded
        Me.ProjectDetailsShowDatesEditorCommand.Enabled = False
        AddHandler Me.ProjectDetailsShowDatesEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor

        Me.ProjectDetailsShowDocumentEditorCommand = New DevComponents.DotNetBar.Command()
        'disable all until a project is loaded
        Me.ProjectDetailsShowDocumentEditorCommand.Enabled = False
        AddHandler Me.ProjectDetailsShowDocumentEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor

        Me.ProjectDetailsShowMoneyEditorCommand = New DevComponents.DotNetBar.Command()
        'disable all until a project is loaded
        Me.ProjectDetailsShowMoneyEditorCommand.Enabled = False
        AddHandler Me.ProjectDetailsShowMoneyEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor

        Me.ProjectDetailsShowSectionsEditorCommand = New DevComponents.DotNetBar.Command()
        'disable all until a project is loaded
        Me.ProjectDetailsShowSectionsEditorCommand.Enabled = False
        AddHandler Me.ProjectDetailsShowSectionsEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor

        Me.ProjectDetailsShowSpacesEditorCommand = New DevComponents.DotNetBar.Command()
        'disable all until a project is loaded
        Me.ProjectDetailsShowSpacesEditorCommand.Enabled = False
        AddHandler Me.ProjectDetailsShowSpacesEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor

        ' The parent command gets no handler; only its Enabled state follows the editor commands.
        Me.ProjectDetailsCommand = New DevComponents.DotNetBar.Command()
        Me.ProjectDetailsCommand.Enabled = False
    End Sub

    ''' <summary>
    ''' Ties each bar item to its command, so clicking the item executes that command and reaches
    ''' ProjectDetailsShowEditor.
    ''' </summary>
    Private Sub HookUpCommands()
        Me.biProjectDetailsGeneral.Command = ProjectDetailsShowGeneralEditorCommand
        Me.biProjectDetailsContract.Command = ProjectDetailsShowContractEditorCommand
        Me.biProjectDetailsDates.Command = ProjectDetailsShowDatesEditorCommand
        Me.biProjectDetailsDocument.Command = ProjectDetailsShowDocumentEditorCommand
        Me.biProjectDetailsMoney.Command = ProjectDetailsShowMoneyEditorCommand
        Me.biProjectDetailsSections.Command = ProjectDetailsShowSectionsEditorCommand
        Me.biProjectDetailsSpaces.Command = ProjectDetailsShowSpacesEditorCommand
    End Sub

    ''' <summary>
    ''' Detaches the shared handler before disposing each command, then clears the field. A second
    ''' call would throw on the first RemoveHandler, because the fields are already Nothing, and
    ''' EnabledDisableCommands would fail afterwards for the same reason.
    ''' </summary>
    Private Sub DisposeCommands()
        RemoveHandler ProjectDetailsShowGeneralEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor
        Me.ProjectDetailsShowGeneralEditorCommand.Dispose()
        Me.ProjectDetailsShowGeneralEditorCommand = Nothing

        RemoveHandler Me.ProjectDetailsShowContractEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor
        Me.ProjectDetailsShowContractEditorCommand.Dispose()
        Me.ProjectDetailsShowContractEditorCommand = Nothing

        RemoveHandler Me.ProjectDetailsShowDatesEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor
        Me.ProjectDetailsShowDatesEditorCommand.Dispose()
        Me.ProjectDetailsShowDatesEditorCommand = Nothing

        RemoveHandler Me.ProjectDetailsShowDocumentEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor
        Me.ProjectDetailsShowDocumentEditorCommand.Dispose()
        Me.ProjectDetailsShowDocumentEditorCommand = Nothing

        RemoveHandler Me.ProjectDetailsShowMoneyEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor
        Me.ProjectDetailsShowMoneyEditorCommand.Dispose()
        Me.ProjectDetailsShowMoneyEditorCommand = Nothing

        RemoveHandler Me.ProjectDetailsShowSectionsEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor
        Me.ProjectDetailsShowSectionsEditorCommand.Dispose()
        Me.ProjectDetailsShowSectionsEditorCommand = Nothing

        RemoveHandler Me.ProjectDetailsShowSpacesEditorCommand.Executed, AddressOf Me.ProjectDetailsShowEditor
        Me.ProjectDetailsShowSpacesEditorCommand.Dispose()
        Me.ProjectDetailsShowSpacesEditorCommand = Nothing
    End Sub

    ''' <summary>
    ''' Enables the commands once a specification is open; it changes command state and nothing
    ''' else.
    ''' </summary>
    Public Sub OpenSpecification(ByVal objUserSpec As DorvaBex.Specification, ByVal objLicenceInfo As NorleZo.LicenceInfo)
        Me.EnabledDisableCommands(True)
    End Sub

    ''' <summary>
    ''' Returns the commands set by EnabledDisableCommands to disabled, matching their state before
    ''' any specification was opened.
    ''' </summary>
    Public Sub CloseSpecification()
        Me.EnabledDisableCommands(False)
    End Sub

    ''' <summary>
    ''' Sets General, Contract, Document, Spaces and the parent command to the given state. The
    ''' Dates, Money and Sections commands keep whatever Enabled value they already have, which is
    ''' False from InitialiseCommands unless changed elsewhere.
    ''' </summary>
    Private Sub EnabledDisableCommands(ByVal bEnable As Boolean)
        Me.ProjectDetailsShowGeneralEditorCommand.Enabled = bEnable
        Me.ProjectDetailsShowContractEditorCommand.Enabled = bEnable
        Me.ProjectDetailsShowDocumentEditorCommand.Enabled = bEnable
        Me.ProjectDetailsShowSpacesEditorCommand.Enabled = bEnable
        Me.ProjectDetailsCommand.Enabled = bEnable
    End Sub

#End Region

End Class

#Region "Public Helper Classes"
'this tag class is used to hold a source document
Public Class SourceDocumentTag

#Region "Class Level Fields"

    'unique source id
    Private _SourceID As Guid
    'string representing text of the node
    Private _Title As String
    'service level
    Private _ServiceLevel As Integer

#End Region

#Region "Constructors"

    ''' <summary>
    ''' default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Identifier of the source document, stored and returned as given.
    ''' </summary>
    Public Property SourceID() As Guid
        Get
            Return _SourceID
        End Get
        Set(ByVal Value As Guid)
            _SourceID = Value
        End Set
    End Property

    ''' <summary>
    ''' Text of the node that carries this tag; Nothing until it is set.
    ''' </summary>
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property

    ''' <summary>
    ''' Service level of the source document, 0 until set; any integer is accepted.
    ''' </summary>
    Public Property ServiceLevel() As Integer
        Get
            Return _ServiceLevel
        End Get
        Set(ByVal Value As Integer)
            _ServiceLevel = Value
        End Set
    End Property

#End Region

End Class
#End Region
