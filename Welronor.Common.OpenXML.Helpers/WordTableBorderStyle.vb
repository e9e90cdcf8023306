' Holds one immutable border line type and width for a table style side; the parameterless
' constructor gives BorderValues.None with size 0, which is written as no border.
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class WordTableBorderStyle
    Private _Style As BorderValues = BorderValues.None
    Public ReadOnly Property Style() As BorderValues
        Get
            Return _Style
        End Get
    End Property

    Private _Size As Integer = 0
    Public ReadOnly Property Size() As Integer
        Get
            Return _Size
        End Get
    End Property

    Public Sub New(style As BorderValues, size As Integer)
        _Style = style
        _Size = size
    End Sub

    Public Sub New()

    End Sub

End Class
