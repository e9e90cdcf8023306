''' <summary>
''' DXA is a twentieth of a point (1440 per inch); EMU is 914400 per inch and 360000 per centimetre.
''' </summary>
Public Class UnitConverter

    ''' <summary>
    ''' Converts the number of inches to EMU (English Metric Units).
    ''' EMUs are the standard unit of measurement in Open XML documents.
    ''' Note: 914400 EMU is equivalent to one inch.
    ''' </summary>
    ''' <param name="inches">The number of inches to convert to EMU.</param>
    ''' <returns>EMU</returns>
    Public Shared Function InchesToEMU(inches As Decimal) As Int64
        ' Converting the Decimal product to Int64 rounds to the nearest whole EMU, ties to even.
        Return inches * 914400
    End Function

    ''' <summary>
    ''' Converts the number of centimetres to EMU (English Metric Units).
    ''' EMUs are the standard unit of measurement in Open XML documents.
    ''' Note: 914400 EMU is equivalent to one inch which is 2.54 centimetres.
    ''' </summary>
    ''' <param name="centimetres">The number of centimetres to convert to EMU.</param>
    ''' <returns>EMU</returns>
    Public Shared Function CMToEMU(centimetres As Decimal) As Int64
        ' 360000 is 914400 / 2.54; 2.5 cm gives 900000.
        Return centimetres * 360000
    End Function

    ''' <summary>
    ''' Converts EMU (English Metric Units) to inches.
    ''' EMUs are the standard unit of measurement in Open XML documents. 914400 EMU is equivalent to one inch.
    ''' </summary>
    ''' <param name="emu">The EMU to convert to inches.</param>
    ''' <returns>Inches</returns>
    Public Shared Function EMUtoInches(emu As Int64) As Decimal
        ' The / operator divides as Double before conversion to Decimal; 457200 gives 0.5.
        Return emu / 914400
    End Function

    ''' <summary>
    ''' Converts EMU (English Metric Units) to centimetres.
    ''' EMUs are the standard unit of measurement in Open XML documents. 914400 EMU is equivalent to one inch which is 2.54 centimetres.
    ''' </summary>
    ''' <param name="emu">The EMU to convert to centimetres.</param>
    ''' <returns>Centimetres</returns>
    Public Shared Function EMUtoCM(emu As Int64) As Decimal
        Return emu / 360000
    End Function

    ''' <summary>
    ''' Converts DXA to inches using the following equation: DXA value / 20 / 72 = inches
    ''' </summary>
    ''' <param name="dxa">The DXA to convert into Inches.</param>
    ''' <returns>Inches</returns>
    Public Shared Function DxaToInches(dxa As Long) As Decimal
        Return dxa / 20 / 72
    End Function

    ''' <summary>
    ''' Converts DXA to centimetres using the following equation: DXA value / 20 / 72 X 2.54 = centimetres
    ''' </summary>
    ''' <param name="dxa">The DXA to convert into centimetres.</param>
    ''' <returns>centimetres</returns>
    Public Shared Function DxaToCM(dxa As Long) As Decimal
        ' 1440 dxa gives 2.54; 567 dxa gives about 1.0001.
        Return dxa / 20 / 72 * 2.54
    End Function

    ''' <summary>
    ''' Converts the number of inches to DXA using the following equation: inches X 72 X 20 = DXA value
    ''' </summary>
    ''' <param name="inches">The inches to convert into DXA.</param>
    ''' <returns>dxa</returns>
    Public Shared Function InchesToDxa(inches As Decimal) As Int64
        Return inches * 72 * 20
    End Function

    ''' <summary>
    ''' Converts the number of centimetres to DXA using the following equation: centimetres / 2.54 X 72 X 20 = DXA value
    ''' </summary>
    ''' <param name="centimetres">The centimetres to convert into DXA.</param>
    ''' <returns>dxa</returns>
    Public Shared Function CMToDxa(centimetres As Decimal) As Int64
        ' Rounded to the nearest dxa: 1 cm is 566.93, stored as 567.
        Return centimetres / 2.54 * 72 * 20
    End Function

    ''' <summary>
    ''' Converts the number of pixels to CM.
    ''' </summary>
    ''' <param name="pixels">The number of pixels convert to CM.</param>
    ''' <returns>CM</returns>
    Public Shared Function PixelsToCM(pixels As Integer) As Decimal
        ' 9525 EMU is one pixel at 96 DPI, so 96 pixels give 2.54 cm. The product is Integer
        ' arithmetic and overflows above 225457 pixels.
        Return EMUtoCM(pixels * 9525)
    End Function

End Class
