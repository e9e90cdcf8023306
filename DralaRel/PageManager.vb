Friend Class PageManager

    'singleton support:
    Private Shared m_objSharedManager As DralaRel.PageManager

    ''' <summary>
    ''' Returns Nothing until Reset or a constructor has run; after that it holds whichever instance
    ''' was constructed most recently.
    ''' </summary>
    Public Shared ReadOnly Property SharedManager() As DralaRel.PageManager
        Get
            Return m_objSharedManager
        End Get
    End Property

    ''' <summary>
    ''' Replaces the shared page layout with the defaults below, and any earlier instance is no
    ''' longer the shared one.
    ''' </summary>
    Friend Shared Sub Reset()
        m_objSharedManager = New PageManager()
    End Sub

    'define the default (QUAVOVEX) values:
    Private m_boolPageIsOrientatedPortrait As Boolean
    Private m_PageSize As QUAVOVEXRecognisedPageSizes
    Private m_boolShowCashColumns As Boolean
    Private m_intNumberOfCashColumns As Integer
    Private m_dblWidthOfEachCashColumnInCM As Double
    Private m_strArrCashColumTitles As String()
    Private m_dblMarginInCM_Top As Double
    Private m_dblMarginInCM_Bottom As Double
    Private m_dblMarginInCM_Left As Double
    Private m_dblMarginInCM_Right As Double
    Private m_boolSectionsStartNewPage As Boolean

    'define the basic paper sizes used in the software:
    Friend Enum QUAVOVEXRecognisedPageSizes
        ''' <summary>one of the three basic types of paper used in the UK</summary>
        A4
        ''' <summary>one of the three basic types of paper used in the UK</summary>
        A3
        ''' <summary>one of the three basic types of paper used in the UK</summary>
        A5
    End Enum

    ''' <summary>
    ''' Building any instance makes it the shared one. ShowCashColumns is left False, so the single
    ''' 1.5cm cash column is off by default.
    ''' </summary>
    Friend Sub New()
        'set the shared instance:
        m_objSharedManager = Me
        'set the QUAVOVEX default values:
        m_boolPageIsOrientatedPortrait = True                                          'we always print QUAVOVEX specifications in portrait
        m_PageSize = QUAVOVEXRecognisedPageSizes.A4
        m_dblWidthOfEachCashColumnInCM = 1.5
        m_intNumberOfCashColumns = 1
        ' Four title slots, so GetCashColumnTitle and SetCashColumnTitle accept column indexes 0
        ' to 3 only; NumberOfCashColumns is not limited to 4.
        m_strArrCashColumTitles = {"", "", "", ""}
        ' Only the constructor gives 2.5cm; the MarginInCM_Top getter falls back to 2cm for a zero
        ' or negative value.
        m_dblMarginInCM_Top = 2.5                                                          'QUAVOVEX docs are printed with a minimum of 25mm at the top
        m_dblMarginInCM_Bottom = 2
        m_dblMarginInCM_Left = 2
        m_dblMarginInCM_Right = 2
        m_boolSectionsStartNewPage = True
    End Sub

    ''' <summary>
    ''' returns TRUE if the page is portrait orientation, FALSE if it is landscape
    ''' </summary>
    ''' <value>TRUE by default</value>
    ''' <remarks>This is set to portrait USER</remarks>
    Friend Property IsPagePortraitOrientation() As Boolean
        Get
            Return m_boolPageIsOrientatedPortrait
        End Get
        Set(value As Boolean)
            m_boolPageIsOrientatedPortrait = value
        End Set
    End Property

    ''' <summary>
    ''' returns an standardised paper size (A3 or A4 or A5)
    ''' </summary>
    ''' <value>A4</value>
    ''' <remarks>Adjusting the page paper size should drive the dimensions of layouts</remarks>
    Friend Property PagePaperSize() As QUAVOVEXRecognisedPageSizes
        Get
            Return m_PageSize
        End Get
        Set(value As QUAVOVEXRecognisedPageSizes)
            m_PageSize = value
        End Set
    End Property

    ''' <summary>
    ''' returns TRUE if the user want to see cash columns, FAlSE otherwise
    ''' </summary>
    ''' <value>FALSE by default</value>
    ''' <remarks>requires a page resize with every alteration</remarks>
    Friend Property ShowCashColumns() As Boolean
        Get
            Return m_boolShowCashColumns
        End Get
        Set(value As Boolean)
            m_boolShowCashColumns = value
        End Set
    End Property

    ''' <summary>
    ''' returns the number of cash columns to display on each page: it will return 1 by default. To turn cash columns on or off use the property: ShowCashColumns
    ''' </summary>
    ''' <value>1</value>
    ''' <remarks>requires a page resize with every alteration</remarks>
    Friend Property NumberOfCashColumns() As Integer
        Get
            ' The setter accepts any value, and a negative one is clamped to 0 and stored on the
            ' next read, so setting -2 reads back as 0.
            If (m_intNumberOfCashColumns < 0) Then
                m_intNumberOfCashColumns = 0
            End If
            Return m_intNumberOfCashColumns
        End Get
        Set(value As Integer)
            m_intNumberOfCashColumns = value
        End Set
    End Property

    ''' <summary>
    ''' returns the width in centimeters of each cash column. If cash columns are not used this will return 0cms.
    ''' </summary>
    ''' <value>1.5cms</value>
    ''' <remarks>The default for this is 1.5cms. an alteration will always required a page resize</remarks>
    Friend Property WidthOfCashColumnInCM() As Double
        Get
            ' A zero or negative width reads back as 0 and is stored, so setting -1.5 reads back
            ' as 0.
            If (m_dblWidthOfEachCashColumnInCM <= 0) Then
                m_dblWidthOfEachCashColumnInCM = 0
            End If
            Return m_dblWidthOfEachCashColumnInCM
        End Get
        Set(value As Double)
            m_dblWidthOfEachCashColumnInCM = value
        End Set
    End Property

    ''' <summary>
    ''' returns the required title of the specified cash column (starts at 0, so max would be 3)
    ''' </summary>
    ''' <value>none</value>
    ''' <param name="intColumn">the column of interest</param>
    ''' <remarks>By default the cash column titles should be "" in each case. If the require 4 columns, but do not require a fouth title they should use a space ("") </remarks>
    Friend Function GetCashColumnTitle(intColumn As Integer) As String
        ' An index outside the array (for example 4 or -1), or a Nothing array, is caught and
        ' logged, and "" is returned instead of an exception.
        Try
            Return m_strArrCashColumTitles(intColumn)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.error, ex.Message)
            Return ""
        End Try
    End Function

    Friend Sub SetCashColumnTitle(intColumn As Integer, newTitle As String)
        ' An index outside the array is logged and the title is dropped; the array is never grown
        ' to fit.
        Try
            m_strArrCashColumTitles(intColumn) = newTitle
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' returns the top margin in Cms (at least 2.5cms for QUAVOVEX)
    ''' </summary>
    ''' <value>2.5cms</value>
    ''' <remarks>Standard QUAVOVEX prints have a top margin of 2.5cms</remarks>
    Friend Property MarginInCM_Top() As Double
        Get
            ' A zero or negative top margin falls back to 2cm, not the 2.5cm set by the
            ' constructor: setting 0 reads back as 2.
            If (m_dblMarginInCM_Top <= 0) Then
                m_dblMarginInCM_Top = 2
            End If
            Return m_dblMarginInCM_Top
        End Get
        Set(value As Double)
            m_dblMarginInCM_Top = value
        End Set
    End Property

    ''' <summary>
    ''' returns the bottom margin in Cms (at least 2.0 for QUAVOVEX)
    ''' </summary>
    ''' <value>2cms</value>
    Friend Property MarginInCM_Bottom() As Double
        Get
            ' A zero or negative bottom margin reads back as 2cm, and that value is stored.
            If (m_dblMarginInCM_Bottom <= 0) Then
                m_dblMarginInCM_Bottom = 2
            End If
            Return m_dblMarginInCM_Bottom
        End Get
        Set(value As Double)
            m_dblMarginInCM_Bottom = value
        End Set
    End Property

    ''' <summary>
    ''' returns the left margin in Cms (at least 2.0 for QUAVOVEX)
    ''' </summary>
    ''' <value>2cms</value>
    Friend Property MarginInCM_Left() As Double
        Get
            ' A zero or negative left margin reads back as 2cm, and that value is stored.
            If (m_dblMarginInCM_Left <= 0) Then
                m_dblMarginInCM_Left = 2
            End If
            Return m_dblMarginInCM_Left
        End Get
        Set(value As Double)
            m_dblMarginInCM_Left = value
        End Set
    End Property

    ''' <summary>
    ''' returns the right margin in Cms (at least 2.0 for QUAVOVEX)
    ''' </summary>
    ''' <value>2cms</value>
    Friend Property MarginInCM_Right() As Double
        Get
            ' A zero or negative right margin reads back as 2cm, and that value is stored.
            If (m_dblMarginInCM_Right <= 0) Then
                m_dblMarginInCM_Right = 2
            End If
            Return m_dblMarginInCM_Right
        End Get
        Set(value As Double)
            m_dblMarginInCM_Right = value
        End Set
    End Property

    ''' <summary>
    ''' do the sections start a new page?
    ''' </summary>
    ''' <value>TRUE by default</value>
    Friend Property StartSectionsOnNewPage() As Boolean
        Get
            Return m_boolSectionsStartNewPage
        End Get
        Set(value As Boolean)
            m_boolSectionsStartNewPage = value
        End Set
    End Property

    Friend Property CashColumnTitles() As String()
        Get
            ' Returns the array itself, so changing an element here changes the stored titles
            ' directly.
            Return m_strArrCashColumTitles
        End Get
        Set(value As String())
            ' A replacement array of a different length changes which indexes the title getter and
            ' setter accept.
            m_strArrCashColumTitles = value
        End Set
    End Property

End Class
