''' <summary>
''' Declares the class with an empty body, adding no members or behaviour here.
''' </summary>
Public Class frmRestToQUAVOVEX


End Class
