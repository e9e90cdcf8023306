' Formats a file name for a XAML binding, stripping the extension only when the HideFileExt
' setting is on. As a markup extension it hands XAML one shared instance. Obsolete with error set
' to True makes any use of the type a compile error.
Imports System.Windows.Markup
Imports System.Globalization
Imports System.Windows.Data
Imports System.IO
Imports ElteNex

Namespace StartPage
    '''<summary>
    ''' Converter that truncates a filename to remove the filename extension
    ''' </summary>
    <Obsolete("This class is now deprecated", True)>
    Public Class StartPageFileNameConverter
        Inherits MarkupExtension
        Implements IValueConverter

        Private Shared _converter As StartPageFileNameConverter = Nothing

        ''' <summary>
        ''' Creates the shared instance lazily on the first call, and later calls return the same
        ''' object.
        ''' </summary>
        Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
            If _converter Is Nothing Then
                _converter = New StartPageFileNameConverter
            End If

            Return _converter
        End Function


        Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
            ' For example, C:\Docs\report.txt becomes report. With the setting off, the value
            ' passes through unchanged.
            If Settings.WindowsSettings.HideFileExt = True Then
                Return Path.GetFileNameWithoutExtension(value)
            Else
                Return value
            End If
        End Function

        Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            ' This always throws, so any binding that uses this converter must be one-way.
            Throw New NotImplementedException
        End Function
    End Class

End Namespace
