' Lets the user view and edit the office values of a keyword through an online web service and
' writes the edits back to it. EditOfficeValues resolves which keyword ID to query, fetches that
' keyword's values, and opens an edit dialog. It hands the dialog UpdateValues as a callback, so
' saved changes return through it. UpdateValues stamps each changed value and sends the whole
' batch in one service call. Both calls build their token and audit fields from the licence info
' stored by LoginComplete or LibrariesChanged, so one of those must run first.
Imports QUAVOVEXLogging
Imports ElteNex
Imports ElteNex.GeneralFunctions
Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex
Imports NorleZo
Imports SyvoNo

Public Class OfficeValuesManager : Implements INBSUIManager, IDisposable

#Region " Globals "

    Private m_objSpecification As Specification
    ''' <summary>
    ''' Replaced by LoginComplete and LibrariesChanged. If it is still Nothing when UpdateValues
    ''' runs, reading it throws, and the method logs the error and returns False.
    ''' </summary>
    Private m_objLicenceInfo As LicenceInfo

#End Region


#Region " Edit/Update "

    Public Sub New(ByVal objOwningForm As frmMain)

    End Sub

    Public Sub EditOfficeValues(ByVal objKeyword As Keyword)

        ' When the forced ping reports False, the method returns quietly before any service call
        ' or dialog.
        If Not QUAVOVEXFatController.SharedController.ForceTimedPing Then Exit Sub

        Try

            If objKeyword Is Nothing Then Exit Sub

            ' OfficeMasterID wins whenever present. Otherwise a non-empty SourceKeywordID is used,
            ' and only then KeywordID. For example, no master ID and a SourceKeywordID of
            ' Guid.Empty gives KeywordID. UpdateValues uses the same order so edits reach the same
            ' record.
            Dim objKWID As Guid
            If objKeyword.OfficeMasterID IsNot Nothing Then
                objKWID = objKeyword.OfficeMasterID
            ElseIf objKeyword.SourceKeywordID IsNot Nothing AndAlso objKeyword.SourceKeywordID <> Guid.Empty Then
                objKWID = CType(objKeyword.SourceKeywordID, Guid)
            Else
                objKWID = objKeyword.KeywordID
            End If

            Dim strWebToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            Dim objWS As New QUAVOVEXOnlineService.OfficeValuesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)
            Dim lstValues As List(Of QUAVOVEXOnlineService.clsOfficeValue)
            ' The client is closed even if the fetch throws. The exception then reaches the outer
            ' Catch, is logged, and no dialog opens.
            Try
                lstValues = objWS.GetOfficeValuesByKeywordID2(objKWID, strWebToken).ToList
            Finally
                CloseClient(objWS)
            End Try

            ' Saves made in the dialog come back through UpdateValues, which runs with this
            ' instance's licence info.
            Dim frmEditOfficeValues As New frmEditOfficeValues(strWebToken, objKeyword, lstValues, AddressOf UpdateValues)
            frmEditOfficeValues.ShowDialog()

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True without contacting the service when no value ends up in the batch. Any
    ''' exception, including a failure inside the update call, is logged and gives False.
    ''' </summary>
    Public Function UpdateValues(ByVal objKeyword As Keyword, ByVal lstUpdatedValues As List(Of clsValueWrapper),
                                 ByVal bUpdatePriorities As Boolean) As Boolean
        Dim bSucess As Boolean = True

        Try
            Dim dtmNow As DateTime = DateTime.Now
            Dim strLicenceID As String = m_objLicenceInfo.LicenceID
            Dim strEmailAddress As String = m_objLicenceInfo.CurrentUser.EmailAddress
            Dim strDID As String = m_objLicenceInfo.CurrentUser.DID
            Dim strClassificationID As String = objKeyword.QUAVOVEXKeywordID
            Dim objKeywordID As Guid
            If objKeyword.OfficeMasterID IsNot Nothing Then
                objKeywordID = CType(objKeyword.OfficeMasterID, Guid)
            ElseIf objKeyword.SourceKeywordID IsNot Nothing AndAlso objKeyword.SourceKeywordID <> Guid.Empty Then
                objKeywordID = CType(objKeyword.SourceKeywordID, Guid)
            Else
                objKeywordID = objKeyword.KeywordID
            End If
            Dim objEntity As Entity = objKeyword.ParentEntity
            Dim objEntityID As Guid
            ' The entity ID takes SourceEntityID whenever it is not Nothing, with no Guid.Empty
            ' check, before falling back to EntityID.
            If objEntity.OfficeMasterID IsNot Nothing Then
                objEntityID = CType(objEntity.OfficeMasterID, Guid)
            ElseIf objEntity.SourceEntityID IsNot Nothing Then
                objEntityID = CType(objEntity.SourceEntityID, Guid)
            Else
                objEntityID = objEntity.EntityID
            End If
            objEntity = Nothing

            ' Maps each value to an action code: 0 unchanged, 1 added, 2 edited, 3 deleted.
            ' Unchanged values are sent too. A status outside these four cases is left out of the
            ' batch.
            Dim dicUpdatedValues As New Dictionary(Of QUAVOVEXOnlineService.clsOfficeValue, Integer)
            For Each objValue As clsValueWrapper In lstUpdatedValues
                Select Case objValue.ValueStatus
                    Case clsValueWrapper.Status.Added
                        ' New values get the full set of audit fields, plus the licence,
                        ' classification, keyword and entity IDs resolved above. Edited values
                        ' only refresh the update fields, and deleted ones are sent as they are.
                        With objValue.ValueObject
                            ._AddedBy = strEmailAddress
                            ._AddedByDID = strDID
                            ._ClassificationID = objKeyword.QUAVOVEXKeywordID
                            ._DateAdded = dtmNow
                            ._DateUpdated = dtmNow
                            ._LicenceID = strLicenceID
                            ._UpdatedBy = strEmailAddress
                            ._UpdatedByDID = strDID
                            ._KeywordID = objKeywordID
                            ._ParentEntityID = objEntityID
                        End With
                        dicUpdatedValues.Add(objValue.ValueObject, 1)

                    Case clsValueWrapper.Status.Edited
                        With objValue.ValueObject
                            ._DateUpdated = dtmNow
                            ._UpdatedBy = strEmailAddress
                            ._UpdatedByDID = strDID
                        End With
                        dicUpdatedValues.Add(objValue.ValueObject, 2)

                    Case clsValueWrapper.Status.Deleted
                        dicUpdatedValues.Add(objValue.ValueObject, 3)

                    Case clsValueWrapper.Status.Unchanged
                        dicUpdatedValues.Add(objValue.ValueObject, 0)
                End Select
            Next

            If dicUpdatedValues.Count > 0 Then
                Dim objClient As New QUAVOVEXOnlineService.OfficeValuesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)
                Dim strID As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                Try
                    bSucess = objClient.UpdateOfficeValues(dicUpdatedValues, bUpdatePriorities, strID)
                Finally
                    CloseClient(objClient)
                End Try
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            bSucess = False
        End Try

        Return bSucess

    End Function

    ''' <summary>
    ''' A faulted channel cannot close gracefully, so it is aborted. If Close itself throws, Abort
    ''' runs instead, so callers' Finally blocks do not raise a second error.
    ''' </summary>
    Private Shared Sub CloseClient(ByVal objClient As System.ServiceModel.ICommunicationObject)
        Try
            If objClient.State = System.ServiceModel.CommunicationState.Faulted Then
                objClient.Abort()
            Else
                objClient.Close()
            End If
        Catch
            objClient.Abort()
        End Try
    End Sub


#End Region


#Region " IDisposable Support "

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Nothing is held to release. Only the flag is set, so repeated calls have no effect.
        If Not Me.disposedValue Then
            If disposing Then

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region


#Region " INBSUIManager "

    ''' <summary>
    ''' Only drops the stored specification. bCancel and isErrorState are left untouched.
    ''' </summary>
    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        m_objSpecification = Nothing
    End Sub

    Public Sub OpenSpecification(ByVal objSpecification As DorvaBex.Specification) Implements INBSUIManager.OpenSpecification
        m_objSpecification = objSpecification
    End Sub

    ''' <summary>
    ''' Supplies the licence ID, current user and web token source used by both edit and update.
    ''' </summary>
    Public Sub LoginComplete(ByVal objLicenceInfo As NorleZo.LicenceInfo) Implements INBSUIManager.LoginComplete
        m_objLicenceInfo = objLicenceInfo
    End Sub

    Public Sub LibrariesChanged(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
        m_objLicenceInfo = objLicenceInfo
    End Sub

#End Region

End Class
