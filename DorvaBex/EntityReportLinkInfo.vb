' Links one entity to one report by their ids and resolves each side from the parent
' specification's cache each time EntityLink or ReportLink is read. Setting either id raises
' OnPropertyChanged with the previous value. Two links are equal when both ids match, and the hash
' and entity key come from the same pair of ids.
Imports JalriVik.Search

Public Class EntityReportLinkInfo : Inherits QUAVOVEXSpecObject

#Region "Class Attributes"
    'Regular Links
    Private m_objEntityID As Guid
    Private m_objReportID As Guid
#End Region

#Region "Public Properties"

    Public Property EntityID() As Guid
        Get
            Return m_objEntityID
        End Get
        Set(ByVal value As Guid)
            ' Guid comparison skips the notice when the id is unchanged; the old id is passed
            ' along with the notice.
            If value <> m_objEntityID Then
                Dim existing As Guid = m_objEntityID
                m_objEntityID = value
                OnPropertyChanged("EntityID", existing)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The link to the related Entity
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property EntityLink() As DorvaBex.Entity
        Get
            ' Nothing is stored on the object: each read builds the cache key from the current
            ' EntityID, so changing the id changes what this returns.
            Return ParentSpec.CacheAccessor.Read(Of Entity)(GetEntityKey(Of Entity)(EntityID))
        End Get
    End Property

    Public Property ReportID() As Guid
        Get
            Return m_objReportID
        End Get
        Set(ByVal value As Guid)
            If value <> m_objReportID Then
                Dim existing As Guid = m_objReportID
                m_objReportID = value
                OnPropertyChanged("ReportID", existing)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The link to the related Report
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property ReportLink() As DorvaBex.Report
        Get
            Return ParentSpec.CacheAccessor.Read(Of Report)(GetEntityKey(Of Report)(ReportID))
        End Get
    End Property

#End Region


#Region "Class Creator"

    ''' <summary>
    ''' Creates a new instance of a EntityReportLinkInfo
    ''' </summary>
    ''' <param name="objEntity">The Entity to link</param>
    ''' <param name="objReport">The Report to link</param>
    ''' <returns></returns>
    Public Shared Function CreateEntityReportLinkInfo(ByVal objEntity As Entity, ByVal objReport As Report) As EntityReportLinkInfo
        'Create the EntityReportLinkInfo setting the defaults as required
        Return New EntityReportLinkInfo With {.ParentSpec = objEntity.ParentSpec,
                                              .EntityID = objEntity.EntityID,
                                              .ReportID = objReport.ReportID}
    End Function

#End Region


#Region "Operator Overides"

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        ' A different runtime type, a subclass included, falls back to the base comparison instead
        ' of comparing ids.
        If obj.GetType() IsNot [GetType]() Then
            Return MyBase.Equals(obj)
        End If

        Dim objEntityReportLinkInfo As EntityReportLinkInfo = CType(obj, EntityReportLinkInfo)
        ' Equal only when both the entity id and the report id match.
        Return Equals(EntityID, objEntityReportLinkInfo.EntityID) And
               Equals(ReportID, objEntityReportLinkInfo.ReportID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' XOR of the two id hashes gives equal links equal hashes; a link and one with the two ids
        ' swapped hash alike, which only costs a collision.
        Return EntityID.GetHashCode() Xor ReportID.GetHashCode()
    End Function
#End Region

#Region "Key"

    Protected Friend Overrides ReadOnly Property EntityKey() As Int32
        Get
            ' Type name and both ids joined with | and then hashed, as in
            ' EntityReportLinkInfo|entity guid|report guid, so the key changes when either id
            ' changes.
            Return (Me.GetType.Name & "|" & EntityID.ToString & "|" & ReportID.ToString).GetHashCode
        End Get
    End Property

#End Region

End Class
