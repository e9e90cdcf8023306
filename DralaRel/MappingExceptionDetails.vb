' Groups Uniclass2015MappedItem values into four separately settable sequences; the class only
' carries them and fills none itself.
#Region " Options "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

Imports System.Collections

Public Class MappingExceptionDetails
    ''' <summary>
    ''' Each property stays Nothing until a caller assigns it, so check before enumerating.
    ''' </summary>
    Public Property OneToOne As IEnumerable(Of Uniclass2015MappedItem)

    Public Property OneToMany As IEnumerable(Of Uniclass2015MappedItem)

    Public Property ValidQUAVOVEX As IEnumerable(Of Uniclass2015MappedItem)

    Public Property Unrecognised As IEnumerable(Of Uniclass2015MappedItem)
End Class
