Imports System.ServiceModel.Activation
Imports System.Web.HttpUtility
Imports System.Xml
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports QuataLix.ElteNex
Imports DorvaBex
Imports LorneRen
Imports DorvaBex.clsCreateLookup
Imports System.Data.SqlClient
Imports System.Web
Imports QUAVOVEXSpecificationUtil.clsCommon

Partial Public Class clsOMManger
    Implements IDisposable

#Region "Attributes"
#End Region

#Region "Methods"

#Region "Entites-Validation-Update"
    ''' <summary>
    ''' Code to call when the Editor has been updated.
    ''' </summary>
    '''<param name="UpdatedItemType">Type of element being updated. For e.g. EntityTitle, EntityKeywordValue, EntityKeywordName etc.</param>
    '''<param name="objData">Data that contains the changes to the XML.</param>
    '''<param name="SaveType">Enumeration for denoting type of data being saved.</param>
    Public Function EditorItemUpdated(ByVal UpdatedItemType As String, ByRef objData As Hashtable, Optional ByRef boolUpdateKeyword As Boolean = False, Optional ByVal saveType As DorvaBex.SaveListItemType = Nothing) As Boolean
        Dim boolReturn As Boolean
        Try
            Dim objEnt As Entity
            Dim objKW As Keyword
            Dim objClassificationItem As ClassificationItem

            'Determine the type of update being made
            Select Case UpdatedItemType
                Case "EntityTitle"
                    ' The work section editor looks the entity up only within the current
                    ' classification item, while other editors search the whole specification.
                    Select Case m_objEditorType
                        Case ucSpecificationEditor.EditorTypes.WorkSection
                            Dim strEntID As String = objData.Item("GUID")
                            Dim entID As Guid = Guid.Parse(strEntID)
                            objEnt = m_objClassificationItem.GetEntityByID(entID)
                        Case Else
                            objEnt = m_objSpec.GetEntityByID(Guid.Parse(objData.Item("GUID")))
                    End Select
                    boolReturn = SetEntityTitle(objEnt, objData)

                Case "ClassificationUniversalKeyword"
                    'Get the Classification Item for the GUID contained in the object.
                    objClassificationItem = m_objSpec.GetClassificationItemByCawsNotation(objData.Item("GUID").Replace("_U_Des", ""))
                    boolReturn = SetClassificationUniversalKeyWord(objClassificationItem, objData)

                Case "KeywordValue"
                    Dim GCodes() As String

                    'The call for this section Should Contain 2 GUIDS.  For addtional information See ucPartEditor line 849
                    'the first guid is for the entity.  The last is for entity keyword.
                    Select Case m_objEditorType
                        Case ucSpecificationEditor.EditorTypes.ProjectDetails
                            ' This returns directly, so the schedule stamping at the end of this
                            ' method is skipped. The early Returns below skip it as well.
                            Return ProjectDetailsItemUpdated(UpdatedItemType, objData)
                        Case ucSpecificationEditor.EditorTypes.Scope
                            'Project Details and Scope the schedule editor at the moment share the same tables
                            objEnt = m_objSpec.GetEntityByID(Guid.Parse(objData.Item("EntID")))
                        Case ucSpecificationEditor.EditorTypes.WorkSection
                            objEnt = m_objClassificationItem.GetEntityByID(Guid.Parse(objData.Item("EntID")))
                        Case Else
                            ' A missing EntID returns False instead of reaching Guid.Parse.
                            If (Not objData.Item("EntID") Is Nothing) And (objData.Item("EntID") IsNot "") Then
                                objEnt = m_objSpec.GetEntityByID(Guid.Parse(objData.Item("EntID")))
                            Else
                                Return False
                            End If
                    End Select


                    Dim lastGuid As Guid = Guid.Empty
                    'Attempt to remove all keywordsa from the GUID.  If there are no guids the string should contain an empty string
                    GCodes = {"PEntsVal"}
                    ' The GUID is split on "PEntsVal" and the last piece is parsed, so
                    ' "<entity>PEntsVal<keyword>" yields the keyword GUID. A string without the
                    ' marker is parsed whole, and a piece that fails to parse leaves lastGuid as
                    ' Guid.Empty.
                    Guid.TryParse(CType(objData.Item("GUID").Split(GCodes, StringSplitOptions.None), String()).ToList.LastOrDefault, lastGuid)

                    'Get the requested keyword
                    objKW = objEnt.GetKeywordByID(lastGuid)
                    'Verify Keywrod
                    If objKW Is Nothing Then
                        Return False 'Not such guid
                    End If

                    'IF the current entity keyword value contains a value.  Check to see if the new data is different than the orginal.
                    'Some updates (RecalcStartNums, CAWSFormat, etc) can update the keywordvalue but the actual data between updates is the same.  Regardless of data change 
                    'an update like this should apply to the xml.  To avoid the issue the data added to the objdata should equal the old keyword value
                    'then quit early but if the new data is diffrent conginue on as normal
                    If Not String.IsNullOrEmpty(objKW.KeywordValue) Then
                        Dim oldXMlInnerXML As String = Nothing
                        Dim regRemoveSpace As New Regex(">\s*<")
                        oldXMlInnerXML = If(objKW.KeywordValue Is Nothing, String.Empty, objKW.KeywordValue)
                        oldXMlInnerXML = regRemoveSpace.Replace(oldXMlInnerXML, "><")
                        oldXMlInnerXML = oldXMlInnerXML.Replace(" missing=""True""", "")
                        oldXMlInnerXML = oldXMlInnerXML.Replace(" bExists=""true""", "")
                        If Not String.IsNullOrEmpty(oldXMlInnerXML) Then
                            ' Hashtable.Add throws if "oldData" is already present; the exception
                            ' is logged and the call returns False.
                            objData.Add("oldData", XElement.Parse(oldXMlInnerXML))

                        End If

                        If objData.Item("data") IsNot Nothing Then
                            If oldXMlInnerXML = objData.Item("data").InnerXML Then
                                'If old data equals new data simply return true.
                                Return True
                            End If
                        Else

                            ' When no new data is supplied, a keyword whose inner text is empty
                            ' counts as having nothing to change.
                            If objKW.KeywordValue = Nothing OrElse String.IsNullOrEmpty(objKW.KeywordValueInnerText) Then
                                Return True
                            End If
                        End If

                    End If
                    If objKW.IsIdentifier Then
                        boolReturn = SetKeywordIdentifierValue(objEnt, objKW, objData)
                    Else
                        boolReturn = SetEntityKeywordValue(objEnt, objKW, objData, saveType)
                    End If

                    ' The clause suffix is refreshed only after a successful identifier update; a
                    ' missing "innerText" entry is passed as an empty string.
                    If boolReturn Then
                        If objKW.IsIdentifier Then
                            Dim clauseInnerText As String = String.Empty
                            If objData.ContainsKey("innerText") Then
                                clauseInnerText = CType(objData.Item("innerText"), String)
                            End If
                            UpdateClauseSuffix(objEnt, objKW.GuidanceID, clauseInnerText)
                        End If
                    End If


                Case "KeywordName"
                    Select Case m_objEditorType
                        Case ucSpecificationEditor.EditorTypes.WorkSection
                            Dim entID As Guid = Guid.Parse(CType(objData.Item("EntID"), String))
                            objEnt = m_objClassificationItem.GetEntityByID(entID)
                        Case Else
                            Dim strEntID As String = CType(objData.Item("EntID"), String)
                            Dim entID As Guid = Guid.Parse(strEntID)
                            objEnt = m_objSpec.GetEntityByID(entID)
                    End Select

                    'Get the requested keyword
                    objKW = objEnt.GetKeywordByID(Guid.Parse(CType(objData.Item("GUID"), String)))
                    'Update the name..
                    boolReturn = SetEntityKeywordName(objEnt, objKW, objData, boolUpdateKeyword)

                Case "ScheduleTitle"
                    If Not m_objSchedule Is Nothing Then
                        ' The title is applied only when the GUID matches the loaded schedule;
                        ' otherwise the result stays False.
                        If m_objSchedule.ScheduleID.Equals(Guid.Parse(objData.Item("GUID"))) Then
                            boolReturn = SetScheduleTitle(m_objSchedule, objData)
                        End If
                    End If
                Case Else
                    boolReturn = False
            End Select

            ' The schedule is stamped only when both the last modifying user differs and the last
            ' modified date is not today. An empty date counts as the default date, which is never
            ' today, so it is stamped.
            If m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule AndAlso Not m_objSchedule Is Nothing Then
                'Modifed the modified by user to current user
                If Not (m_objSchedule.ModifiedByUserID = UserUtility.LoggedInUserID) Then
                    'Update Modifed Date which is format "yyyy/MM/dd HH:mm:ss"
                    If m_objSchedule.ModifiedByDate.GetValueOrDefault.Date <> Now.Date Then
                        m_objSchedule.ModifiedByDate = Now()
                        m_objSchedule.ModifiedByUserID = UserUtility.LoggedInUserID
                    End If
                End If
            End If

        Catch ex As Exception
            ' Only the message is logged. The function returns whatever boolReturn held when the
            ' failure occurred, which can be True if the failure came after a successful update.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try
        Return boolReturn
    End Function
#End Region


#End Region
End Class
