Imports System.Web
Imports ElteNex.UI

''' <summary>
''' The QUAVOVEX Plus panel's web page: a QUAVOVEXWebBrowser filling the control, with the
''' licence details the Plus pages are asked with, and a search of the guidance site (RootUrl)
''' as the guidance browser does it.
''' </summary>
Public Class QUAVOVEXPlusBrowser
    Inherits UserControl

    Private Const USER_AGENT As String = "NextGen"
    Private Const PRODUCT_NAME As String = "QUAVOVEX Create"

    Private WithEvents m_objWebBrowser As QUAVOVEXWebBrowser

    Public Property RootUrl As String
    Public Property MachineKey As String
    Public Property LicenceKey As String
    Public Property DataSourceID As String
    Public Property UserAccountKey As String
    ''' <summary>The obfuscated web-site token of the licence (LicensingManager.GetObfuscatedWebSiteToken).</summary>
    Public Property LicenceToken As String

    Public Sub New()
        m_objWebBrowser = New QUAVOVEXWebBrowser()
        m_objWebBrowser.Dock = DockStyle.Fill
        m_objWebBrowser.ScriptErrorsSuppressed = True
        Me.Controls.Add(m_objWebBrowser)
    End Sub

    Public ReadOnly Property WebBrowser As QUAVOVEXWebBrowser
        Get
            Return m_objWebBrowser
        End Get
    End Property

    Public ReadOnly Property CanGoBack As Boolean
        Get
            Return m_objWebBrowser.CanGoBack
        End Get
    End Property

    Public ReadOnly Property CanGoForward As Boolean
        Get
            Return m_objWebBrowser.CanGoForward
        End Get
    End Property

    ''' <summary>
    ''' Searches the site for the text; the licence token travels in the posted form, not the URL.
    ''' </summary>
    Public Sub DoSearch(ByVal strSearchText As String)
        ' Tags are taken out: the search page refuses them.
        strSearchText = strSearchText.Replace("<", "").Replace(">", "")
        Dim strPostData As String = String.Format("UserAgent={0}&token={1}&q={2}&Product={3}&ver={4}",
                                                  USER_AGENT, HttpUtility.UrlEncode(If(LicenceToken, "")),
                                                  HttpUtility.UrlEncode(strSearchText.Trim), PRODUCT_NAME, Application.ProductVersion)
        m_objWebBrowser.Navigate(RootUrl & "/search.aspx", "_self", System.Text.Encoding.UTF8.GetBytes(strPostData),
                                 "Content-Type: application/x-www-form-urlencoded" & Environment.NewLine)
    End Sub

End Class
