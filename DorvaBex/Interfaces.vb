Imports System.ComponentModel

Namespace Interfaces

    ''' <summary>An object that one user at a time checks out for editing in a shared job.</summary>
    Public Interface ICheckOutable
        Property CheckedOutUserId As String
        Property CheckedOutMachine As String
        Property CheckedOutTime As Date?
        Property CheckedOutLockCount As Integer?
    End Interface

    ''' <summary>An object that user guidance notes are attached to.</summary>
    Public Interface IHasUserGuidance
        Property GenericId As Guid
        Function GetUserGuidance() As UserGuidance()
        Sub AddUserGuidance(objGuidance As UserGuidance)
    End Interface

    ''' <summary>Builds the SQL that stores and reads the objects of one type.</summary>
    Public Interface IQueryFactory
        Property FactoryType As Type
        Function GetSqlFor_Insert(specObject As QUAVOVEXSpecObject) As QueryObject
        Function GetSqlFor_SelectAll() As QueryObject
        Function GetSqlFor_SelectById(specObject As QUAVOVEXSpecObject) As QueryObject
        Function GetSqlFor_Update(specObject As QUAVOVEXSpecObject) As QueryObject
        Function GetSqlFor_Delete(specObject As QUAVOVEXSpecObject) As QueryObject
    End Interface

End Namespace

''' <summary>Maps a data reader's row to the business object of the factory's type.</summary>
Public Interface IBusinessObjectMapperFactory
    Property FactoryType As Type
    Function MapBusinessObject(objDALObject As IDataReader) As QUAVOVEXSpecObject
    Function MapClassification(objDALObject As IDataReader) As Classification
    Function MapUserGuidance(objDALObject As IDataReader) As UserGuidance
    Function MapClassificationItem(objDALObject As IDataReader) As ClassificationItem
    Function MapClassificationItemEntityLinkInfo(objDALObject As IDataReader) As ClassificationItemEntityLinkInfo
    Function MapContract(objDALObject As IDataReader) As Contract
    Function MapContractLinkInfo(objDALObject As IDataReader) As ContractLinkInfo
    Function MapDrawingAndDocument(objDALObject As IDataReader) As DrawingAndDocument
    Function MapDrawingAndDocumentLinkInfo(objDALObject As IDataReader) As DrawingAndDocumentLinkInfo
    Function MapEntity(objDALObject As IDataReader) As Entity
    Function MapExternalDocument(objDALObject As IDataReader) As ExternalDocument
    Function MapKeyword(objDALObject As IDataReader) As Keyword
    Function MapKeywordLinkInfo(objDALObject As IDataReader) As KeywordLinkInfo
    Function MapObjectStore(objDALObject As IDataReader) As ObjectStore
    Function MapOptions(objDALObject As IDataReader) As Options
    Function MapSchedule(objDALObject As IDataReader) As Schedule
    Function MapSourceDocument(objDALObject As IDataReader) As SourceDocument
    Function MapSourceDocumentCILinkInfo(objDALObject As IDataReader) As SourceDocumentCILinkInfo
    Function MapSourceDocumentEntityLinkInfo(objDALObject As IDataReader) As SourceDocumentEntityLinkInfo
    Function MapSpace(objDALObject As IDataReader) As Space
    Function MapSpecification(objDALObject As IDataReader) As Specification
    Function MapValidatePolling(objDALObject As IDataReader) As ValidatePolling
    Function MapJobDetails(objDALObject As IDataReader) As JobDetails
    Function MapManufacturerLinkInfo(objDALObject As IDataReader) As ManufacturerLinkInfo
    Function MapLocalSuggestedValue(objDALObject As IDataReader) As LocalSuggestedValue
    Function MapManufacturer(objDALObject As IDataReader) As Manufacturer
    Function MapEntityParentSystemLinkInfo(objDALObject As IDataReader) As EntityParentSystemLinkInfo
    Function MapScheduleLinkInfo(objDALObject As IDataReader) As ScheduleLinkInfo
End Interface

''' <summary>Reads, adds, updates and deletes the rows of one type.</summary>
Public Interface IRepository(Of T)
    Function [Get](item As T) As T
    Function GetAll(Optional ByVal predicate As Func(Of T, Boolean) = Nothing) As List(Of T)
    Sub Add(item As T, trans As IDbTransaction, Optional ByVal existingCmd As IDbCommand = Nothing)
    Sub Update(item As T, trans As IDbTransaction, Optional ByVal cmd As IDbCommand = Nothing)
    Sub Delete(item As T, trans As IDbTransaction, Optional ByVal cmd As IDbCommand = Nothing)
End Interface

''' <summary>
''' The progress window that a long job (opening, saving, removing, publishing) runs under: it
''' carries the background worker and takes the progress reported.
''' </summary>
Public Interface ICacheProgress
    ReadOnly Property Worker As BackgroundWorker
    Property Cancel As Boolean
    ReadOnly Property IsMarquee As Boolean
    Sub ReportProgress(percentProgress As Integer, userState As Object)
    Sub SetCancelEnabled(enabled As Boolean)
    Sub SetMarquee()
    Sub SetBlock()
    Sub ErrorHandler(ex As Exception)
    Function FilePicker(defaultDirectory As String, defaultFileName As String, extension As String, filter As String) As FilePickerResult
    Function FolderPicker(defaultDirectory As String) As FolderPickerResult
    ''' <summary>Hides the progress dialog, e.g. before a message is shown over it.</summary>
    Sub MakeHidden()
End Interface

''' <summary>Reminds the user to save a job with unsaved changes.</summary>
Public Interface ISaveReminderManager
    Sub InitialiseForJob(ByRef specification As Specification)
    Sub Disable()
    Sub UpdateSettings(enabled As Boolean, intervalInMins As Double)
    Sub ChangesMade(specificationChanged As Specification)
    Sub AllChangesSaved(specificationChanged As Specification)
    Sub RegisterActivity()
    Sub Block()
    Sub Unblock()
End Interface

''' <summary>Saves every unsaved change of a job.</summary>
Public Interface ISaveAll
    Function SaveSpecification(specification As Specification) As Boolean
End Interface

''' <summary>The XML of a job that the editors and printing read.</summary>
Public Interface IXmlProvider
    Function GetSystemXml(system As Entity) As XDocument
    Function GetWorkSectionXml(classificationItem As ClassificationItem) As XDocument
    Function GetSystemXmlForPrinting(entity As Entity) As XDocument
    Function GetSpecXMLBySystemForPrinting(spec As Specification, listener As ICacheProgress) As List(Of XDocument)
    Function GetSpecXMLBySystemForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As List(Of XDocument)
    Function GetSpecXMLByWorksectionForPrinting(spec As Specification, listener As ICacheProgress) As List(Of XDocument)
    Function GetSpecXMLByWorksectionForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As List(Of XDocument)
    Function GetOutlineSpecXmlForPrinting(spec As Specification, listener As ICacheProgress) As XDocument
    Function GetOutlineSpecXmlForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As XDocument
    Function GetProjectManagementXmlForPrinting(spec As Specification, listener As ICacheProgress) As List(Of XDocument)
    Function GetProjectManagementXmlForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As List(Of XDocument)
    Function GetSchedulesXmlForPrinting(spec As Specification, listener As ICacheProgress) As List(Of XDocument)
    Function GetSchedulesXmlForPrinting(spec As Specification, listener As ICacheProgress, selectedIds As List(Of String)) As List(Of XDocument)
End Interface

''' <summary>Whether a queued change belongs to an editor's save or to the job's structure.</summary>
Public Enum SaveListItemType
    Editor = 0
    Structural = 1
    ' Other parts' names: what is saved with an editor, and what SaveStructure saves.
    None = Editor : Normal = Editor : NonStructural = Editor : Undefined = Editor : Edit = Editor : Content = Editor
    Updated = Editor : AddUpdateContentElements = Editor : SavableEntity = Editor
    UpdateEntityTitle = Editor : updateList = Editor : Clause = Editor : B = Editor : eScheduleHeader = Editor
    AddToJob = Editor : Entity = Editor
    [Structure] = Structural : Update = Structural : AddDeleteSpecElements = Structural : Group = Structural
    InitialImport = Structural : Save = Structural : Add = Structural : Added = Structural : UpdateKeywordValue = Structural
    AddClonePrelimClause = Structural
End Enum

''' <summary>The content-update results of one item, as the online service returns them.</summary>
Public Class ValidateResultWrapper
    Public Enum SourceType
        NotSet = 0
        QUAVOVEX = 1
        OfficeMaster = 2
    End Enum

    Public Property ItemID As Guid
    Public Property ItemSourceType As SourceType
    Public Property ValidateGuidanceHistory As New List(Of ValidateGuidanceWrapper)
End Class

''' <summary>An office-master clause with an outstanding change, for the change summary.</summary>
Public Class ValidateOMGuidanceWrapper
    Public Property EntityID As Guid
    Public Property SourceEntityID As Guid?
    Public Property Notation As String
    Public Property Title As String
    Public Property EntityType As Integer
    ''' <summary>The Office Master's status, "Draft" or "Published".</summary>
    Public Property State As String
    ''' <summary>The Office Master's content index tags.</summary>
    Public Property Tag As String
End Class

''' <summary>Marks a property that holds stored data only and takes no part in the editor.</summary>
<AttributeUsage(AttributeTargets.Property)>
Public Class DataOnlyAttribute
    Inherits Attribute
End Class
