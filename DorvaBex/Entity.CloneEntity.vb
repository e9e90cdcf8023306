' Copies an entity's stored state onto another Entity instance, field by field. It covers
' identity, classification, IFC identifiers, authorship and dates, check-out lock data, status
' flags and validation markers. The whole copy runs with the destination's SuppressPropertyChanged
' flag raised. The persisted flag and parent spec are assigned last, just before that flag is
' cleared.
Imports System.Data.Entity
Imports System.Linq.Expressions
Imports KelvinApp.UI.Classes
Imports KelvinMapping
Imports QUAVOVEXAuthor2018
Imports JalriVik.Search
Imports QUAVOVEXIfcUtil
Imports SelmeLia
Imports DorvaBex.Schedule
Imports DorvaBex.ValidateAction
Imports QUAVOVEXXmlDiffPatch

Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable, IHasUserGuidance

    ''' <summary>
    ''' Being Private Shared, this is callable only from within Entity. Callers must pass a non-null
    ''' source and destination, since both are dereferenced with no check.
    ''' </summary>
    Private Shared Sub CloneEntity(source As Entity, ByRef destination As Entity)

        destination.SuppressPropertyChanged = True

        ' EntityID is copied too, so both objects carry the same identity rather than the
        ' destination getting a new one.
        destination.EntityID = source.EntityID
        destination.PrimaryClassificationItemID = source.PrimaryClassificationItemID
        destination.Suffix = source.Suffix
        destination.IsClassificationVisible = source.IsClassificationVisible
        destination.QUAVOVEXPlusID = source.QUAVOVEXPlusID
        destination.Title = source.Title
        destination.BodyXml = source.BodyXml
        destination.IdentifierTextValue = source.IdentifierTextValue
        destination.IfcEntityID = source.IfcEntityID
        destination.IfcGUID = source.IfcGUID
        destination.IfcIdentifierName = source.IfcIdentifierName
        destination.IfcIdentifierValue = source.IfcIdentifierValue
        destination.GuidanceID = source.GuidanceID
        destination.CostGuidanceID = source.CostGuidanceID
        destination.LastModifiedQUAVOVEXAuthorID = source.LastModifiedQUAVOVEXAuthorID
        destination.LastModifiedQUAVOVEXEditorID = source.LastModifiedQUAVOVEXEditorID
        destination.CreatedUserID = source.CreatedUserID
        destination.LastModifiedUserID = source.LastModifiedUserID
        destination.BodyLastModifiedDate = source.BodyLastModifiedDate
        destination.CreatedDate = source.CreatedDate
        destination.QUAVOVEXPublicationLabel = source.QUAVOVEXPublicationLabel
        destination.PreviousClauseID = source.PreviousClauseID
        destination.LinkedClauseID = source.LinkedClauseID
        destination.AnnotationText = source.AnnotationText
        destination.SortOrder = source.SortOrder
        ' The check-out user, time, machine and lock count are copied together, so the destination
        ' reports the same check-out state as the source.
        destination.CheckedOutUserId = source.CheckedOutUserId
        destination.CheckedOutTime = source.CheckedOutTime
        destination.CheckedOutMachine = source.CheckedOutMachine
        destination.CheckedOutLockCount = source.CheckedOutLockCount
        destination.Status01 = source.Status01
        destination.Status02 = source.Status02
        destination.Status03 = source.Status03
        destination.Status04 = source.Status04
        destination.Status05 = source.Status05
        destination.Excluded = source.Excluded
        destination.PrimarySourceDocumentID = source.PrimarySourceDocumentID
        destination.SourceEntityID = source.SourceEntityID
        destination.IsHeading = source.IsHeading
        destination.IsUserClause = source.IsUserClause
        destination.OfficeMasterID = source.OfficeMasterID
        destination.IsTemporaryValidate = source.IsTemporaryValidate
        destination.ValidatePollingID = source.ValidatePollingID
        destination.CreatedDateQUAVOVEX = source.CreatedDateQUAVOVEX
        destination.LastQUAVOVEXValidatedDate = source.LastQUAVOVEXValidatedDate
        destination.LastOMValidatedDate = source.LastOMValidatedDate

        ' These two are set after the data fields and while suppression is still on, so the
        ' destination's persisted state and owning spec change together with the rest of the copy.
        destination.IsPersisted = source.IsPersisted
        destination.ParentSpec = source.ParentSpec
        ' Clearing the flag last means every assignment above ran while it was True.
        destination.SuppressPropertyChanged = False

    End Sub

End Class ' Entity
'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
