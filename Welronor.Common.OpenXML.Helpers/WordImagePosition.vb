''' <summary>
''' Holds where a picture goes: a wrap flag plus X and Y offsets in centimetres, all defaulting to
''' unwrapped at 0,0. WordImage reads IsWrapped to choose inline or anchored placement. When
''' anchored, it reads XinEMU and YinEMU, which convert the centimetre values through
''' UnitConverter.CMToEMU on every read rather than caching the result.
''' </summary>
Public Class WordImagePosition
    Private _IsWrapped As Boolean
    Private _XinCM As Decimal
    Private _YinCM As Decimal

    Public Sub New()
        IsWrapped = False
        XinCM = 0
        YinCM = 0
    End Sub

    Public Property IsWrapped() As Boolean
        Get
            Return _IsWrapped
        End Get
        Set(ByVal value As Boolean)
            _IsWrapped = value
        End Set
    End Property

    Public Property XinCM() As Decimal
        Get
            Return _XinCM
        End Get
        Set(ByVal value As Decimal)
            _XinCM = value
        End Set
    End Property

    Public Property YinCM() As Decimal
        Get
            Return _YinCM
        End Get
        Set(ByVal value As Decimal)
            _YinCM = value
        End Set
    End Property

    Public ReadOnly Property XinEMU() As Long
        Get
            Return UnitConverter.CMToEMU(XinCM)
        End Get
    End Property

    Public ReadOnly Property YinEMU() As Long
        Get
            Return UnitConverter.CMToEMU(YinCM)
        End Get
    End Property

End Class
