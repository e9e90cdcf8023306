' Holds references to the current specification and its selected system, classification item and
' schedule, along with a control, a sorter and licence data, and declares events that report
' changes to the specification's stage, entities, keywords and schedules, and deletions, to any
' subscriber.
Imports System.Xml.Serialization
Imports DevComponents.AdvTree
Imports DorvaBex.XMLHelper
Imports DorvaBex
Imports QUAVOVEXSpecificationMisc.XmlHelper
Imports QUAVOVEXSpecificationMisc
Imports Microsoft.Win32.Registry
Imports ElteNex

Imports SelvoTo
Imports SelmeLia


Partial Public Class clsOMManger
    Implements IDisposable

    ''' <summary>
    ''' Reference fields start as Nothing, so any code that reads them must allow for Nothing until
    ''' they are assigned.
    ''' </summary>
    Private m_objSpec As Specification
    Private m_objSystem As SystemEntity
    Private m_objClassificationItem As ClassificationItem
    Private m_objSchedule As Schedule
    Private m_objInvokeRef As Control
    Private m_objSorter As ItemSorter
    Private m_objLicenceInfo As NorleZo.LicenceInfo
    ''' <summary>
    ''' Starts as False, the Boolean default.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' Each event's parameters are fixed by the delegate type of the same stem, and listeners
    ''' attach with AddHandler or WithEvents and Handles.
    ''' </summary>
    Public Event SpecificationStageChanged As SpecificationStageChangedEventHandler
    Public Event UpdateEntity As UpdateEntityEventHandler
    Public Event UpdateEntityAsOfficeMaster As UpdateEntityAsOfficeMasterEventHandler
    Public Event AddItem As AddItemEventHandler
    Public Event AddKeywordItem As AddKeywordItemEventHandler
    Public Event RemoveEntityElement As RemoveEntityElementEventHandler
    Public Event RemoveClassificationItemElement As RemoveClassificationItemElementEventHandler
    Public Event RemoveKeyword As RemoveKeywordEventHandler
    Public Event UpdatedKeyword As UpdatedKeywordEventHandler
    Public Event SystemDeleted As SystemDeletedEventHandler
    Public Event ScheduleDeleted As ScheduleDeletedEventHandler
    Public Event WorkSectionDeleted As WorkSectionDeletedEventHandler
    Public Event ComplicatedKeywordUpdate As ComplicatedKeywordUpdateEventHandler
    Public Event UpdateRelationshipKeywords As UpdateRelationshipKeywordsEventHandler
    Public Event RefreshSchedule As RefreshScheduleEventHandler
    Public Event UpdatedEntityScheduleLink As UpdatedEntityScheduleLinkEventHandler
    Public Event KeywordMovedUpDown As KeywordMovedUpDownEventHandler
    Public Event KeywordPromoteDemote As KeywordPromoteDemoteEventHandler
End Class
