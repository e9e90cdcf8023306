Imports Microsoft.Win32
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Data
Imports System.ComponentModel
Imports System.IO
Imports ElteNex

Namespace StartPage
    <Obsolete("This class is now deprecated", True)>
    Partial Public Class ucStartPage

#Region "// Class Variables"
        Private m_objRecentDocuments As ObservableCollection(Of FileInfo)

#End Region

#Region "// Events"
        ''' <summary>
        ''' Signals that a new document should be created
        ''' </summary>
        Public Event NewDocument(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' Signals that a new document should be opened
        ''' </summary>
        Public Event OpenDocument(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' Signals that a document should be opened based on a given filename
        ''' </summary>
        Public Event OpenRecentDocument(ByVal sender As Object, ByVal strFileName As String)

        ''' <summary>
        ''' Signals that the user has clicked on a news item
        ''' </summary>
        Public Event NavigateToNewsItem(ByVal sender As Object, ByVal objUri As Uri)

#End Region

#Region "// Class Constructors"
        ''' <summary>
        ''' This is set while Loaded copies the stored settings into the checkboxes, so the
        ''' CheckedChanged handlers do not write the same values straight back.
        ''' </summary>
        Private m_bInitialising As Boolean

        ''' <summary>
        ''' Creates a new instance of the start page
        ''' </summary>
        Public Sub New()
            InitializeComponent()
        End Sub

#End Region

#Region "// Public Methods"
        ''' <summary>
        ''' Displays the list of recent documents on the start page
        ''' </summary>
        Public Sub DisplayRecentDocuments()
            ' Binding to an ObservableCollection lets the list follow additions and removals
            ' without calling this again.
            m_objRecentDocuments = Settings.MRULists.ObservableMRUDocuments
            ' Set the DataContext of our RecentDocuments list to be the observable collection
            RecentDocuments.DataContext = m_objRecentDocuments
        End Sub

        ''' <summary>
        ''' Refreshes the RSS feed
        ''' </summary>
        Public Sub RefreshRSSFeed()
            Dim objRSSFeed As XmlDataProvider = CType(Resources("RSSFeed"), XmlDataProvider)
            ' Assigning Source makes the provider reload the feed. New Uri throws if the stored
            ' URL is not a valid absolute URI.
            objRSSFeed.Source = New Uri(Settings.OnlineResourceSettings.RSSFeedUrl)
        End Sub
#End Region

#Region "// Private Methods"
        ''' <summary>
        ''' Initialise the start page when its loaded
        ''' </summary>
        Private Sub ucStartPage_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
            m_bInitialising = True

            chkCloseOnLoad.IsChecked = Settings.DisplaySettings.StartPageCloseOnLoad
            chkShowStartPage.IsChecked = Settings.DisplaySettings.StartPageShowOnStartUp

            ' Recent documents

            DisplayRecentDocuments()

            ' RSS feed
            RefreshRSSFeed()

            ' If RefreshRSSFeed throws, this line is skipped and later checkbox changes are never
            ' saved.
            m_bInitialising = False
        End Sub

        ''' <summary>
        ''' Handles user clicking on one of the hyperlinks in the news items
        ''' </summary>
        Private Sub Hyperlink_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            ' The sender must be a Hyperlink. Its NavigateUri is passed on as set and is Nothing
            ' if the link has none.
            RaiseEvent NavigateToNewsItem(Me, CType(sender, Hyperlink).NavigateUri)
        End Sub

        ''' <summary>
        ''' When the user clicks on a recent document item we want to raise an one open recent 
        ''' document event
        ''' </summary>
        Private Sub DocItem_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
            Dim strFileName As String

            ' This is late-bound: the Border's DataContext must be a FileInfo from the recent
            ' list, or FullName fails at run time.
            strFileName = CType(sender, Border).DataContext.FullName

            RaiseEvent OpenRecentDocument(Me, strFileName)
        End Sub

        ''' <summary>
        ''' Creates a new document event
        ''' </summary>
        Private Sub btnNewDocument_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
            ' This passes on the button and its event args as sender, unlike the other events,
            ' which send the start page.
            RaiseEvent NewDocument(sender, e)
        End Sub

        ''' <summary>
        ''' Create an open document event
        ''' </summary>
        Private Sub btnOpenDocument_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
            RaiseEvent OpenDocument(sender, e)
        End Sub

#End Region

#Region "// Public Properties"

        ''' <summary>
        ''' Selects whether the start page should automatically close once a document or
        ''' media item has been loaded
        ''' </summary>
        Public ReadOnly Property CloseOnLoad() As Boolean
            Get
                ' IsChecked is a nullable Boolean, so a Nothing (indeterminate) value throws when
                ' converted to Boolean here.
                Return chkCloseOnLoad.IsChecked
            End Get
        End Property

        ''' <summary>
        ''' Determines whether the start page should be shown when the application first comes
        ''' up.
        ''' </summary>
        Public ReadOnly Property ShowStartPage() As Boolean
            Get
                Return chkShowStartPage.IsChecked
            End Get
        End Property

        Private Sub chkCloseOnLoad_CheckedChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
            If m_bInitialising = False Then
                ' Each click writes straight to the stored setting once loading has finished.
                Settings.DisplaySettings.StartPageCloseOnLoad = chkCloseOnLoad.IsChecked
            End If
        End Sub

        Private Sub chkShowStartPage_CheckedChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
            If m_bInitialising = False Then
                Settings.DisplaySettings.StartPageShowOnStartUp = chkShowStartPage.IsChecked
            End If
        End Sub

        ''' <summary>
        ''' Gets a rss feed data provider to be used in the xaml.  This ensures that the
        ''' rss feed is up-to-date
        ''' </summary>
        Public ReadOnly Property RSSFeed() As XmlDataProvider
            Get
                Dim objRSSFeed As XmlDataProvider

                ' A new provider is created on every read, so each binding that reads this
                ' property fetches the feed again. It is separate from the RSSFeed resource that
                ' RefreshRSSFeed updates.
                objRSSFeed = New XmlDataProvider
                objRSSFeed.Source = New Uri(Settings.OnlineResourceSettings.RSSFeedUrl)

                Return objRSSFeed
            End Get
        End Property
#End Region

    End Class

End Namespace
