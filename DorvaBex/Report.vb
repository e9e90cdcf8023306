''' <summary>
''' Named report that groups entities through EntityReportLinkInfo records linked by ReportID.
''' </summary>
Public Class Report
    Inherits QUAVOVEXSpecObject


    ''' <summary>
    ''' Leaves every field at its default, so ReportEnum starts as CUSTOM (value 0) and no parent is
    ''' set; CreateReport is the path that also assigns an ID and a parent.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each call draws a new GUID, so two reports made here never compare equal through Equals.
    ''' ParentSpec must be set before GetEntities can read the cache.
    ''' </summary>
    Public Shared Function CreateReport(objParent As Specification) As Report
        Dim objReport As New Report
        objReport.ReportID = Guid.NewGuid()
        objReport.ParentSpec = objParent
        Return objReport
    End Function

#Region "Constructs"


    ''' <summary>
    ''' The members take implicit values 0 to 10 in declared order. Inserting or reordering members
    ''' changes the number of every later member.
    ''' </summary>
    Public Enum enumReportTypes
        ''' <summary>
        ''' CUSTOM is 0 and each later member counts up by one, so DESIGN is 1 and SELECTION is 2.
        ''' </summary>
        CUSTOM
        DESIGN
        SELECTION
        WORK_TO_EXISTING
        CONTRACTOR_DESIGN
        GENERIC_SPECIFICATION
        HEALTH_AND_SAFETY
        ENVIRONMENTAL_ISSUES
        CONTRACTURAL_ARRANGEMENTS
        PRELIM_CONTRACT_CODE
        ''' <summary>
        ''' OFFICE_MASTER_TAG takes the value 10.
        ''' </summary>
        OFFICE_MASTER_TAG
        ' Other parts' names for the office master tag.
        OfficeMaster = OFFICE_MASTER_TAG : OfficeMasterTag = OFFICE_MASTER_TAG : OfficemasterTagReport = OFFICE_MASTER_TAG
        ''' <summary>
        ''' These aliases all share the value 10 with OFFICE_MASTER_TAG. Parsing any of their names
        ''' gives the same value, but ToString on 10 may return any one of the shared names.
        ''' </summary>
        eTags = OFFICE_MASTER_TAG : AutoInsertCommentsPrint = OFFICE_MASTER_TAG
    End Enum

#End Region

#Region "Properties"
    Private m_objReportID As Guid
    Public Property ReportID As Guid
        Get
            Return m_objReportID
        End Get
        Set(value As Guid)
            ' Guid is a value type, so this compares the IDs by value.
            If Not value = Me.m_objReportID Then
                Dim objoldvalue = Me.m_objReportID
                Me.m_objReportID = value
                Me.OnPropertyChanged("ReportID", objoldvalue)
            End If
        End Set
    End Property

    Private m_strReportName As String
    Public Property ReportName As String
        Get
            Return m_strReportName
        End Get
        Set(value As String)
            ' VB string equality treats Nothing and "" as equal, so setting "" over Nothing, or
            ' Nothing over "", stores nothing and raises no notification.
            If Not value = Me.m_strReportName Then
                Dim objoldvalue = Me.m_strReportName
                Me.m_strReportName = value
                Me.OnPropertyChanged("ReportName", objoldvalue)
            End If
        End Set
    End Property

    Private m_enumReportEnum As enumReportTypes
    Public Property ReportEnum As enumReportTypes
        Get
            Return m_enumReportEnum
        End Get
        Set(value As enumReportTypes)
            ' The comparison is numeric, so setting an alias such as eTags while the field holds
            ' OFFICE_MASTER_TAG (both 10) changes nothing and raises no notification.
            If Not value = Me.m_enumReportEnum Then
                Dim objoldvalue = Me.m_enumReportEnum
                Me.m_enumReportEnum = value
                Me.OnPropertyChanged("ReportEnum", objoldvalue)
            End If
        End Set
    End Property

    Private m_strCreatedUserID As String
    Public Property CreatedUserID As String
        Get
            Return m_strCreatedUserID
        End Get
        Set(value As String)
            If Not value = Me.m_strCreatedUserID Then
                Dim objoldvalue = Me.m_strCreatedUserID
                Me.m_strCreatedUserID = value
                Me.OnPropertyChanged("CreatedUserID", objoldvalue)
            End If
        End Set
    End Property

    Private m_strLastModifiedUserID As String
    Public Property LastModifiedUserID As String
        Get
            Return m_strLastModifiedUserID
        End Get
        Set(value As String)
            If Not value = Me.m_strLastModifiedUserID Then
                Dim objoldvalue = Me.m_strLastModifiedUserID
                Me.m_strLastModifiedUserID = value
                Me.OnPropertyChanged("LastModifiedUserID", objoldvalue)
            End If
        End Set
    End Property

    Private m_objCreatedDate As Date?
    Public Property CreatedDate As Date?
        Get
            Return m_objCreatedDate
        End Get
        Set(value As Date?)
            ' Compared with Equals so that setting Nothing over Nothing raises no notification.
            If Not m_objCreatedDate.Equals(value) Then
                Dim objoldvalue = m_objCreatedDate
                m_objCreatedDate = value
                Me.OnPropertyChanged("CreatedDate", objoldvalue)
            End If
        End Set
    End Property

    Private m_objLastModifedDate As Date?
    Public Property LastModifedDate As Date?
        Get
            Return m_objLastModifedDate
        End Get
        Set(value As Date?)
            If Not m_objLastModifedDate.Equals(value) Then
                Dim objoldvalue = m_objLastModifedDate
                m_objLastModifedDate = value
                Me.OnPropertyChanged("LastModifedDate", objoldvalue)
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns the EntityLink of every cached link whose ReportID matches, in the order the cache
    ''' yields them. The array is empty when the report has no links.
    ''' </summary>
    Public Function GetEntities() As Entity()
        ' The cache is filtered again on each call, so links added after an earlier call show up
        ' in the next result. With no ParentSpec, reading CacheAccessor throws
        ' NullReferenceException.
        Return Me.ParentSpec.CacheAccessor.Read(Of EntityReportLinkInfo).Where(Function(l) l.ReportID = Me.ReportID).Select(Function(l) l.EntityLink).ToArray()
    End Function


#End Region

#Region "Class overrides"

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        ' The check needs the exact same runtime type, so a subclass instance with the same
        ' ReportID goes to the base comparison instead of the ID check.
        If Not obj.GetType() Is Me.GetType() Then
            Return MyBase.Equals(obj)
        End If

        Dim c As Report = DirectCast(obj, Report)

        ' Reports are equal when their ReportIDs match, whatever their names or types.
        Return Equals(ReportID, c.ReportID)
    End Function
    Public Overrides Function GetHashCode() As Integer
        ' Hashing the same ReportID that Equals compares keeps equal reports in the same
        ' dictionary or set bucket.
        Return ReportID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey() As Integer
        Get
            ' The key is hashed from text such as "Report|" followed by the GUID in its default
            ' hyphenated form, so a subclass with the same ReportID gets a different key.
            Return (Me.GetType().Name & "|" & Me.ReportID.ToString()).GetHashCode()
        End Get
    End Property
#End Region

End Class
