' Holds one saved print report for a specification: an ID, a title, the report data as an XML
' string, and who created and last changed it and when. Each setter stores a new value only when
' it differs from the current one. It then raises OnPropertyChanged with the property name and the
' old value, so the base class hears of every real change. CreatePrintReport gives a new report
' its own Guid and parent specification. Equals, GetHashCode and EntityKey all rest on ReportID
' alone.
Imports DorvaBex.Specification

Public Class PrintReport : Inherits QUAVOVEXSpecObject
    Private _reportId As Guid
    ''' <summary>
    ''' the internal unique ID of the print report
    ''' </summary>
    Public Property ReportID() As Guid
        Get
            Return _reportId
        End Get
        Set(value As Guid)
            If Not value = _reportId Then
                Dim old As Guid = _reportId
                _reportId = value
                OnPropertyChanged("ReportID", old)
            End If
        End Set
    End Property

    Private _title As String
    ''' <summary>
    ''' the user facing title of the report
    ''' </summary>
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(value As String)
            ' String properties compare with the VB = operator, which treats Nothing and an empty
            ' string as equal. Changing Title from Nothing to "" therefore stores nothing and
            ' raises no notification.
            If Not value = _title Then
                Dim old As String = _title
                _title = value
                OnPropertyChanged("Title", old)
            End If
        End Set
    End Property

    Private _strXml As String
    ''' <summary>
    ''' the serialised xml holding all the data for the report
    ''' </summary>
    Public Property XML() As String
        Get
            Return _strXml
        End Get
        Set(value As String)
            If Not value = _strXml Then
                Dim old As String = _strXml
                _strXml = value
                OnPropertyChanged("XML", old)
            End If
        End Set
    End Property

    Private _createdUserId As String
    ''' <summary>
    ''' the user ID who created the report
    ''' </summary>
    Public Property CreatedUserID() As String
        Get
            Return _createdUserId
        End Get
        Set(value As String)
            If Not value = _createdUserId Then
                Dim old As String = _createdUserId
                _createdUserId = value
                OnPropertyChanged("CreatedUserID", old)
            End If
        End Set
    End Property

    Private _lastModifiedUserId As String
    ''' <summary>
    ''' the userid of the person who last modified the report
    ''' </summary>
    Public Property LastModifiedUserID() As String
        Get
            Return _lastModifiedUserId
        End Get
        Set(value As String)
            If Not value = _lastModifiedUserId Then
                Dim old As String = _lastModifiedUserId
                _lastModifiedUserId = value
                OnPropertyChanged("LastModifiedUserID", old)
            End If
        End Set
    End Property

    Private _createdDate As Date?
    ''' <summary>
    ''' the date report was created
    ''' </summary>
    Public Property CreatedDate() As Date?
        Get
            Return _createdDate
        End Get
        Set(value As Date?)
            ' Nullable dates use Equals rather than =, so a change between Nothing and a date
            ' counts as a change. With = on two Date? values, a Nothing operand yields Nothing,
            ' and the branch would not be entered.
            If Not _createdDate.Equals(value) Then
                Dim old As Date? = _createdDate
                _createdDate = value
                OnPropertyChanged("CreatedDate", old)
            End If
        End Set
    End Property

    Private _lastModifiedDate As Date?
    ''' <summary>
    ''' the date that the report was last modified
    ''' </summary>
    Public Property LastModifiedDate() As Date?
        Get
            Return _lastModifiedDate
        End Get
        Set(value As Date?)
            If Not _lastModifiedDate.Equals(value) Then
                Dim old As Date? = _lastModifiedDate
                _lastModifiedDate = value
                OnPropertyChanged("LastModifiedDate", old)
            End If
        End Set
    End Property

    Public Shared Function CreatePrintReport(parent As Specification) As PrintReport
        ' The initializer sets ReportID before ParentSpec, so the ReportID change notification is
        ' raised while ParentSpec is still unset.
        Return New PrintReport With {.ReportID = Guid.NewGuid, .ParentSpec = parent}
    End Function

    Public Function IsChecked() As Boolean
        ' XML must hold a parseable element, because XElement.Parse throws on Nothing or malformed
        ' text. The @checked axis yields Nothing when the root element has no checked attribute.
        Dim checkString As String = XElement.Parse(Me.XML).@checked
        If Not IsNothing(checkString) Then
            ' Boolean.Parse accepts only True or False, in any letter case, so checked="1" throws
            ' FormatException. For <report checked="true"/> this returns True.
            Return Boolean.Parse(checkString)
        Else
            Return False
        End If

    End Function


    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        ' An object of a different runtime type, including a subclass, is left to the base Equals.
        ' Only two PrintReport objects compare by ReportID.
        If obj.GetType() IsNot [GetType]() Then
            Return MyBase.Equals(obj)
        End If

        Dim objPrintReport As PrintReport = DirectCast(obj, PrintReport)

        Return Object.Equals(ReportID, objPrintReport.ReportID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the same ReportID that Equals compares, so equal reports always give equal hash
        ' codes.
        Return ReportID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Prefixing the type name keeps a "PrintReport|" key apart from another type's key
            ' built from the same Guid text. Because the key is a hash, two keys can still
            ' collide.
            Return (Me.GetType().Name & "|" & ReportID.ToString()).GetHashCode()
        End Get
    End Property

End Class
