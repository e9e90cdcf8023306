' Defines the abstract base for specification entities. It holds an entity's identity, title and
' suffix, body XML, IFC identifiers, audit users and dates, check-out lock details and per-stage
' status codes. Most setters skip equal values; otherwise they store the new value and pass the
' property name and old value to OnPropertyChanged. Title and Suffix also tell the parent spec
' first. Status combines the Excluded flag with the parent spec's stage to pick Status01 or
' Status02, so it needs ParentSpec set. The XML export methods forward fixed flag pairs to GetXML
' and GetSystemXML overloads.
Imports QUAVOVEXSpecificationUpdater.QUAVOVEXSpecXmlBuilder
Imports System.IO
Imports System.Xml

Partial Public MustInherit Class Entity
   Inherits QUAVOVEXSpecObject
   Implements ICheckOutable, IHasUserGuidance

   ''' <summary>
   ''' Set to a fresh Guid in the parameterless constructor, so every instance has an ID before any
   ''' loaded value replaces it through EntityID.
   ''' </summary>
   Protected m_objEntityID As Guid
   ''' <summary>
   ''' Appended to the title in ClauseTitleFull and returned by DisplaySuffix, but only when
   ''' ShowSuffix allows it.
   ''' </summary>
   Protected m_strSuffix As String
   ''' <summary>
   ''' Nullable, so three states are possible; the setter compares with Equals so that a change from
   ''' Nothing to Nothing is not reported.
   ''' </summary>
   Protected m_bIsClassificationVisible As Nullable(Of Boolean)
   Protected m_strQUAVOVEXPlusID As String
   Protected m_strTitle As String
   Protected m_strTitleWithSuffix As String
   Protected m_strBodyXml As String
   Protected m_strIdentifierTextValue As String
   Protected m_strIfcEntityID As String
   Protected m_strIfcGUID As String
   Protected m_strIfcIdentifierName As String
   Protected m_strIfcIdentifierValue As String
   ''' <summary>
   ''' Declared as a String despite its prefix; it is compared and stored as text by GuidanceID.
   ''' </summary>
   Protected m_objGuidanceID As String
   Protected m_objCostGuidanceID As String
   Protected m_strLastModifiedQUAVOVEXAuthorID As String
   Protected m_strLastModifiedQUAVOVEXEditorID As String
   Protected m_strCreatedUserID As String
   Protected m_strLastModifiedUserID As String
   Protected m_objLastModifiedDate As Nullable(Of DateTime)
   Protected m_objBodyLastModifiedDate As Nullable(Of DateTime)
   Protected m_objCreatedDate As Nullable(Of DateTime)
   Protected m_strQUAVOVEXPublicationLabel As String
   Protected m_objPreviousClauseID As Nullable(Of Guid)
   Protected m_objLinkedClauseID As Nullable(Of Guid)
   Protected m_strAnnotationText As String
   Protected m_intSortOrder As Nullable(Of Integer)
   ''' <summary>
   ''' These four check-out fields back the ICheckOutable members, whose setters store values
   ''' without raising property-change notifications.
   ''' </summary>
   Protected m_strCheckedOutUserId As String
   Protected m_objCheckedOutTime As Nullable(Of DateTime)
   Protected m_strCheckedOutMachine As String
   Protected m_intCheckedOutLockCount As Nullable(Of Integer)
   ''' <summary>
   ''' Status maps the Performance stage to Status01 and the Full stage to Status02; it does not
   ''' read Status03 to Status05.
   ''' </summary>
   Protected m_intStatus01 As Integer
   Protected m_intStatus02 As Integer
   Protected m_intStatus03 As Integer
   Protected m_intStatus04 As Integer
   Protected m_intStatus05 As Integer
   ''' <summary>
   ''' Overrides the stage status: while True, Status returns Excluded without looking at the parent
   ''' spec's stage.
   ''' </summary>
   Protected m_bExcluded As Boolean
   Protected m_objSourceEntityID As Nullable(Of Guid)
   Protected m_objOfficeMasterID As Nullable(Of Guid)
   ''' <summary>Flag indicating that the clause is a preview clause.</summary>
   Protected m_bIsHeading As Nullable(Of Boolean)
   ''' <summary>Flag indicating that the clause was user created in project.</summary>
   Protected m_bIsUserClause As Nullable(Of Boolean)
   ''' <summary>
   ''' Private backing field for IsTemporaryValidate; derived classes reach it only through the
   ''' property.
   ''' </summary>
   Private m_bIsTemporaryValidate As Nullable(Of Boolean)
   Private m_objValidatePollingID As Nullable(Of Guid)
   '' not displayed 
   Protected m_objCreatedDateQUAVOVEX As Nullable(Of DateTime)
   Protected m_objLastQUAVOVEXValidatedDate As Nullable(Of DateTime)
   Protected m_objLastOMValidatedDate As Nullable(Of DateTime)
   Protected m_objPrimarySourceDocumentID As Nullable(Of Guid)
   ''' <summary>
   ''' Starts True and is read and written through the Friend property SectionIsNotNumber, which
   ''' raises no change notification.
   ''' </summary>
   Protected m_PublishOrderIsNotNumber As Boolean = True            ''' Used to prevent a match with any other entity
   ''' <summary>
   ''' Starts True and is exposed through SectionIsNotSpecial in the same way as the field above.
   ''' </summary>
   Protected m_PublishOrderIsNotSpecial As Boolean = True           ''' Used to prevent a match with any other entity
   Private m_lstOfficeMasterTags As List(Of String)
   Protected m_objRelatedEntities As Dictionary(Of String, Entity)
   ''' <summary>
   ''' Read by PrimaryClassificationItem; when it has no value, that property returns Nothing
   ''' without touching the cache.
   ''' </summary>
   Protected m_objPrimaryClassificationItemID As Guid?

   ''' <summary>
   ''' Shared fields hold one value for all Entity instances rather than one per entity.
   ''' </summary>
   Private Shared _removeEntitySpideredProgressIndex As Integer
   Private Shared _entitiesReported As List(Of String)
   ''' <summary>
   ''' Backing field for IncludeValidateInfo; the constructor sets it to False through the property.
   ''' </summary>
   Private _IncludeValidateInfo As Boolean

   ''' <summary>
   ''' Stamps the created and modified dates from the local clock and gives the entity a new ID.
   ''' These fields are assigned directly, so construction raises no OnPropertyChanged calls.
   ''' </summary>
   Public Sub New()
      IncludeValidateInfo = False
      ' Each DateTime.Now is read separately, so CreatedDate and LastModifiedDate can differ by a
      ' few ticks.
      m_objCreatedDate = DateTime.Now
      m_objLastModifiedDate = DateTime.Now
      m_objEntityID = Guid.NewGuid
   End Sub

   ''' <summary>
   ''' Runs the parameterless constructor first, so dates and ID are set before the parent spec is
   ''' attached.
   ''' </summary>
   Public Sub New(ByVal objParent As QUAVOVEXSpecObject)
      Me.New()
      ' The parent is what Title and Suffix notify, and what Status, PrimaryClassificationItem and
      ' UsedByCount read the stage and cache from.
      Me.m_objParentSpec = objParent
   End Sub

#Region "Properties"

   ''' <summary>
   ''' Aliases EntityID for IHasUserGuidance. Setting it goes through EntityID, so the change is
   ''' reported under the name EntityID, not GenericId.
   ''' </summary>
   Public Property GenericId() As Guid Implements IHasUserGuidance.GenericId
      Get
         Return EntityID
      End Get
      Set(ByVal value As Guid)
         EntityID = value
      End Set
   End Property

   Public Overridable Property EntityID() As Guid
      Get
         Return m_objEntityID
      End Get
      Set(ByVal value As Guid)
         ' Assigning the same Guid is ignored, so no notification is raised for a no-op
         ' assignment.
         If value <> m_objEntityID Then
            Dim previous As Guid = m_objEntityID
            m_objEntityID = value
            OnPropertyChanged("EntityID", previous)
         End If
      End Set
   End Property

#Disable Warning BC42301 ' XML comment has a tag with a 'file' attribute, but there was no value supplied for the attribute
#Disable Warning BC42302 ' XML comment has a tag with a 'path' attribute, but there was no value supplied for the attribute
#Disable Warning BC42303 ' XML comment has a tag with a 'name' attribute, but there was no value supplied for the attribute
#Disable Warning BC42304 ' XML comment has an invalid name attribute value
#Disable Warning BC42316 ' XML comment has an invalid tag
#Disable Warning BC42322 ' XML comment has a tag with a 'paramref' attribute that doesn't match the name of any function or sub parameter
#Disable Warning BC42364 ' XML comment has a 'param' tag for 'value', but there is no parameter by that name
#Disable Warning BC42365 ' XML comment is missing a 'param' tag for 'value'
#Disable Warning BC42366 ' XML comment has a 'param' tag for 'value', but it is not on a Function, Sub, Delegate, Operator, Get, Set or Event
#Disable Warning BC42367 ' XML comment has a 'param' tag for '', but there is no parameter by that name
#Disable Warning BC42368 ' XML comment has a 'param' tag for 'cssClass', but there is no parameter by that name

   ''' <summary>
   ''' A changed suffix affects the full title, so the parent spec is told before the entity raises
   ''' its own change notification.
   ''' </summary>
   Public Overridable Property Suffix() As String
      Get
         Return m_strSuffix
      End Get
      Set(ByVal value As String)
         ' VB string comparison treats Nothing and an empty string as equal, so switching between
         ' them counts as no change and raises nothing.
         If value <> m_strSuffix Then
            Dim previous As String = m_strSuffix
            m_strSuffix = value
            ' With no parent spec attached, only the entity's own notification is raised.
            If m_objParentSpec IsNot Nothing Then
               m_objParentSpec.OnTitleOrSuffixChanged(Me)
            End If
            OnPropertyChanged("Suffix", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Returns an empty string when the suffix is hidden or Nothing, so callers can concatenate it
   ''' without a null check.
   ''' </summary>
   Public ReadOnly Property DisplaySuffix() As String
      Get
         Return If(ShowSuffix, If(m_strSuffix Is Nothing, String.Empty, m_strSuffix), String.Empty)
      End Get
   End Property

   ''' <summary>
   ''' Decides suffix visibility from the entity type and keyword states. For example, a Preliminary
   ''' entity with Suffix "B" shows it. A non-Preliminary entity shows it if its latest type keyword
   ''' is Visible. Otherwise it shows it only if GetIdentifierKeyword returns a Visible keyword. For
   ''' non-Preliminary entities the answer can be True even when Suffix is empty.
   ''' </summary>
   Public ReadOnly Property ShowSuffix() As Boolean
      Get
         Dim bShow As Boolean = False

         ' For Preliminary entities, keywords play no part; visibility depends only on whether a
         ' suffix exists.
         If Type = enumEntityType.Preliminary Then
            bShow = Not String.IsNullOrEmpty(Suffix)
         Else
            If IsTypeKeywordVisible Then
               bShow = True
            Else
               ' A clause may have more than one identifier keyword.  For example, a clause might be an Article X clause and a Work clause.  
               ' If more than one identifier is set to Visible and suffix is numeric, should a suffix one be found from any of those keywords?  

               Dim objKeyword As Keyword = GetIdentifierKeyword()

               ' Only the keyword returned by GetIdentifierKeyword is checked, even when several
               ' identifier keywords could apply.
               If objKeyword IsNot Nothing AndAlso objKeyword.KeywordStatus = Keyword.KeywordStatuses.Visible Then
                  bShow = True
               End If
            End If
         End If

         Return bShow
      End Get
   End Property

   ''' <summary>
   ''' True only when GetLatestTypeKeyword returns a keyword whose status is Visible; a missing
   ''' keyword gives False.
   ''' </summary>
   Private ReadOnly Property IsTypeKeywordVisible() As Boolean
      Get
         Dim bIsTypeKeywordVisible As Boolean

         Dim objKeyword As Keyword = GetLatestTypeKeyword()
         If objKeyword IsNot Nothing AndAlso objKeyword.KeywordStatus = Keyword.KeywordStatuses.Visible Then
            bIsTypeKeywordVisible = True
         Else
            bIsTypeKeywordVisible = False
         End If

         Return bIsTypeKeywordVisible
      End Get
   End Property

#Enable Warning BC42368 ' XML comment has a 'param' tag for 'cssClass', but there is no parameter by that name
#Enable Warning BC42367 ' XML comment has a 'param' tag for '', but there is no parameter by that name
#Enable Warning BC42366 ' XML comment has a 'param' tag for 'value', but it is not on a Function, Sub, Delegate, Operator, Get, Set or Event
#Enable Warning BC42365 ' XML comment is missing a 'param' tag for 'value'
#Enable Warning BC42364 ' XML comment has a 'param' tag for 'value', but there is no parameter by that name
#Enable Warning BC42322 ' XML comment has a tag with a 'paramref' attribute that doesn't match the name of any function or sub parameter
#Enable Warning BC42316 ' XML comment has an invalid tag
#Enable Warning BC42304 ' XML comment has an invalid name attribute value
#Enable Warning BC42303 ' XML comment has a tag with a 'name' attribute, but there was no value supplied for the attribute
#Enable Warning BC42302 ' XML comment has a tag with a 'path' attribute, but there was no value supplied for the attribute
#Enable Warning BC42301 ' XML comment has a tag with a 'file' attribute, but there was no value supplied for the attribute

   ''' <summary>
   ''' Friend accessor over m_PublishOrderIsNotNumber. Unlike most properties here, the setter
   ''' assigns unconditionally and raises no notification.
   ''' </summary>
   Friend Property SectionIsNotNumber() As Boolean
      Get
         Return m_PublishOrderIsNotNumber
      End Get
      Set(ByVal value As Boolean)
         m_PublishOrderIsNotNumber = value
      End Set
   End Property

   ''' <summary>
   ''' Friend accessor over m_PublishOrderIsNotSpecial, with the same unconditional, unnotified
   ''' setter.
   ''' </summary>
   Friend Property SectionIsNotSpecial() As Boolean
      Get
         Return m_PublishOrderIsNotSpecial
      End Get
      Set(ByVal value As Boolean)
         m_PublishOrderIsNotSpecial = value
      End Set
   End Property

   ''' <summary>
   ''' Calls GetIdentifierKeyword on each read rather than caching the result.
   ''' </summary>
   Friend ReadOnly Property TypeIdentifierKeyword() As Keyword
      Get
         Return GetIdentifierKeyword()
      End Get
   End Property

   Friend ReadOnly Property TypeIdentifierKeywordName() As String
      Get
         ' Returns an empty string when no identifier keyword is found, so callers never get
         ' Nothing here.
         Return If(TypeIdentifierKeyword IsNot Nothing, GetIdentifierKeyword().KeywordName, String.Empty)
      End Get
   End Property

   Public Overridable Property IsClassificationVisible() As Nullable(Of Boolean)
      Get
         Return m_bIsClassificationVisible
      End Get
      Set(ByVal value As Nullable(Of Boolean))
         ' Nullable.Equals treats two Nothing values as equal and Nothing versus a value as
         ' different. The = operator on nullables would yield Nothing in those cases, so Equals is
         ' used.
         If Not m_bIsClassificationVisible.Equals(value) Then
            Dim previous As Nullable(Of Boolean) = m_bIsClassificationVisible
            m_bIsClassificationVisible = value
            OnPropertyChanged("IsClassificationVisible", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' The same compare, store, notify pattern as the other string properties, including treating
   ''' Nothing and an empty string as equal.
   ''' </summary>
   Public Overridable Property QUAVOVEXPlusID() As String
      Get
         Return m_strQUAVOVEXPlusID
      End Get
      Set(ByVal value As String)
         If value <> m_strQUAVOVEXPlusID Then
            Dim previous As String = m_strQUAVOVEXPlusID
            m_strQUAVOVEXPlusID = value
            OnPropertyChanged("QUAVOVEXPlusID", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' A changed title affects the combined title, so the parent spec is notified through
   ''' OnTitleOrSuffixChanged before OnPropertyChanged runs.
   ''' </summary>
   Public Overridable Property Title() As String
      Get
         Return m_strTitle
      End Get
      Set(ByVal value As String)
         If value <> m_strTitle Then
            Dim previous As String = m_strTitle
            m_strTitle = value
            If m_objParentSpec IsNot Nothing Then
               m_objParentSpec.OnTitleOrSuffixChanged(Me)
            End If
            OnPropertyChanged("Title", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Changing the body does not update BodyLastModifiedDate; callers must set that date separately
   ''' if they need it.
   ''' </summary>
   Public Overridable Property BodyXml() As String
      Get
         Return m_strBodyXml
      End Get
      Set(ByVal value As String)
         If value <> m_strBodyXml Then
            Dim previous As String = m_strBodyXml
            m_strBodyXml = value
            OnPropertyChanged("BodyXml", previous)
         End If
      End Set
   End Property

   Public Overridable Property IdentifierTextValue() As String
      Get
         Return m_strIdentifierTextValue
      End Get
      Set(ByVal value As String)
         If value <> m_strIdentifierTextValue Then
            Dim previous As String = m_strIdentifierTextValue
            m_strIdentifierTextValue = value
            OnPropertyChanged("IdentifierTextValue", previous)
         End If
      End Set
   End Property

   Public Overridable Property IfcEntityID() As String
      Get
         Return m_strIfcEntityID
      End Get
      Set(ByVal value As String)
         If value <> m_strIfcEntityID Then
            Dim previous As String = m_strIfcEntityID
            m_strIfcEntityID = value
            OnPropertyChanged("IfcEntityID", previous)
         End If
      End Set
   End Property

   Public Overridable Property IfcGUID() As String
      Get
         Return m_strIfcGUID
      End Get
      Set(ByVal value As String)
         If value <> m_strIfcGUID Then
            Dim previous As String = m_strIfcGUID
            m_strIfcGUID = value
            OnPropertyChanged("IfcGUID", previous)
         End If
      End Set
   End Property

   Public Overridable Property IfcIdentifierName() As String
      Get
         Return m_strIfcIdentifierName
      End Get
      Set(ByVal value As String)
         If value <> m_strIfcIdentifierName Then
            Dim previous As String = m_strIfcIdentifierName
            m_strIfcIdentifierName = value
            OnPropertyChanged("IfcIdentifierName", previous)
         End If
      End Set
   End Property

   Public Overridable Property IfcIdentifierValue() As String
      Get
         Return m_strIfcIdentifierValue
      End Get
      Set(ByVal value As String)
         If value <> m_strIfcIdentifierValue Then
            Dim previous As String = m_strIfcIdentifierValue
            m_strIfcIdentifierValue = value
            OnPropertyChanged("IfcIdentifierValue", previous)
         End If
      End Set
   End Property


   ''' <summary>
   ''' The getter returns Excluded whenever the Excluded flag is set, even with no valid stage.
   ''' Otherwise it reads Status01 for the Performance stage or Status02 for the Full stage, and
   ''' throws ArgumentException for any other stage. The setter writes the same pair of fields.
   ''' </summary>
   Public Property Status() As EntityStatus
      Get
         ' Excluded is the dominating status;  stage-based status is visible if not excluded or no status otherwise
         If Excluded Then
            Return EntityStatus.Excluded
         End If

         Dim intStageStatus As Integer?

         ' ParentSpec must be set here; any stage other than Performance or Full is rejected.
         Select Case ParentSpec.Stage
            Case Specification.enumStages.Performance
               intStageStatus = Status01
            Case Specification.enumStages.Full
               intStageStatus = Status02
            Case Else
               Throw New ArgumentException("Invalid document stage")
         End Select

         ' The integer is turned into text and parsed back. For example, Status02 = 2 in the Full
         ' stage becomes "2", then the EntityStatus member whose value is 2. A number with no
         ' matching member still parses, to an undefined enum value.
         Return If(intStageStatus Is Nothing, EntityStatus.Visible, _
                           CType([Enum].Parse(GetType(EntityStatus), CStr(intStageStatus.Value)), EntityStatus))
      End Get
      Set(ByVal value As EntityStatus)
         ' Setting Excluded only raises the flag and leaves Status01 and Status02 untouched. A
         ' later non-Excluded assignment clears the flag and writes the stage field. Until then,
         ' the getter returns Excluded regardless of the stored stage values.
         If value = EntityStatus.Excluded Then
            Excluded = True
         Else
            ' The flag is cleared before the stage is checked, so an invalid stage throws after
            ' Excluded has already been set to False.
            Excluded = False

            Select Case ParentSpec.Stage
               Case Specification.enumStages.Performance
                  ' Convert.ToInt32 stores the enum's numeric value, which the getter parses back
                  ' with Enum.Parse.
                  Status01 = Convert.ToInt32(value)
               Case Specification.enumStages.Full
                  Status02 = Convert.ToInt32(value)
               Case Else
                  Throw New ArgumentException("Invalid document stage")
            End Select
         End If
      End Set
   End Property

   ''' <summary>
   ''' Sets and gets the status of the entity for stage 01 of the project.
   ''' </summary>
   ''' <value>Stage status.</value>
   Friend Property Status01() As Integer
      Get
         Return m_intStatus01
      End Get
      Set(ByVal value As Integer)
         If value <> m_intStatus01 Then
            Dim previous As Integer = m_intStatus01
            m_intStatus01 = value
            OnPropertyChanged("Status01", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Holds the Full-stage status code used by Status; notifies only when the value changes.
   ''' </summary>
   Friend Property Status02() As Integer
      Get
         Return m_intStatus02
      End Get
      Set(ByVal value As Integer)
         If value <> m_intStatus02 Then
            Dim previous As Integer = m_intStatus02
            m_intStatus02 = value
            OnPropertyChanged("Status02", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Status03 to Status05 follow the same notify-on-change pattern but are not consulted by
   ''' Status.
   ''' </summary>
   Friend Property Status03() As Integer
      Get
         Return m_intStatus03
      End Get
      Set(ByVal value As Integer)
         If value <> m_intStatus03 Then
            Dim previous As Integer = m_intStatus03
            m_intStatus03 = value
            OnPropertyChanged("Status03", previous)
         End If
      End Set
   End Property

   Friend Property Status04() As Integer
      Get
         Return m_intStatus04
      End Get
      Set(ByVal value As Integer)
         If value <> m_intStatus04 Then
            Dim previous As Integer = m_intStatus04
            m_intStatus04 = value
            OnPropertyChanged("Status04", previous)
         End If
      End Set
   End Property

   Friend Property Status05() As Integer
      Get
         Return m_intStatus05
      End Get
      Set(ByVal value As Integer)
         If value <> m_intStatus05 Then
            Dim previous As Integer = m_intStatus05
            m_intStatus05 = value
            OnPropertyChanged("Status05", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Friend setter used by Status and IsExcluded. Writing it directly bypasses the stage fields
   ''' entirely.
   ''' </summary>
   Friend Property Excluded() As Boolean
      Get
         Return m_bExcluded
      End Get
      Set(ByVal value As Boolean)
         If value <> m_bExcluded Then
            Dim previous As Boolean = m_bExcluded
            m_bExcluded = value
            OnPropertyChanged("Excluded", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Stored as text; Nothing and an empty string are treated as the same value by the comparison.
   ''' </summary>
   Public Overridable Property GuidanceID() As String
      Get
         Return m_objGuidanceID
      End Get
      Set(ByVal value As String)
         If value <> m_objGuidanceID Then
            Dim previous As String = m_objGuidanceID
            m_objGuidanceID = value
            OnPropertyChanged("GuidanceID", previous)
         End If
      End Set
   End Property

   Public Overridable Property CostGuidanceID() As String
      Get
         Return m_objCostGuidanceID
      End Get
      Set(ByVal value As String)
         If value <> m_objCostGuidanceID Then
            Dim previous As String = m_objCostGuidanceID
            m_objCostGuidanceID = value
            OnPropertyChanged("CostGuidanceID", previous)
         End If
      End Set
   End Property

   Public Overridable Property LastModifiedQUAVOVEXAuthorID() As String
      Get
         Return m_strLastModifiedQUAVOVEXAuthorID
      End Get
      Set(ByVal value As String)
         If value <> m_strLastModifiedQUAVOVEXAuthorID Then
            Dim previous As String = m_strLastModifiedQUAVOVEXAuthorID
            m_strLastModifiedQUAVOVEXAuthorID = value
            OnPropertyChanged("LastModifiedQUAVOVEXAuthorID", previous)
         End If
      End Set
   End Property

   Public Overridable Property LastModifiedQUAVOVEXEditorID() As String
      Get
         Return m_strLastModifiedQUAVOVEXEditorID
      End Get
      Set(ByVal value As String)
         If value <> m_strLastModifiedQUAVOVEXEditorID Then
            Dim previous As String = m_strLastModifiedQUAVOVEXEditorID
            m_strLastModifiedQUAVOVEXEditorID = value
            OnPropertyChanged("LastModifiedQUAVOVEXEditorID", previous)
         End If
      End Set
   End Property

   ' This property is only current during initialization.
   Public Overridable Property CreatedUserID() As String
      Get
         Return m_strCreatedUserID
      End Get
      Set(ByVal value As String)
         If value <> m_strCreatedUserID Then
            Dim previous As String = m_strCreatedUserID
            m_strCreatedUserID = value
            OnPropertyChanged("CreatedUserID", previous)
         End If
      End Set
   End Property

   Public Overridable Property LastModifiedUserID() As String
      Get
         Return m_strLastModifiedUserID
      End Get
      Set(ByVal value As String)
         If value <> m_strLastModifiedUserID Then
            Dim previous As String = m_strLastModifiedUserID
            m_strLastModifiedUserID = value
            OnPropertyChanged("LastModifiedUserID", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Not updated automatically by other setters; it changes only when assigned, and the
   ''' constructor seeds it with the creation time.
   ''' </summary>
   Public Overridable Property LastModifiedDate() As Nullable(Of DateTime)
      Get
         Return m_objLastModifiedDate
      End Get
      Set(ByVal value As Nullable(Of DateTime))
         If Not m_objLastModifiedDate.Equals(value) Then
            Dim previous As Nullable(Of DateTime) = m_objLastModifiedDate
            m_objLastModifiedDate = value
            OnPropertyChanged("LastModifiedDate", previous)
         End If
      End Set
   End Property

   Public Overridable Property BodyLastModifiedDate() As Nullable(Of DateTime)
      Get
         Return m_objBodyLastModifiedDate
      End Get
      Set(ByVal value As Nullable(Of DateTime))
         If Not m_objBodyLastModifiedDate.Equals(value) Then
            Dim previous As Nullable(Of DateTime) = m_objBodyLastModifiedDate
            m_objBodyLastModifiedDate = value
            OnPropertyChanged("BodyLastModifiedDate", previous)
         End If
      End Set
   End Property

   Public Overridable Property CreatedDate() As Nullable(Of DateTime)
      Get
         Return m_objCreatedDate
      End Get
      Set(ByVal value As Nullable(Of DateTime))
         If Not m_objCreatedDate.Equals(value) Then
            Dim previous As Nullable(Of DateTime) = m_objCreatedDate
            m_objCreatedDate = value
            OnPropertyChanged("CreatedDate", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Gets or sets the entity's number.
   ''' </summary>
   ''' <value>Entity's number.</value>
   Public Overridable Property QUAVOVEXPublicationLabel() As String
      Get
         Return m_strQUAVOVEXPublicationLabel
      End Get
      Set(ByVal value As String)
         If value <> m_strQUAVOVEXPublicationLabel Then
            Dim previous As String = m_strQUAVOVEXPublicationLabel
            m_strQUAVOVEXPublicationLabel = value
            OnPropertyChanged("QUAVOVEXPublicationLabel", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Nullable Guid setters here use Equals, so clearing an already empty value raises no
   ''' notification.
   ''' </summary>
   Public Overridable Property PreviousClauseID() As Nullable(Of Guid)
      Get
         Return m_objPreviousClauseID
      End Get
      Set(ByVal value As Nullable(Of Guid))
         If Not m_objPreviousClauseID.Equals(value) Then
            Dim previous As Nullable(Of Guid) = m_objPreviousClauseID
            m_objPreviousClauseID = value
            OnPropertyChanged("PreviousClauseID", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Read by IsOfficeMaster, which treats both Nothing and Guid.Empty as not set.
   ''' </summary>
   Public Overridable Property OfficeMasterID() As Nullable(Of Guid)
      Get
         Return m_objOfficeMasterID
      End Get
      Set(ByVal value As Nullable(Of Guid))
         If Not m_objOfficeMasterID.Equals(value) Then
            Dim previous As Nullable(Of Guid) = m_objOfficeMasterID
            m_objOfficeMasterID = value
            OnPropertyChanged("OfficeMasterID", previous)
         End If
      End Set
   End Property

   Public Overridable Property LinkedClauseID() As Nullable(Of Guid)
      Get
         Return m_objLinkedClauseID
      End Get
      Set(ByVal value As Nullable(Of Guid))
         If Not m_objLinkedClauseID.Equals(value) Then
            Dim previous As Nullable(Of Guid) = m_objLinkedClauseID
            m_objLinkedClauseID = value
            OnPropertyChanged("LinkedClauseID", previous)
         End If
      End Set
   End Property

   Public Overridable Property AnnotationText() As String
      Get
         Return m_strAnnotationText
      End Get
      Set(ByVal value As String)
         If value <> m_strAnnotationText Then
            Dim previous As String = m_strAnnotationText
            m_strAnnotationText = value
            OnPropertyChanged("AnnotationText", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Nothing means no sort position has been assigned; a change between Nothing and a number is
   ''' reported.
   ''' </summary>
   Public Overridable Property SortOrder() As Nullable(Of Integer)
      Get
         Return m_intSortOrder
      End Get
      Set(ByVal value As Nullable(Of Integer))
         If Not m_intSortOrder.Equals(value) Then
            Dim previous As Nullable(Of Integer) = m_intSortOrder
            m_intSortOrder = value
            OnPropertyChanged("SortOrder", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Unlike the other properties, the check-out setters assign the new value without calling
   ''' OnPropertyChanged, so observers are not told about lock changes.
   ''' </summary>
   Public Overridable Property CheckedOutUserId() As String Implements ICheckOutable.CheckedOutUserId
      Get
         Return m_strCheckedOutUserId
      End Get
      Set(ByVal value As String)
         If value <> m_strCheckedOutUserId Then
            Dim previous As String = m_strCheckedOutUserId
            m_strCheckedOutUserId = value
         End If
      End Set
   End Property

   Public Overridable Property CheckedOutMachine() As String Implements ICheckOutable.CheckedOutMachine
      Get
         Return m_strCheckedOutMachine
      End Get
      Set(ByVal value As String)
         If value <> m_strCheckedOutMachine Then
            Dim previous As String = m_strCheckedOutMachine
            m_strCheckedOutMachine = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' Nullable, so Nothing and zero are distinct lock counts for the change comparison.
   ''' </summary>
   Public Overridable Property CheckedOutLockCount() As Nullable(Of Integer) Implements ICheckOutable.CheckedOutLockCount
      Get
         Return m_intCheckedOutLockCount
      End Get
      Set(ByVal value As Nullable(Of Integer))
         If Not m_intCheckedOutLockCount.Equals(value) Then
            Dim previous As Nullable(Of Integer) = m_intCheckedOutLockCount
            m_intCheckedOutLockCount = value
         End If
      End Set
   End Property

   Public Overridable Property CheckedOutTime() As Nullable(Of DateTime) Implements ICheckOutable.CheckedOutTime
      Get
         Return m_objCheckedOutTime
      End Get
      Set(ByVal value As Nullable(Of DateTime))
         If Not m_objCheckedOutTime.Equals(value) Then
            Dim previous As Nullable(Of DateTime) = m_objCheckedOutTime
            m_objCheckedOutTime = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' Joins Title and Suffix with a single space only when the suffix is non-empty and ShowSuffix
   ''' is True. For example, Title "Doors" with a visible Suffix "A" gives "Doors A". A hidden or
   ''' empty suffix returns the title alone, which may be Nothing.
   ''' </summary>
   Public ReadOnly Property ClauseTitleFull() As String
      Get
         Dim strFullTitle As String = Title
         ' ShowSuffix can be True for an empty suffix on non-Preliminary types, so the emptiness
         ' test is needed to avoid a trailing space.
         If Not String.IsNullOrEmpty(Suffix) AndAlso ShowSuffix Then
            strFullTitle &= " " & Suffix
         End If
         Return strFullTitle
      End Get
   End Property

   ' This property is not persisted to the XML unlike IsExcluded
   ' This is run-time state.
   Public ReadOnly Property IsVisible() As Boolean
      Get
         ' True only for EntityStatus.Visible; Parked, Excluded or any other status gives False.
         ' It reads Status, so it throws for an unsupported stage unless the entity is excluded.
         Dim bVisible As Boolean = False
         If Status = EntityStatus.Visible Then
            bVisible = True
         End If
         Return bVisible
      End Get
   End Property

   ' This property is persisted to the XML unlike IsVisible, submitted to the server
   ' while IsVisible is just run-time state.
   Public Overrides Property IsExcluded() As Boolean
      Get
         ' Goes through Status, so it is True when the Excluded flag is set, and also when the
         ' current stage field holds the number for EntityStatus.Excluded.
         Dim bExcluded As Boolean = False
         If Status = EntityStatus.Excluded Then
            bExcluded = True
         End If
         Return bExcluded
      End Get
      Set(ByVal value As Boolean)
         ' Writes only the flag and does not touch the stage status fields.
         Excluded = value
      End Set
   End Property

   Public ReadOnly Property IsParked() As Boolean
      Get
         ' True only when the current stage's status parses to EntityStatus.Parked; an excluded
         ' entity is never reported as parked.
         Dim bParked As Boolean = False
         If Status = EntityStatus.Parked Then
            bParked = True
         End If
         Return bParked
      End Get
   End Property

   Public ReadOnly Property HasScheduleLinks() As Boolean
      Get
         ' Counts only links whose Excluded flag is False; an entity whose links are all excluded
         ' reports no schedule links.
         Return GetScheduleLinks.Where(Function(sli) Not sli.Excluded).Any
      End Get
   End Property

   ''' <summary>
   ''' Changes are reported only when the nullable value actually differs, including a change to or
   ''' from Nothing.
   ''' </summary>
   Public Overridable Property SourceEntityID() As Nullable(Of Guid)
      Get
         Return m_objSourceEntityID
      End Get
      Set(ByVal value As Nullable(Of Guid))
         If Not m_objSourceEntityID.Equals(value) Then
            Dim previous As Nullable(Of Guid) = m_objSourceEntityID
            m_objSourceEntityID = value
            OnPropertyChanged("SourceEntityID", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Source document from which the clause came from the QUAVOVEX library.
   ''' </summary>
   ''' <value>ID of the new source</value>
   Public Property PrimarySourceDocumentID() As Nullable(Of Guid)
      Get
         Return m_objPrimarySourceDocumentID
      End Get
      Set(ByVal value As Nullable(Of Guid))
         If Not m_objPrimarySourceDocumentID.Equals(value) Then
            Dim previous As Nullable(Of Guid) = m_objPrimarySourceDocumentID
            m_objPrimarySourceDocumentID = value
            OnPropertyChanged("PrimarySourceDocumentID", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Resolves the primary classification item by its ID. It looks first in the parent spec's
   ''' cache, under the key from GetEntityKey. On a miss it loads from the database and adds the
   ''' result to the cache, so later reads hit the cache. Returns Nothing when no ID is set.
   ''' </summary>
   Public ReadOnly Property PrimaryClassificationItem As ClassificationItem
      Get
         Dim objClassificationItem As ClassificationItem = Nothing

         If PrimaryClassificationItemID.HasValue Then
                Dim intClassificationItemKey As Integer =
                    QUAVOVEXSpecObject.GetEntityKey(Of ClassificationItem)(PrimaryClassificationItemID)
                objClassificationItem = ParentSpec.CacheAccessor.Read(Of ClassificationItem)(intClassificationItemKey)

                ' A cache miss falls back to GetClassificationItemFromDB, keyed by the same Guid.
                If objClassificationItem Is Nothing Then
                    objClassificationItem = CType(ClassificationItem.GetClassificationItemFromDB(ParentSpec,
                                                                           PrimaryClassificationItemID.Value),
                                            ClassificationItem)
                    ' An ID that matches nothing in the cache or the database raises
                    ' ArgumentNullException with the entity's ID in the message, rather than
                    ' returning Nothing.
                    If objClassificationItem Is Nothing Then
                        Throw New ArgumentNullException(String.Format("Entity {0} does not have a primary classification item",
                                                                      EntityID))
                    End If

                    ' The loaded item is cached under its own EntityKey, so the next read takes
                    ' the cache path.
                    ParentSpec.CacheAccessor.Add(Of ClassificationItem)(objClassificationItem.EntityKey, objClassificationItem, False)
                End If
         End If

         Return objClassificationItem
      End Get
   End Property


   ''' <summary>Gets or sets a flag indicating that the clause is a preview clause.</summary>
   Public Overridable Property IsHeading() As Nullable(Of Boolean)
      Get
         Return m_bIsHeading
      End Get
      Set(ByVal value As Nullable(Of Boolean))
         If Not m_bIsHeading.Equals(value) Then
            Dim previous As Nullable(Of Boolean) = m_bIsHeading
            m_bIsHeading = value
            OnPropertyChanged("IsHeading", previous)
         End If
      End Set
   End Property

   ''' <summary>Gets or sets a flag indicating that the clause was user created in project.</summary>
   Public Overridable Property IsUserClause() As Nullable(Of Boolean)
      Get
         Return m_bIsUserClause
      End Get
      Set(ByVal value As Nullable(Of Boolean))
         If Not m_bIsUserClause.Equals(value) Then
            Dim previous As Nullable(Of Boolean) = m_bIsUserClause
            m_bIsUserClause = value
            OnPropertyChanged("IsUserClause", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' For example, Nothing or Guid.Empty gives False, and any other Guid gives True.
   ''' </summary>
   Public Overridable ReadOnly Property IsOfficeMaster() As Boolean
      Get
         ' If OfficeMasterID or empty GUID then false else true
         Return Not OfficeMasterID Is Nothing AndAlso Not Guid.Empty.Equals(OfficeMasterID)
      End Get
   End Property

   ''' <summary>
   ''' Backed by a Private field, so derived classes must use this property; changes are reported
   ''' like the other nullable flags.
   ''' </summary>
   Public Property IsTemporaryValidate() As Nullable(Of Boolean)
      Get
         Return m_bIsTemporaryValidate
      End Get
      Set(ByVal value As Nullable(Of Boolean))
         If Not m_bIsTemporaryValidate.Equals(value) Then
            Dim previous As Nullable(Of Boolean) = m_bIsTemporaryValidate
            m_bIsTemporaryValidate = value
            OnPropertyChanged("IsTemporaryValidate", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' A nullable Guid with the usual Equals-based change check and notification.
   ''' </summary>
   Public Property ValidatePollingID() As Nullable(Of Guid)
      Get
         Return m_objValidatePollingID
      End Get
      Set(ByVal value As Nullable(Of Guid))
         If Not m_objValidatePollingID.Equals(value) Then
            Dim previous As Nullable(Of Guid) = m_objValidatePollingID
            m_objValidatePollingID = value
            OnPropertyChanged("ValidatePollingID", previous)
         End If
      End Set
   End Property

   Public Overridable Property CreatedDateQUAVOVEX() As Nullable(Of DateTime)
      Get
         Return m_objCreatedDateQUAVOVEX
      End Get
      Set(ByVal value As Nullable(Of DateTime))
         If Not m_objCreatedDateQUAVOVEX.Equals(value) Then
            Dim previous As Nullable(Of DateTime) = m_objCreatedDateQUAVOVEX
            m_objCreatedDateQUAVOVEX = value
            OnPropertyChanged("CreatedDateQUAVOVEX", previous)
         End If
      End Set
   End Property

   Public Overridable Property LastQUAVOVEXValidatedDate() As Nullable(Of DateTime)
      Get
         Return m_objLastQUAVOVEXValidatedDate
      End Get
      Set(ByVal value As Nullable(Of DateTime))
         If Not m_objLastQUAVOVEXValidatedDate.Equals(value) Then
            Dim previous As Nullable(Of DateTime) = m_objLastQUAVOVEXValidatedDate
            m_objLastQUAVOVEXValidatedDate = value
            OnPropertyChanged("LastQUAVOVEXValidatedDate", previous)
         End If
      End Set
   End Property

   Public Overridable Property LastOMValidatedDate() As Nullable(Of DateTime)
      Get
         Return m_objLastOMValidatedDate
      End Get
      Set(ByVal value As Nullable(Of DateTime))
         If Not m_objLastOMValidatedDate.Equals(value) Then
            Dim previous As Nullable(Of DateTime) = m_objLastOMValidatedDate
            m_objLastOMValidatedDate = value
            OnPropertyChanged("LastOMValidatedDate", previous)
         End If
      End Set
   End Property

   ''' <summary>
   ''' Changing the ID notifies observers but does not clear anything already cached;
   ''' PrimaryClassificationItem looks up whatever ID is current.
   ''' </summary>
   Public Overridable Property PrimaryClassificationItemID As Guid?
      Get
         Return m_objPrimaryClassificationItemID
      End Get
      Set(value As Guid?)
         If Not m_objPrimaryClassificationItemID.Equals(value) Then
            Dim objPrevious As Guid? = m_objPrimaryClassificationItemID

            m_objPrimaryClassificationItemID = value

            OnPropertyChanged("PrimaryClassificationItemID", objPrevious)
         End If
      End Set
   End Property

   ''' <summary>
   ''' A plain flag with no change notification; the constructor initialises it to False.
   ''' </summary>
   Public Property IncludeValidateInfo As Boolean
      Get
         Return _IncludeValidateInfo
      End Get
      Set(value As Boolean)
         _IncludeValidateInfo = value
      End Set
   End Property


   ''' <summary>
   ''' Gets the number of times the entity is used in the spec
   ''' </summary>
   ''' <value>Usage count.</value>
   Public Overrides ReadOnly Property UsedByCount() As Integer
      Get
         ' Reads every EntityParentSystemLinkInfo from the parent spec's cache and counts those
         ' for this entity that are not excluded. For example, three links to this entity with one
         ' excluded gives 2.
         Dim lstEntityParentSystemLinkInfo As List(Of EntityParentSystemLinkInfo)
         lstEntityParentSystemLinkInfo = (From eli
                                  In ParentSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)()
                                  Where eli.EntityID = EntityID _
                                  AndAlso eli.IsExcluded = False).ToList()
         Return lstEntityParentSystemLinkInfo.Count
      End Get
   End Property

#End Region ' Properties

#Region "Methods"

   ''' <summary>
   ''' Type is read-only and supplied by derived classes, so they call this to report a type change,
   ''' passing the previous type as an Integer.
   ''' </summary>
   Public Sub TypeChanged(ByVal previousType As Integer)
      OnPropertyChanged("Type", previousType)
   End Sub

   ''' <summary>
   ''' Each concrete entity supplies its own type. ShowSuffix tests it for Preliminary, and
   ''' TypeChanged reports changes to it.
   ''' </summary>
   Public MustOverride ReadOnly Property Type() As enumEntityType

#Region "Public Methods"

   ''' <summary>
   ''' Forwards to the two-flag GetXML with both flags False.
   ''' </summary>
   Public Overridable Function GetXML() As XElement
      Return GetXML(False, False)
   End Function

   ''' <summary>
   ''' For entity XML, the revision variant sets the second flag. For system XML (below), the
   ''' revision variant sets the first flag instead.
   ''' </summary>
   Public Overridable Function GetXMLForRevision() As XElement
      Return GetXML(False, True)
   End Function

   ''' <summary>
   ''' Forwards to the two-flag GetSystemXML with both flags False.
   ''' </summary>
   Public Function GetSystemXML() As XDocument
      Return GetSystemXML(False, False)
   End Function

   ''' <summary>
   ''' Revision output for system XML sets the first flag, unlike GetXMLForRevision.
   ''' </summary>
   Public Function GetSystemXMLForRevision() As XDocument
      Return GetSystemXML(True, False)
   End Function

   ''' <summary>
   ''' Scope output sets GetXML's first flag and leaves its second False.
   ''' </summary>
   Public Overridable Function GetScopeXML() As XElement
      Return GetXML(True, False)
   End Function

   ''' <summary>
   ''' Printing output sets GetSystemXML's second flag and leaves its first False.
   ''' </summary>
   Public Function GetSystemXMLForPrinting() As XDocument
      Return GetSystemXML(False, True)
   End Function

#End Region ' Public Methods

#End Region ' Methods

End Class
