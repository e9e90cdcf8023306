Imports System.ServiceModel
Imports System.Windows.Forms
Imports System.Xml
Imports DevComponents.DotNetBar
Imports JalriVik.MiscBase
Imports JalriVik.UI
Imports QUAVOVEXLogging
Imports SelmeLia.MultiplayerManager
Imports DorvaBex
Imports NorleZo
Imports LorneRen
Imports QuadaTix

Partial Public Class clsOMManger
    Implements IDisposable

    'object and object item collections owned by _
    'parent object - clauses, clause items, levels etc...
    'convenience object to send to methods

    Public Event DrawingAndDocumentDeleted As DrawingAndDocumentDeletedEventHandler
    'INF:Event to resend when the validation changed by some action in the details OM manager
    Public Event ValidateChanged As ValidateChangedEventHandler
    'INF:Event to resend when a validation alert is suppressed
    Public Event ValidateSuppressed As ValidateSuppressedEventHandler
    Public Event ClauseSwitchToUser As ClauseSwitchToUserEventHandler
    Public Event KeywordSwitchToUser As KeywordSwitchToUserEventHandler
    Public Event ValidateAcceptReject As ValidateAcceptRejectEventHandler
    Public Event KeywordAcceptChange As KeywordAcceptChangeEventHandler
    Public Event ClauseAcceptChange As ClauseAcceptChangeEventHandler
    Public Event ClauseRejectAdd As ClauseRejectAddEventHandler
    Public Event ClauseRenumber As ClauseRenumberEventHandler
    Public Event LoadEditorProgress As LoadEditorProgressEventHandler
    Private isDialogOpen As Boolean = False

    ''' <summary>
    ''' This constructor registers with the notification centre and keeps a control to invoke
    ''' on. The specification-only constructor below does neither.
    ''' </summary>
    Public Sub New(objInvokeRef As Control, objLicenceInfo As LicenceInfo)

        NotificationCentre.DefaultCentre.AddObserver(Me, AddressOf NotificationReceived)

        m_objInvokeRef = objInvokeRef
        m_objLicenceInfo = objLicenceInfo

    End Sub
    Public Sub New(objSpecification As Specification, objLicenceInfo As LicenceInfo)
        m_objSpec = objSpecification
        m_objLicenceInfo = objLicenceInfo
    End Sub

    ''' <summary>
    ''' Each Init method sets the editor type and its source object but does not clear the
    ''' fields set by other Init methods.
    ''' </summary>
    Friend Sub InitForScopeEditor(objSpecification As Specification)
        m_objEditorType = ucSpecificationEditor.EditorTypes.Scope

        m_objSpec = objSpecification
    End Sub

    'method for getting a system editor
    Friend Sub InitForSystemEditor(objSystem As SystemEntity)
        m_objEditorType = ucSpecificationEditor.EditorTypes.System

        m_objSpec = objSystem.ParentSpec
        m_objSystem = objSystem
    End Sub

    Friend Sub InitForSchedule(objClassificationItem As ClassificationItem)
        m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule
        m_objSpec = objClassificationItem.ParentSpec
        m_objClassificationItem = objClassificationItem
    End Sub

    ''' <summary>
    ''' This overload stores a Schedule, which GetScheduleXMLReader requires. The
    ''' ClassificationItem overload above leaves m_objSchedule unset.
    ''' </summary>
    Friend Sub InitForSchedule(objSchedule As Schedule)
        m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule

        m_objSpec = objSchedule.ParentSpec
        m_objSchedule = objSchedule
    End Sub

    Friend Sub InitForGeneralDetailsEditor(objSpecification As Specification)
        m_objEditorType = ucSpecificationEditor.EditorTypes.ProjectDetails
        m_objSpec = objSpecification
    End Sub

    Friend Sub InitForWorkSection(objClassificationItem As ClassificationItem)
        m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection
        m_objSpec = objClassificationItem.ParentSpec
        m_objClassificationItem = objClassificationItem
    End Sub

    'methods used to expose the object model to conditions
    Friend Function GetSpecification() As Specification
        Return m_objSpec
    End Function

    Friend Function GetSystemEntity() As SystemEntity
        Return m_objSystem
    End Function
    'methods used to get specific xml relating to different sections
    Friend Function GetScopeXMLReader(ByRef lstSystemEntityIDs As List(Of Guid), ByRef bIsReadOnly As Boolean) As XmlReader
        ' bIsReadOnly is not changed by this method, so the scope document is never marked
        ' read-only here.
        If Not m_objSpec Is Nothing Then
            Dim model = m_objSpec.OutlineSpecViewModel()
            model.IncludeValidateInfo = ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True)
            Dim objScopeXML = model.XML
            ' The sorter is replaced on every load, so it always matches the document most
            ' recently read.
            m_objSorter = New ScopeEditorItemSorter(objScopeXML)

            If objScopeXML IsNot Nothing Then
                ' Guid.Parse throws on a malformed ID, and nothing here catches it.
                lstSystemEntityIDs = (From objID In objScopeXML.Descendants("Ent").Elements("ID") Select Guid.Parse(objID.Value)).ToList
            End If

            Return If(objScopeXML IsNot Nothing, objScopeXML.CreateReader, Nothing)
        Else
            Return Nothing
        End If
    End Function
    'INF:Get a reader to a system entities xml doc. 
    'Also updates the readonly parameter with whether the document is checked out 
    Friend Function GetSystemXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        If Not m_objSpec Is Nothing AndAlso Not m_objSystem Is Nothing Then
            'Perhaps this should be changed such that we are supressing warning from
            'other users, rather than earch user suppressing his own warnings
            If Not bIsReadOnly Then
                m_objSystem.IncludeValidateInfo = ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True)
            End If
            Dim objSystemXML = m_objSystem.GetSystemXML()
            'This process of sorting the system entity is expensive
            'Perhaps better to have the search using 'descendant' calls marked fr0m the systementity 
            'object or whatever
            m_objSorter = New SystemEditorItemSorter(m_objSystem, objSystemXML)

            ' A caller that passes True keeps the editor read-only without the checkout being
            ' examined.
            If Not bIsReadOnly Then
                bIsReadOnly = IsCheckedOut(objSystemXML)
            End If

            GetSystemXMLReader = objSystemXML.CreateReader
        Else
            Return Nothing
        End If
    End Function
    Private Function ServiceLevelDenied(xDocument As XDocument) As Boolean
        Try
            'To save parsing datetime, default service level is signifcant
            Dim serviceLevelForSaveGuard As Integer = CInt(xDocument.Root.Elements("Ents").Elements("Ent").FirstOrDefault.Elements("serviceLevel").Value)
            Return Not ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, serviceLevelForSaveGuard, True)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Treats a document as read-only only when both checkedOutUserId and checkedOutMachine are
    ''' non-empty and either one differs from the current login or machine. A missing PInf
    ''' element gives an empty value, so the document stays editable.
    ''' </summary>
    Private Function IsCheckedOut(xDocument As XDocument) As Boolean
        Try
            Dim sCheckedOutUserId As String = xDocument.Root.Elements("PInf").Elements("checkedOutUserId").Value
            Dim sCheckedOutMachine As String = xDocument.Root.Elements("PInf").Elements("checkedOutMachine").Value
            If Not String.IsNullOrEmpty(sCheckedOutUserId) And Not String.IsNullOrEmpty(sCheckedOutMachine) _
                AndAlso (sCheckedOutUserId <> UserUtility.LoggedInUserID Or sCheckedOutMachine <> Environment.MachineName) Then
                Return True
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            'Do nothing
        End Try
        Return False
    End Function

    'INF:Get a reader of a schedules xml doc
    Friend Function GetScheduleXMLReader(ByRef bIsReadOnly As Boolean, Optional bCheckOut As Boolean = True) As XmlReader
        If Not m_objSpec Is Nothing AndAlso Not m_objSchedule Is Nothing Then
            'Perhaps this should be changed such that we are supressing warning from
            'other users, rather than earch user suppressing his own warnings
            If Not bIsReadOnly And bCheckOut Then
                m_objSchedule.IncludeValidateInfo = ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True)
            End If
            Dim objScheduleXML = m_objSchedule.ScheduleXML
            ' The checks run in a fixed order: checkout, then service level, then outstanding
            ' validation actions. Each runs only while the document is still editable, so the
            ' first one that fails decides the result.
            If Not bIsReadOnly Then
                bIsReadOnly = IsCheckedOut(objScheduleXML)
                If Not bIsReadOnly Then
                    bIsReadOnly = ServiceLevelDenied(objScheduleXML)
                End If
                ' Outstanding actions only block editing when validation info was requested
                ' for this schedule.
                If m_objSchedule.IncludeValidateInfo AndAlso (Not bIsReadOnly) Then
                    bIsReadOnly = ScheduleHasOutstandingValidateActions(objScheduleXML)
                End If
            End If

            GetScheduleXMLReader = objScheduleXML.CreateReader
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' True if any Ent holds a ValidateActions element at any depth. On error it logs and
    ''' returns False, leaving the schedule editable.
    ''' </summary>
    Private Function ScheduleHasOutstandingValidateActions(objScheduleXML As XDocument)
        Try
            Return objScheduleXML.Root.Elements("Ents").Elements("Ent").Descendants("ValidateActions").Any
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Error calling ScheduleHasOutstandingValidateActions " & ex.Message)
            Return False
        End Try
    End Function

    'INF:Get a reader to a workection xml doc
    'Also updates the readonly parameter with whether the document is checked out 
    Friend Function GetWorkSectionXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        If Not m_objSpec Is Nothing AndAlso Not m_objClassificationItem Is Nothing Then
            'Perhaps this should be changed such that we are supressing warning from
            'other users, rather than earch user suppressing his own warnings
            If Not bIsReadOnly Then
                m_objClassificationItem.IncludeValidateInfo = ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True)
            End If
            Dim objWorkSectionXML = m_objClassificationItem.GetWorksectionXML

            m_objSorter = New clsWorkSectionSorter(objWorkSectionXML)

            If Not bIsReadOnly Then
                bIsReadOnly = IsCheckedOut(objWorkSectionXML)
            End If

            GetWorkSectionXMLReader = objWorkSectionXML.CreateReader
        Else
            Return Nothing
        End If
    End Function

    Friend Function GetEmptyProjectDetailsXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        'READ IN XML IN PREP..
        Dim XMLPInf As XDocument
        ' Only an editable request performs the checkout. A read-only request just reads the
        ' empty project info.
        If Not bIsReadOnly Then
            XMLPInf = m_objSpec.GetEmptyProjectInfoXMLAndCheckout
        Else
            XMLPInf = m_objSpec.GetEmptyProjectInfoXML()
        End If
        'We call the IsCheckedOut Function before the reader is returned. 
        'The reader appears to lock the document. So we have to do this check now rather than later in the loading procedure. 
        If Not bIsReadOnly Then
            bIsReadOnly = IsCheckedOut(XMLPInf)
        End If
        Return XMLPInf.CreateReader
    End Function

    Friend Function GetJobDetailsXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        Try
            If Not m_objSpec Is Nothing Then
                ' The caller's read-only state is passed into GetXML, and the checkout check
                ' only runs if the editor is still editable afterwards.
                Dim xDoc = m_objSpec.JobDetails.GetXML(bIsReadOnly)
                If Not bIsReadOnly Then
                    bIsReadOnly = IsCheckedOut(xDoc)
                End If
                Return xDoc.CreateReader
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
        Return Nothing
    End Function

    Friend Function GetSpacesXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        Try
            If Not m_objSpec Is Nothing Then
                Dim xDoc = m_objSpec.SpacesViewModel.GetXML(bIsReadOnly)
                If Not bIsReadOnly Then
                    bIsReadOnly = IsCheckedOut(xDoc)
                End If
                Return xDoc.CreateReader()
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
        Return Nothing
    End Function

    Friend Function GetDrawingsAndDocumentsXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        Try
            If Not m_objSpec Is Nothing Then
                Dim xDoc = m_objSpec.DrawingsAndDocumentsViewModel.GetXML(bIsReadOnly)
                If Not bIsReadOnly Then
                    bIsReadOnly = IsCheckedOut(xDoc)
                End If
                Return xDoc.CreateReader()
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
        Return Nothing
    End Function

    Friend Function GetContractInfoXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        Try
            If Not m_objSpec Is Nothing Then
                Dim xDoc = m_objSpec.ContractViewModel.GetXML(bIsReadOnly)
                If Not bIsReadOnly Then
                    bIsReadOnly = IsCheckedOut(xDoc)
                End If
                Return xDoc.CreateReader()
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
        Return Nothing
    End Function

End Class
