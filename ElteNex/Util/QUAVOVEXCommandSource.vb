' Pairs a DotNetBar command with the parameter to pass to it, so code that expects an
' ICommandSource can be given both together.
Imports DevComponents.DotNetBar

Namespace Util
Public Class QUAVOVEXCommandSource
    Implements ICommandSource

    Private m_objCommand As DevComponents.DotNetBar.Command
    Private m_objParameter As Object

    ''' <summary>
    ''' Both values are stored as given; nothing here runs the command.
    ''' </summary>
    Public Sub New(objCommand As Command, objParameter As Object)
        Me.Command = objCommand
        Me.CommandParameter = objParameter
    End Sub

    Public Property Command As ICommand Implements ICommandSource.Command
        Set(value As ICommand)
            m_objCommand = value
        End Set
        Get
            Return m_objCommand
        End Get
    End Property

    Public Property CommandParameter As Object Implements ICommandSource.CommandParameter
        Set(value As Object)
            m_objParameter = value
        End Set
        Get
            Return m_objParameter
        End Get
    End Property

End Class
End Namespace
