''' <summary>
''' Holds four on/off flags, one per cell edge, all false after construction.
''' WordTableRow.SetCellBorders reads them and gives each true edge a single-line border. Edges left
''' false get no border element, and a null instance adds no borders element at all.
''' </summary>
Public Class WordTableCellBorder

    Public Sub New()
        Me.Top = False
        Me.Bottom = False
        Me.Left = False
        Me.Right = False
    End Sub

    Private _Top As Boolean
    Public Property Top() As Boolean
        Get
            Return _Top
        End Get
        Set(value As Boolean)
            _Top = value
        End Set
    End Property

    Private _Bottom As Boolean
    Public Property Bottom() As Boolean
        Get
            Return _Bottom
        End Get
        Set(value As Boolean)
            _Bottom = value
        End Set
    End Property

    Private _Left As Boolean
    Public Property Left() As Boolean
        Get
            Return _Left
        End Get
        Set(value As Boolean)
            _Left = value
        End Set
    End Property

    Private _Right As Boolean
    Public Property Right() As Boolean
        Get
            Return _Right
        End Get
        Set(value As Boolean)
            _Right = value
        End Set
    End Property

End Class
