' Holds a specification's general project details and its check-out state, and renders them as an
' XML page. Each detail setter records a real change through OnPropertyChanged with the old value,
' and Clean forwards a pending Title change to ParentSpec before the base cleanup runs. Update
' saves through the base class first and then posts a notification carrying ParentSpec. GetXML
' first refreshes the check-out fields from ParentSpec's multiplayer flag, then builds one
' "General Details" group of seven entities inside a PROJECTDETAILS page. SetNotDirty clears the
' dirty state without raising property notifications.
Imports System.ComponentModel
Imports SelmeLia
Imports System.Xml.Linq

Public Class JobDetails
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable


    ''' <summary>
    ''' Runs the base update first, then posts "ClassificationItemDataMapper.Update" with this
    ''' object as sender and a Hashtable whose "Specification" entry holds ParentSpec, so listeners
    ''' are notified only after the base update has returned.
    ''' </summary>
    Public Overrides Sub Update(Optional objEditorID As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        MyBase.Update(objEditorID, saveQueueItemType)

        Dim dicArgs As New Hashtable
        dicArgs.Add("Specification", ParentSpec)
        NotificationCentre.DefaultCentre.PostNotification("ClassificationItemDataMapper.Update", Me, dicArgs)
    End Sub

    ''' <summary>
    ''' The key depends only on ParentSpec.JobDetailsEditorId: the text "ProjectDetails" followed by
    ''' that id is hashed, so two JobDetails whose specs share an editor id get the same key.
    ''' </summary>
    Protected Friend Overrides ReadOnly Property EntityKey As Integer

        Get
            Return ("ProjectDetails" & ParentSpec.JobDetailsEditorId.ToString()).GetHashCode()
        End Get
    End Property

    Public Overrides Sub Clean()
        ' The Title entry in Changes is read before MyBase.Clean runs; only then is the spec's own
        ' title updated to the current Title.
        If Changes.ContainsKey("Title") Then ParentSpec.ChangeSpecTitle(Title)
        MyBase.Clean()
    End Sub

    ''' <summary>
    ''' Copies user, machine and timestamp from the spec's CheckedOut flag and returns True, or
    ''' clears all three and returns False when no flag exists. CheckedOutLockCount is left
    ''' untouched either way.
    ''' </summary>
    Public Function UpdateCheckedOutInformation() As Boolean

        Dim lockFlag = ParentSpec.MultiplayerManager.GetFlag(BinaryFlagType.CheckedOut)

        If (Not lockFlag Is Nothing) Then
            CheckedOutUserId = lockFlag.User
            CheckedOutMachine = lockFlag.MachineName
            CheckedOutTime = lockFlag.TimeStamp
            Return True
        Else
            CheckedOutUserId = Nothing
            CheckedOutMachine = Nothing
            CheckedOutTime = Nothing
            Return False
        End If
    End Function

#Region "Check Out Variables"

    ''' <summary>
    ''' Backing fields for the check-out properties; unlike the detail properties below, their
    ''' setters never call OnPropertyChanged, so check-out updates are not recorded as edits.
    ''' </summary>
    Private m_strCheckedOutUserId As String
    Private m_objCheckedOutDate As Date?
    Private m_strCheckedOutMachine As String

    Public Overridable Property CheckedOutUserId() As String Implements ICheckOutable.CheckedOutUserId
        Get
            Return m_strCheckedOutUserId

        End Get
        Set
            ' VB string "=" treats Nothing and "" as equal, so assigning "" while the field is
            ' Nothing leaves it Nothing.
            If Not Value = m_strCheckedOutUserId Then
                m_strCheckedOutUserId = Value
            End If
        End Set
    End Property


    Public Overridable Property CheckedOutMachine() As String Implements ICheckOutable.CheckedOutMachine
        Get
            Return m_strCheckedOutMachine
        End Get
        Set
            If Not Value = m_strCheckedOutMachine Then
                m_strCheckedOutMachine = Value
            End If
        End Set
    End Property


    Private m_objCheckedOutTime As Date?
    Public Property CheckedOutTime() As Date? Implements ICheckOutable.CheckedOutTime
        Get
            Return m_objCheckedOutTime
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal, so clearing an already empty
            ' time is a no-op.
            If Not m_objCheckedOutTime.Equals(Value) Then
                m_objCheckedOutTime = Value
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' GetXML writes ParentSpec.CheckedOutLockCount, not this property, and
    ''' UpdateCheckedOutInformation does not set it.
    ''' </summary>
    Private m_intCheckedOutLockCount As Integer?
    Public Property CheckedOutLockCount() As Integer? Implements ICheckOutable.CheckedOutLockCount
        Get
            Return m_intCheckedOutLockCount
        End Get
        Set(value As Integer?)
            If Not m_intCheckedOutLockCount.Equals(value) Then
                m_intCheckedOutLockCount = value
            End If
        End Set
    End Property

    Private m_intID As Integer
    Public Property ID() As Integer
        Get
            Return m_intID
        End Get
        Set(value As Integer)
            ' Equal values return early, so OnPropertyChanged fires only on an actual change and
            ' receives the previous value.
            If value = m_intID Then Return

            Dim oldValue = m_intID
            m_intID = value
            OnPropertyChanged("ID", oldValue)
        End Set
    End Property

    Private m_strProjectNumber As String

    Public Property ProjectNumber() As String
        Get
            Return m_strProjectNumber
        End Get
        Set(value As String)
            ' Because VB "=" treats Nothing and "" as equal, switching between them neither stores
            ' the new value nor raises a change; the same holds for the other string setters
            ' below.
            If Not value = m_strProjectNumber Then
                Dim oldValue = m_strProjectNumber

                m_strProjectNumber = value
                OnPropertyChanged("ProjectNumber", oldValue)
            End If
        End Set
    End Property

    Private m_strTitle As String

    Public Property Title() As String
        Get
            Return m_strTitle
        End Get
        Set(value As String)
            ' A change raised here is what lets Clean later find "Title" and push the new title to
            ' ParentSpec.
            If Not value = m_strTitle Then
                Dim oldValue = m_strTitle

                m_strTitle = value
                OnPropertyChanged("Title", oldValue)
            End If
        End Set
    End Property

    Private m_strSubTitle As String

    Public Property SubTitle() As String
        Get
            Return m_strSubTitle
        End Get
        Set(value As String)
            If Not value = m_strSubTitle Then
                Dim oldValue = m_strSubTitle

                m_strSubTitle = value
                OnPropertyChanged("SubTitle", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Location of the building
    ''' </summary>
    Private m_strBuildingLocation As String
    Public Property BuildingLocation() As String
        Get
            Return m_strBuildingLocation
        End Get
        Set(value As String)
            If Not value = m_strBuildingLocation Then
                Dim oldValue = m_strBuildingLocation

                m_strBuildingLocation = value
                OnPropertyChanged("BuildingLocation", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Description of the building
    ''' </summary>
    Private m_strDescription As String
    Public Property Description() As String
        Get
            Return m_strDescription
        End Get
        Set(value As String)
            If Not value = m_strDescription Then
                Dim oldValue = m_strDescription

                m_strDescription = value
                OnPropertyChanged("Description", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Type of the building
    ''' </summary>
    Private m_strBuildingType As String
    Public Property BuildingTypeString() As String

        Get
            Return m_strBuildingType
        End Get
        Set(value As String)
            If Not value = m_strBuildingType Then
                Dim oldValue = m_strBuildingType

                m_strBuildingType = value
                OnPropertyChanged("BuildingTypeString", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Type of the project
    ''' </summary>
    Private m_strProjectType As String
    Public Property ProjectTypeString() As String
        Get
            Return m_strProjectType
        End Get
        Set(value As String)
            If Not value = m_strProjectType Then
                Dim oldValue = m_strProjectType

                m_strProjectType = value
                OnPropertyChanged("ProjectTypeString", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds the page from the current property values; the check-out elements come from the
    ''' refreshed flag data, and the lock count comes from ParentSpec.
    ''' </summary>
    Public Function GetXML(bCheckOut As Boolean) As XDocument


        ' Runs first so the checkedOut elements in PInf match the spec's current CheckedOut flag
        ' rather than values cached earlier.
        UpdateCheckedOutInformation()

        Dim xmlEntities As New List(Of XElement)

        Dim strBuildingType = String.Empty
        Dim strProjectType = String.Empty

        ' Only the two type strings are replaced with String.Empty when Nothing; the other detail
        ' values are embedded as they are.
        If BuildingTypeString IsNot Nothing Then
            strBuildingType = BuildingTypeString
        End If

        If ProjectTypeString IsNot Nothing Then
            strProjectType = ProjectTypeString
        End If

        ' Each entity id has the form "GenDet|index|key", with indexes 0 to 6 in the order the
        ' entities are added (Ref, Title, SubTitle, Loc, Desc, BldTyp, ProTyp).
        Dim xmlEnts = <Ents cde="0" ttl="General Details"/>

        ' Ref
        xmlEnts.Add(<Ent id="GenDet|0|Ref">
                        <EBdy>
                            <Pr>
                                <isExcluded>true</isExcluded>
                                <PrN>
                                    <Txt>Reference</Txt>
                                </PrN>
                                <PrV>
                                    <Txt><%= ProjectNumber %></Txt>
                                </PrV>
                            </Pr>
                        </EBdy>
                    </Ent>)

        ' Like the Ref entity, this one and the next three carry isExcluded set to true.
        xmlEnts.Add(<Ent id="GenDet|1|Title">
                        <EBdy>
                            <Pr>
                                <isExcluded>true</isExcluded>
                                <PrN>
                                    <Txt>Title</Txt>
                                </PrN>
                                <PrV>
                                    <Txt><%= Title %></Txt>
                                </PrV>
                            </Pr>
                        </EBdy>
                    </Ent>)

        xmlEnts.Add(<Ent id="GenDet|2|SubTitle">
                        <EBdy>
                            <Pr>
                                <isExcluded>true</isExcluded>
                                <PrN>
                                    <Txt>Subtitle</Txt>
                                </PrN>
                                <PrV>
                                    <Txt><%= SubTitle %></Txt>
                                </PrV>
                            </Pr>
                        </EBdy>
                    </Ent>)

        xmlEnts.Add(<Ent id="GenDet|3|Loc">
                        <EBdy>
                            <Pr>
                                <isExcluded>true</isExcluded>
                                <PrN>
                                    <Txt>Location</Txt>
                                </PrN>
                                <PrV>
                                    <Txt><%= BuildingLocation %></Txt>
                                </PrV>
                            </Pr>
                        </EBdy>
                    </Ent>)


        xmlEnts.Add(<Ent id="GenDet|4|Desc">
                        <EBdy>
                            <Pr>
                                <isExcluded>true</isExcluded>
                                <PrN>
                                    <Txt>Description</Txt>
                                </PrN>
                                <PrV>
                                    <Txt><%= Description %></Txt>
                                </PrV>
                            </Pr>
                        </EBdy>
                    </Ent>)

        ' The building and project type entities omit the isExcluded element, unlike the five
        ' before them.
        xmlEnts.Add(<Ent id="GenDet|5|BldTyp">
                        <EBdy>
                            <Pr>
                                <PrN>
                                    <Txt>Building type</Txt>
                                </PrN>
                                <PrV>
                                    <Txt><%= strBuildingType %></Txt>
                                </PrV>
                            </Pr>
                        </EBdy>
                    </Ent>)

        xmlEnts.Add(<Ent id="GenDet|6|ProTyp">
                        <EBdy>
                            <Pr>
                                <PrN>
                                    <Txt>Project Type</Txt>
                                </PrN>
                                <PrV>
                                    <Txt><%= strProjectType %></Txt>
                                </PrV>
                            </Pr>
                        </EBdy>
                    </Ent>)

        ' The single group is wrapped in a list so it can be embedded as child content of the page
        ' root below.
        xmlEntities.Add(xmlEnts)


        ' PInf repeats ProjectNumber as ClsT and Title as Ttl; checkedOutTime uses the "G" format
        ' (short date plus long time in the current culture) or is empty when no time is set.
        Dim xdoc = <?xml version="1.0" encoding="utf-8"?>
                   <QUAVOVEXPage xmlns="">
                       <PInf>
                           <Tpe>PROJECTDETAILS</Tpe>
                           <ClsT><%= ProjectNumber %></ClsT>
                           <Ttl><%= Title %></Ttl>
                           <checkedOutUserId><%= CheckedOutUserId %></checkedOutUserId>
                           <checkedOutTime><%= If(CheckedOutTime.HasValue, CheckedOutTime.Value.ToString("G"), "") %></checkedOutTime>
                           <checkedOutMachine><%= CheckedOutMachine %></checkedOutMachine>
                           <checkedOutLockCount><%= ParentSpec.CheckedOutLockCount %></checkedOutLockCount>
                       </PInf>
                       <%= xmlEntities %>
                   </QUAVOVEXPage>

        Return xdoc
    End Function

    ''' <summary>
    ''' Notifications are suppressed only while IsDirty is reset to False, so clearing the flag is
    ''' not itself reported as a property change; suppression is switched off again immediately
    ''' afterwards.
    ''' </summary>
    Public Sub SetNotDirty()

        SuppressPropertyChanged = True
        IsDirty = False
        SuppressPropertyChanged = False

    End Sub

End Class
