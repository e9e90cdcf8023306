Namespace AboutApp.ViewModel

    ''' <summary>
    ''' Represents the viewmodel for the about product page
    ''' </summary>
    ''' <remarks></remarks>
    Public Class AboutProductViewModel
        Inherits PageViewModelBase

#Region "Properties"

        ''' <summary>
        ''' Gets the name of this class
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property Name As String
            Get
                ' A fixed literal that the base page type uses as this page's name.
                Return "About product"
            End Get
        End Property

        ''' <summary>
        ''' Gets the current product name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ProductName As String
            Get
                ' There is no null check on ApplicationInfo, so SetApplicationInfo on the owning
                ' control must run first or this getter throws.
                Return ApplicationInfo.ProductName
            End Get
        End Property

        ''' <summary>
        ''' Gets the current product version
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ProductVersion As String
            Get
                Return ApplicationInfo.Version.ToString
            End Get
        End Property

        ''' <summary>
        ''' Gets the current company name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CompanyName As String
            Get
                Return ApplicationInfo.CompanyName
            End Get
        End Property

        ''' <summary>
        ''' Gets the current copyright
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Copyright As String
            Get
                Return ApplicationInfo.Copyright
            End Get
        End Property

        ''' <summary>
        ''' Gets the link text used for the contact link
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property LinkText As String
            Get
                Return "Contact QUAVOVEX"
            End Get
        End Property

        ''' <summary>
        ''' Gets the url to open when the about us option is selected
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property URL As String
            Get
                ' The address is a fixed literal, not read from settings or resources, so changing
                ' the contact page means changing it here.
                Return "http://www.company.example/corporate/contact.asp"
            End Get
        End Property

#End Region

    End Class

End Namespace
