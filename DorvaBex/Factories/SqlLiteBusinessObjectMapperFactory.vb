' Turns the row an IDataReader is currently on into one business object, choosing the object by
' the Type held in FactoryType. Once FactoryType is set, each call to MapBusinessObject sends the
' row to one per-type Map function. That function reads named columns, turns DBNull into a default
' and casts the remaining values. The FactoryType setter folds any type whose direct base is
' Entity back to Entity, and MapEntity then rebuilds the concrete Entity subclass from the row's
' Type column. Each mapper logs a failure and rethrows it as DorvaBexException, while a type with
' no mapper raises ArgumentException from the dispatcher.
Option Explicit On
Imports System.Web
Imports DorvaBex.Factories
Imports System.ComponentModel
Imports JalriVik.AppInsights

Namespace Factories
'----------------------------------------------------------------------------
' SQL Lite DAL
'----------------------------------------------------------------------------
Public Class SqlLiteBusinessObjectMapperFactory
    Implements IBusinessObjectMapperFactory

    'Properties
    Private _objType As Type

    ''' <summary>
    ''' Selects the mapper that MapBusinessObject runs. _objType starts as Nothing, so this must be
    ''' set before the first MapBusinessObject call. The getter returns the stored type, which may
    ''' differ from the one assigned when the setter folds an Entity subclass.
    ''' </summary>
    Property FactoryType As Type Implements IBusinessObjectMapperFactory.FactoryType
        Get
            Return _objType
        End Get
        Set(value As Type)
            ' The value is stored before BaseType is read. Setting Nothing therefore throws
            ' NullReferenceException on the next line, with _objType already set to Nothing.
            _objType = value
            'Ensure that we are returning the entity business object
            'even if a derived type is prpvided.
            If _objType.BaseType Is GetType(Entity) Then
                ' Only the direct base is checked. For a class declared Inherits Entity, BaseType
                ' is Entity, so Entity is stored and MapEntity runs. For Entity itself, BaseType
                ' is not Entity, so the value is kept. For a class that inherits one of those
                ' subclasses, BaseType is that subclass, so nothing is folded and
                ' MapBusinessObject reaches Case Else.
                _objType = GetType(Entity)
            End If
        End Set
    End Property

    'Methods
    Function MapBusinessObject(objDALObject As IDataReader) As QUAVOVEXSpecObject Implements IBusinessObjectMapperFactory.MapBusinessObject
        ' Each Case tests _objType for equality with one exact type, so only the listed types
        ' match; a class derived from, say, Keyword falls to Case Else. Each call maps only the
        ' row the reader is positioned on, and advancing the reader is left to the caller.
        Select Case _objType
            Case GetType(Classification)
                Return MapClassification(objDALObject)
            Case GetType(UserGuidance)
                Return MapUserGuidance(objDALObject)
            Case GetType(ClassificationItem)
                Return MapClassificationItem(objDALObject)
            Case GetType(ClassificationItemEntityLinkInfo)
                Return MapClassificationItemEntityLinkInfo(objDALObject)
            Case GetType(Contract)
                Return MapContract(objDALObject)
            Case GetType(ContractLinkInfo)
                Return MapContractLinkInfo(objDALObject)
            Case GetType(DrawingAndDocument)
                Return MapDrawingAndDocument(objDALObject)
            Case GetType(DrawingAndDocumentLinkInfo)
                Return MapDrawingAndDocumentLinkInfo(objDALObject)
            ' Reached both for Entity itself and for direct subclasses folded by the FactoryType
            ' setter. The subclass actually returned is chosen inside MapEntity from the row's
            ' Type column, not from FactoryType.
            Case GetType(Entity)
                Return MapEntity(objDALObject)
            Case GetType(EntityParentSystemLinkInfo)
                Return MapEntityParentSystemLinkInfo(objDALObject)
            Case GetType(ExternalDocument)
                Return MapExternalDocument(objDALObject)
            Case GetType(Keyword)
                Return MapKeyword(objDALObject)
            Case GetType(KeywordLinkInfo)
                Return MapKeywordLinkInfo(objDALObject)
            Case GetType(Label)
                Return MapLabel(objDALObject)
            Case GetType(LabelLinkInfo)
                Return MapLabelLinkInfo(objDALObject)
            Case GetType(EntityReportLinkInfo)
                Return MapEntityReportLinkInfo(objDALObject)
            Case GetType(ObjectStore)
                Return MapObjectStore(objDALObject)
            Case GetType(Options)
                Return MapOptions(objDALObject)
            Case GetType(Report)
                Return MapReport(objDALObject)
            Case GetType(Schedule)
                Return MapSchedule(objDALObject)
            Case GetType(ScheduleLinkInfo)
                Return MapScheduleLinkInfo(objDALObject)
            Case GetType(SourceDocumentCILinkInfo)
                Return MapSourceDocumentCILinkInfo(objDALObject)
            Case GetType(SourceDocumentEntityLinkInfo)
                Return MapSourceDocumentEntityLinkInfo(objDALObject)
            Case GetType(SourceDocument)
                Return MapSourceDocument(objDALObject)
            Case GetType(Space)
                Return MapSpace(objDALObject)
            Case GetType(SpaceEntityLinkInfo)
                Return MapSpaceEntityLinkInfo(objDALObject)
            Case GetType(Specification)
                Return MapSpecification(objDALObject)
            Case GetType(ValidateAction)
                Return MapValidateAction(objDALObject)
            Case GetType(ValidatePolling)
                Return MapValidatePolling(objDALObject)
            Case GetType(ValidateGuidance)
                Return MapValidateGuidance(objDALObject)
            Case GetType(JobDetails)
                Return MapJobDetails(objDALObject)
            Case GetType(ManufacturerLinkInfo)
                Return MapManufacturerLinkInfo(objDALObject)
            Case GetType(LocalSuggestedValue)
                Return MapLocalSuggestedValue(objDALObject)
            Case GetType(Manufacturer)
                Return MapManufacturer(objDALObject)
            Case GetType(PrintReport)
                Return MapPrintReport(objDALObject)
            ' The ArgumentException is thrown outside any Try, so it reaches the caller as is,
            ' rather than wrapped in DorvaBexException like mapping failures. Its message reads
            ' _objType.Name, which assumes FactoryType has been set.
            Case Else
                Throw New ArgumentException($"SqlLiteBusinessObjectMapperFactory - Cannot map a business object for object type: '{_objType.Name}'")
        End Select
    End Function


    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapClassification(objDALObject As IDataReader) As Classification Implements IBusinessObjectMapperFactory.MapClassification
        ' Every mapper reads the reader's current row by column name. The caller must therefore
        ' have called Read and had it return True first, and the query must return every column
        ' named in the mapper. Each column is read twice, once for the DBNull test and once for
        ' the cast.
        Try
            ' In each If(IsDBNull(...), Nothing, CType(..., T)), Nothing takes the type T. For
            ' String, Date? or Guid? a DBNull column stays Nothing, but for Guid it becomes
            ' Guid.Empty. The initializer assigns in written order. SuppressPropertyChanged is set
            ' False last, which forgets the changes recorded while the fields were filled. A field
            ' moved after it would be recorded as a change.
            Return New Classification With {
                    .ClassificationID = If(IsDBNull(objDALObject("ClassificationID")), Nothing, CType(objDALObject("ClassificationID"), Guid)),
                    .ClassificationName = If(IsDBNull(objDALObject("ClassificationName")), Nothing, CType(objDALObject("ClassificationName"), String)),
                    .Source = If(IsDBNull(objDALObject("Source")), Nothing, CType(objDALObject("Source"), String)),
                    .Edition = If(IsDBNull(objDALObject("Edition")), Nothing, CType(objDALObject("Edition"), String)),
                    .EditionDate = If(IsDBNull(objDALObject("EditionDate")), Nothing, CType(objDALObject("EditionDate"), Date?)),
                    .GuidanceID = If(IsDBNull(objDALObject("GuidanceID")), Nothing, CType(objDALObject("GuidanceID"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            ' The failure is logged with the inner message, then rethrown as DorvaBexException with
            ' the original as InnerException. Callers therefore get one exception type whatever
            ' the cause: a missing column, a failed cast or an overflow.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Classification. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Classification", ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapUserGuidance(objDALObject As IDataReader) As UserGuidance Implements IBusinessObjectMapperFactory.MapUserGuidance
        ' Private, yet callable through IBusinessObjectMapperFactory because of its Implements
        ' clause, like the other Private mappers. The Guid?, Integer? and Boolean? targets here
        ' keep DBNull as Nothing, while UserGuidanceID, cast to plain Guid, cannot.
        Try
            ' If any column lookup or cast throws partway through the initializer, the partly
            ' filled object is never returned. The Catch below runs instead, so a caller never
            ' receives a half-mapped UserGuidance.
            Return New UserGuidance With {
                     .UserGuidanceID = If(IsDBNull(objDALObject("UserGuidanceID")), Nothing, CType(objDALObject("UserGuidanceID"), Guid)),
                    .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid?)),
                    .KeywordID = If(IsDBNull(objDALObject("KeywordID")), Nothing, CType(objDALObject("KeywordID"), Guid?)),
                    .ClassificationItemID = If(IsDBNull(objDALObject("ClassificationItemID")), Nothing, CType(objDALObject("ClassificationItemID"), Guid?)),
                    .Type = If(IsDBNull(objDALObject("Type")), Nothing, CType(objDALObject("Type"), Integer?)),
                    .ExternalURL = If(IsDBNull(objDALObject("ExternalURL")), Nothing, CType(objDALObject("ExternalURL"), String)),
                    .BodyXml = If(IsDBNull(objDALObject("BodyXml")), Nothing, CType(objDALObject("BodyXml"), String)),
                    .Priority = If(IsDBNull(objDALObject("Priority")), Nothing, CType(objDALObject("Priority"), Integer?)),
                    .AddedBy = If(IsDBNull(objDALObject("AddedBy")), Nothing, CType(objDALObject("AddedBy"), String)),
                    .DateAdded = If(IsDBNull(objDALObject("DateAdded")), Nothing, CType(objDALObject("DateAdded"), Date?)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .[Private] = If(IsDBNull(objDALObject("Private")), Nothing, CType(objDALObject("Private"), Boolean?)),
                    .UpdatedBy = If(IsDBNull(objDALObject("UpdatedBy")), Nothing, CType(objDALObject("UpdatedBy"), String)),
                    .DateUpdated = If(IsDBNull(objDALObject("DateUpdated")), Nothing, CType(objDALObject("DateUpdated"), Date?)),
                    .Important = If(IsDBNull(objDALObject("Important")), Nothing, CType(objDALObject("Important"), Boolean?)),
                    .AddedByDID = If(IsDBNull(objDALObject("AddedByDID")), Nothing, CType(objDALObject("AddedByDID"), String)),
                    .UpdatedByDID = If(IsDBNull(objDALObject("UpdatedByDID")), Nothing, CType(objDALObject("UpdatedByDID"), String)),
                    .Notation = If(IsDBNull(objDALObject("Notation")), Nothing, CType(objDALObject("Notation"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.UserGuidance. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.UserGuidance", ex)
        End Try
    End Function

    '''<summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapClassificationItem(objDALObject As IDataReader) As ClassificationItem Implements IBusinessObjectMapperFactory.MapClassificationItem
        ' ClassificationItemID is cast with no DBNull test, so a null ID does not become a default
        ' value. Unboxing DBNull to Guid throws InvalidCastException, which the Catch wraps as
        ' DorvaBexException. Three properties take columns with different names:
        ' DescriptionStatusInternal from DescriptionStatus, TypeInternal from Type, and
        ' ParentClassificationItemID from ParentID.
        Try
            ' Excluded is cast to plain Boolean, so DBNull gives False rather than Nothing. A
            ' numeric value also converts through the VB Boolean conversion: 0 gives False and any
            ' other number gives True.
            Return New ClassificationItem With {
                    .ClassificationItemID = CType(objDALObject("ClassificationItemID"), Guid),
                    .GuidanceID = If(IsDBNull(objDALObject("GuidanceID")), Nothing, CType(objDALObject("GuidanceID"), String)),
                    .Notation = If(IsDBNull(objDALObject("Notation")), Nothing, CType(objDALObject("Notation"), String)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .Description = If(IsDBNull(objDALObject("Description")), Nothing, CType(objDALObject("Description"), String)),
                    .DescriptionStatusInternal = If(IsDBNull(objDALObject("DescriptionStatus")), Nothing, CType(objDALObject("DescriptionStatus"), Integer?)),
                    .TypeInternal = If(IsDBNull(objDALObject("Type")), Nothing, CType(objDALObject("Type"), Integer?)),
                    .Excluded = If(IsDBNull(objDALObject("Excluded")), Nothing, CType(objDALObject("Excluded"), Boolean)),
                    .SourceClassificationItemID = If(IsDBNull(objDALObject("SourceClassificationItemID")), Nothing, CType(objDALObject("SourceClassificationItemID"), Guid?)),
                    .CreatedDate = If(IsDBNull(objDALObject("CreatedDate")), Nothing, CType(objDALObject("CreatedDate"), Date?)),
                    .LastQUAVOVEXValidatedDate = If(IsDBNull(objDALObject("LastQUAVOVEXValidatedDate")), Nothing, CType(objDALObject("LastQUAVOVEXValidatedDate"), Date?)),
                    .LastOMValidatedDate = If(IsDBNull(objDALObject("LastOMValidatedDate")), Nothing, CType(objDALObject("LastOMValidatedDate"), Date?)),
                    .ClassificationID = If(IsDBNull(objDALObject("ClassificationID")), Nothing, CType(objDALObject("ClassificationID"), Guid?)),
                    .ParentClassificationItemID = If(IsDBNull(objDALObject("ParentID")), Nothing, CType(objDALObject("ParentID"), Guid?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Fetching mapping to biz.classificationitem. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.classificationitem", ex)
        End Try
    End Function


    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapClassificationItemEntityLinkInfo(objDALObject As IDataReader) As ClassificationItemEntityLinkInfo Implements IBusinessObjectMapperFactory.MapClassificationItemEntityLinkInfo
        Try
            ' Maps a link row made only of two keys. Both are plain Guid casts, so a value of
            ' another type in either column throws InvalidCastException, which is wrapped below.
            Return New ClassificationItemEntityLinkInfo With {
                    .ClassificationItemID = If(IsDBNull(objDALObject("ClassificationItemID")), Nothing, CType(objDALObject("ClassificationItemID"), Guid)),
                    .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.ClassificationItemEntityLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.ClassificationItemEntityLinkInfo", ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapContract(objDALObject As IDataReader) As Contract Implements IBusinessObjectMapperFactory.MapContract
        Try
            ' ContractNumber and ContractName go through CType to String. A non-text value, such
            ' as a stored number, is therefore turned into its text form instead of failing the
            ' cast.
            Return New Contract With {
                    .ContractID = If(IsDBNull(objDALObject("ContractID")), Nothing, CType(objDALObject("ContractID"), Guid)),
                    .ContractNumber = If(IsDBNull(objDALObject("ContractNumber")), Nothing, CType(objDALObject("ContractNumber"), String)),
                    .ContractName = If(IsDBNull(objDALObject("ContractName")), Nothing, CType(objDALObject("ContractName"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Contract. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Contract", ex)
        End Try
    End Function


    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapContractLinkInfo(objDALObject As IDataReader) As ContractLinkInfo Implements IBusinessObjectMapperFactory.MapContractLinkInfo
        Try
            ' AlternativeNum targets Integer?, so DBNull stays Nothing and an absent number can be
            ' told apart from 0. The plain Integer fields in other mappers cannot make that
            ' distinction.
            Return New ContractLinkInfo With {
                    .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid)),
                    .ContractID = If(IsDBNull(objDALObject("ContractID")), Nothing, CType(objDALObject("ContractID"), Guid)),
                    .AlternativeNum = If(IsDBNull(objDALObject("AlternativeNum")), Nothing, CType(objDALObject("AlternativeNum"), Integer?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.ContractLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.ContractLinkInfo", ex)
        End Try
    End Function


    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapDrawingAndDocument(objDALObject As IDataReader) As DrawingAndDocument Implements IBusinessObjectMapperFactory.MapDrawingAndDocument
        Try
            ' No SuppressPropertyChanged assignment appears in this initializer, so the object
            ' keeps whatever value its constructor gives that property; ObjectStore and Space are
            ' built the same way. The Type and Purpose columns feed TypeInternal and
            ' PurposeInternal as Integer?.
            Return New DrawingAndDocument With {
                     .DocumentID = If(IsDBNull(objDALObject("DocumentID")), Nothing, CType(objDALObject("DocumentID"), Guid)),
                    .Reference = If(IsDBNull(objDALObject("Reference")), Nothing, CType(objDALObject("Reference"), String)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .TypeInternal = If(IsDBNull(objDALObject("Type")), Nothing, CType(objDALObject("Type"), Integer?)),
                    .Location = If(IsDBNull(objDALObject("Location")), Nothing, CType(objDALObject("Location"), String)),
                    .PurposeInternal = If(IsDBNull(objDALObject("Purpose")), Nothing, CType(objDALObject("Purpose"), Integer?))
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.DrawingAndDocument. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.DrawingAndDocument", ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapDrawingAndDocumentLinkInfo(objDALObject As IDataReader) As DrawingAndDocumentLinkInfo Implements IBusinessObjectMapperFactory.MapDrawingAndDocumentLinkInfo
        Try
            ' Pairs a DocumentID with a KeywordID, both as plain Guid casts, so a DBNull in either
            ' column does not stay Nothing.
            Return New DrawingAndDocumentLinkInfo With {
                    .DocumentID = If(IsDBNull(objDALObject("DocumentID")), Nothing, CType(objDALObject("DocumentID"), Guid)),
                    .KeywordID = If(IsDBNull(objDALObject("KeywordID")), Nothing, CType(objDALObject("KeywordID"), Guid)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.DrawingAndDocumentLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.DrawingAndDocumentLinkInfo", ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapEntity(objDALObject As IDataReader) As Entity Implements IBusinessObjectMapperFactory.MapEntity
        ' obj is declared outside the Try so it can be returned after End Try. The Return is
        ' reached only when nothing threw, and every branch of the type choice assigns obj, so
        ' this method never returns Nothing.
        Dim obj As Entity = Nothing
        ' The Try covers the choice of subclass as well as the column reads, so a Type value that
        ' cannot be parsed is logged and rethrown like any other mapping failure.
        Try

            'Determine which object to create based on the type field.
            If Not IsDBNull(objDALObject("Type")) Then
                ' The Type value is turned into text and parsed as an enumEntityType. Enum.Parse
                ' accepts a member name or a number: a stored 3 becomes "3" and then the enum
                ' value 3, even if no member has that value. A name not in the enum, or any other
                ' text, throws ArgumentException, which the Catch wraps. Matching is
                ' case-sensitive because no ignoreCase argument is passed.
                Select Case [Enum].Parse(GetType(Entity.enumEntityType), CType(objDALObject("Type"), String))
                    Case Entity.enumEntityType.SystemOutline
                        ' Each listed member maps to one subclass. SystemOutline maps to
                        ' SystemEntity, while each of the others maps to a class named after the
                        ' member plus Entity.
                        obj = New SystemEntity
                    Case Entity.enumEntityType.SystemPerformance
                        obj = New SystemPerformanceEntity
                    Case Entity.enumEntityType.ManufacturerProduct
                        obj = New ManufacturerProductEntity
                    Case Entity.enumEntityType.Fabrication
                        obj = New FabricationEntity()
                    Case Entity.enumEntityType.Execution
                        obj = New ExecutionEntity()
                    Case Entity.enumEntityType.SystemCompletion
                        obj = New SystemCompletionEntity()
                    Case Entity.enumEntityType.FacilitiesManagement
                        obj = New FacilitiesManagementEntity()
                    Case Entity.enumEntityType.Preliminary
                        obj = New PreliminaryEntity()
                    ' Any parsed value not listed above, named or not, ends here and yields
                    ' GenericEntity, the same result as a DBNull Type column.
                    Case Else
                        'It must be one of the generic types.
                        obj = New GenericEntity()
                End Select
            Else
                'It must be one of the generic types.
                obj = New GenericEntity
            End If
            'Set the values.
            obj.SuppressPropertyChanged = True
            ' SuppressPropertyChanged is set True just above, before these assignments on an
            ' already built object, and set back to False after them. An exception in between
            ' leaves it True, but that object is dropped when the Catch rethrows. Every column
            ' below is read whichever subclass was chosen, so each must be in the query even if
            ' that subclass does not use it.
            With obj
                .AnnotationText = If(IsDBNull(objDALObject("AnnotationText")), Nothing, CType(objDALObject("AnnotationText"), String))
                .BodyLastModifiedDate = If(IsDBNull(objDALObject("BodyLastModifiedDate")), Nothing, CType(objDALObject("BodyLastModifiedDate"), Date?))
                .BodyXml = If(IsDBNull(objDALObject("BodyXml")), Nothing, CType(objDALObject("BodyXml"), String))
                .CostGuidanceID = If(IsDBNull(objDALObject("CostGuidanceID")), Nothing, CType(objDALObject("CostGuidanceID"), String))
                .CreatedDate = If(IsDBNull(objDALObject("CreatedDate")), Nothing, CType(objDALObject("CreatedDate"), Date?))
                .CreatedUserID = If(IsDBNull(objDALObject("CreatedUserID")), Nothing, CType(objDALObject("CreatedUserID"), String))
                ' EntityID is a plain Guid cast, unlike the Guid? columns such as LinkedClauseID
                ' and PreviousClauseID, so a DBNull EntityID cannot stay Nothing.
                .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid))
                .GuidanceID = If(IsDBNull(objDALObject("GuidanceID")), Nothing, CType(objDALObject("GuidanceID"), String))
                .IdentifierTextValue = If(IsDBNull(objDALObject("IdentifierTextValue")), Nothing, CType(objDALObject("IdentifierTextValue"), String))
                .IfcEntityID = If(IsDBNull(objDALObject("IfcEntityID")), Nothing, CType(objDALObject("IfcEntityID"), String))
                .IfcGUID = If(IsDBNull(objDALObject("IfcGUID")), Nothing, CType(objDALObject("IfcGUID"), String))
                .IfcIdentifierName = If(IsDBNull(objDALObject("IfcIdentifierName")), Nothing, CType(objDALObject("IfcIdentifierName"), String))
                .IfcIdentifierValue = If(IsDBNull(objDALObject("IfcIdentifierValue")), Nothing, CType(objDALObject("IfcIdentifierValue"), String))
                .IsClassificationVisible = If(IsDBNull(objDALObject("IsClassificationVisible")), Nothing, CType(objDALObject("IsClassificationVisible"), Boolean?))
                .LastModifiedDate = If(IsDBNull(objDALObject("LastModifiedDate")), Nothing, CType(objDALObject("LastModifiedDate"), Date?))
                .LastModifiedQUAVOVEXAuthorID = If(IsDBNull(objDALObject("LastModifiedQUAVOVEXAuthorID")), Nothing, CType(objDALObject("LastModifiedQUAVOVEXAuthorID"), String))
                .LastModifiedQUAVOVEXEditorID = If(IsDBNull(objDALObject("LastModifiedQUAVOVEXEditorID")), Nothing, CType(objDALObject("LastModifiedQUAVOVEXEditorID"), String))
                .LastModifiedUserID = If(IsDBNull(objDALObject("LastModifiedUserID")), Nothing, CType(objDALObject("LastModifiedUserID"), String))
                .LinkedClauseID = If(IsDBNull(objDALObject("LinkedClauseID")), Nothing, CType(objDALObject("LinkedClauseID"), Guid?))
                .QUAVOVEXPlusID = If(IsDBNull(objDALObject("QUAVOVEXPlusID")), Nothing, CType(objDALObject("QUAVOVEXPlusID"), String))
                .QUAVOVEXPublicationLabel = If(IsDBNull(objDALObject("QUAVOVEXPublicationLabel")), Nothing, CType(objDALObject("QUAVOVEXPublicationLabel"), String))
                .PreviousClauseID = If(IsDBNull(objDALObject("PreviousClauseID")), Nothing, CType(objDALObject("PreviousClauseID"), Guid?))
                ' SortOrder is Integer? and keeps DBNull as Nothing. Excluded is plain Boolean, so
                ' DBNull gives False. Status01 to Status05 are plain Integer, so a DBNull status
                ' becomes 0.
                .SortOrder = If(IsDBNull(objDALObject("SortOrder")), Nothing, CType(objDALObject("SortOrder"), Integer?))
                .Excluded = If(IsDBNull(objDALObject("Excluded")), Nothing, CType(objDALObject("Excluded"), Boolean))
                ' CType to Integer uses the VB numeric conversion. A stored 7 held as a 64-bit
                ' value converts to 7, while a value above 2147483647 throws OverflowException,
                ' which is wrapped as DorvaBexException.
                .Status01 = If(IsDBNull(objDALObject("Status01")), Nothing, CType(objDALObject("Status01"), Integer))
                .Status02 = If(IsDBNull(objDALObject("Status02")), Nothing, CType(objDALObject("Status02"), Integer))
                .Status03 = If(IsDBNull(objDALObject("Status03")), Nothing, CType(objDALObject("Status03"), Integer))
                .Status04 = If(IsDBNull(objDALObject("Status04")), Nothing, CType(objDALObject("Status04"), Integer))
                .Status05 = If(IsDBNull(objDALObject("Status05")), Nothing, CType(objDALObject("Status05"), Integer))
                .Suffix = If(IsDBNull(objDALObject("Suffix")), Nothing, CType(objDALObject("Suffix"), String))
                .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String))
                .SourceEntityID = If(IsDBNull(objDALObject("SourceEntityID")), Nothing, CType(objDALObject("SourceEntityID"), Guid?))
                .OfficeMasterID = If(IsDBNull(objDALObject("OfficeMasterID")), Nothing, CType(objDALObject("OfficeMasterID"), Guid?))

                ' These three Boolean? flags and the Guid? after them keep DBNull as Nothing, so
                ' for IsHeading, IsUserClause and IsTemporaryValidate an absent value stays
                ' distinct from False.
                .IsHeading = If(IsDBNull(objDALObject("IsHeading")), Nothing, CType(objDALObject("IsHeading"), Boolean?))
                .IsUserClause = If(IsDBNull(objDALObject("IsUserClause")), Nothing, CType(objDALObject("IsUserClause"), Boolean?))
                .IsTemporaryValidate = If(IsDBNull(objDALObject("IsTemporaryValidate")), Nothing, CType(objDALObject("IsTemporaryValidate"), Boolean?))
                .ValidatePollingID = If(IsDBNull(objDALObject("ValidatePollingID")), Nothing, CType(objDALObject("ValidatePollingID"), Guid?))

                ' DateTime? and Date? are the same type in VB, so these three follow the same
                ' DBNull rule as the Date? columns above.
                .CreatedDateQUAVOVEX = If(IsDBNull(objDALObject("CreatedDateQUAVOVEX")), Nothing, CType(objDALObject("CreatedDateQUAVOVEX"), DateTime?))
                .LastQUAVOVEXValidatedDate = If(IsDBNull(objDALObject("LastQUAVOVEXValidatedDate")), Nothing, CType(objDALObject("LastQUAVOVEXValidatedDate"), DateTime?))
                .LastOMValidatedDate = If(IsDBNull(objDALObject("LastOMValidatedDate")), Nothing, CType(objDALObject("LastOMValidatedDate"), DateTime?))

                ' The last two IDs are Guid?. Like every assignment in this block, they run after
                ' the subclass was picked, so they land on whichever subclass the Type column
                ' chose.
                .PrimaryClassificationItemID = If(IsDBNull(objDALObject("PrimaryClassificationItemID")), Nothing, CType(objDALObject("PrimaryClassificationItemID"), Guid?))
                .PrimarySourceDocumentID = If(IsDBNull(objDALObject("PrimarySourceDocumentID")), Nothing, CType(objDALObject("PrimarySourceDocumentID"), Guid?))

            End With
            ' Runs only when every assignment above succeeded, and is the last step before the
            ' object leaves the method.
            obj.SuppressPropertyChanged = False

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.entity. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.entity", ex)
        End Try
        ' Returns the chosen subclass typed as Entity, so a caller that needs subclass members
        ' must test or cast the result.
        Return obj
    End Function

    ''' <summary>
    ''' Public and also bound to the interface through Implements, so it can be called directly on
    ''' the class as well as through MapBusinessObject. IsExcluded is a plain Boolean cast, so
    ''' DBNull gives False.
    ''' </summary>
    Public Function MapEntityParentSystemLinkInfo(objDALObject As IDataReader) As EntityParentSystemLinkInfo Implements IBusinessObjectMapperFactory.MapEntityParentSystemLinkInfo
        Try
            Return New EntityParentSystemLinkInfo With {
                    .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid)),
                    .SystemID = If(IsDBNull(objDALObject("SystemID")), Nothing, CType(objDALObject("SystemID"), Guid)),
                    .IsExcluded = If(IsDBNull(objDALObject("IsExcluded")), Nothing, CType(objDALObject("IsExcluded"), Boolean)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.EntityParentSystemLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.EntityParentSystemLinkInfo", ex)
        End Try
    End Function


    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapExternalDocument(objDALObject As IDataReader) As ExternalDocument Implements IBusinessObjectMapperFactory.MapExternalDocument
        Try
            ' Columns are looked up with the spellings written here, such as externalDocumentId
            ' and tpe2. SourceDB is cast to Short: DBNull gives 0, and a value above 32767 throws
            ' OverflowException. Location is Integer? and keeps DBNull as Nothing.
            Return New ExternalDocument With {
                    .ExternalDocumentID = If(IsDBNull(objDALObject("externalDocumentId")), Nothing, CType(objDALObject("externalDocumentId"), Guid)),
                    .ReferenceID = If(IsDBNull(objDALObject("referenceID")), Nothing, CType(objDALObject("referenceID"), String)),
                    .LinkID = If(IsDBNull(objDALObject("linkId")), Nothing, CType(objDALObject("linkId"), String)),
                    .VisibleText = If(IsDBNull(objDALObject("visibleText")), Nothing, CType(objDALObject("visibleText"), String)),
                    .SourceDB = If(IsDBNull(objDALObject("sourceDB")), Nothing, CType(objDALObject("sourceDB"), Short)),
                    .Tpe = If(IsDBNull(objDALObject("tpe")), Nothing, CType(objDALObject("tpe"), String)),
                    .Tpe2 = If(IsDBNull(objDALObject("tpe2")), Nothing, CType(objDALObject("tpe2"), String)),
                    .GroupKey = If(IsDBNull(objDALObject("groupKey")), Nothing, CType(objDALObject("groupKey"), String)),
                    .SubGroupKey = If(IsDBNull(objDALObject("subGroupKey")), Nothing, CType(objDALObject("subGroupKey"), String)),
                    .WorkSectionKey = If(IsDBNull(objDALObject("workSectionKey")), Nothing, CType(objDALObject("workSectionKey"), String)),
                    .ClauseKey = If(IsDBNull(objDALObject("clauseKey")), Nothing, CType(objDALObject("clauseKey"), String)),
                    .Location = If(IsDBNull(objDALObject("location")), Nothing, CType(objDALObject("location"), Integer?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.ExternalDocument. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.ExternalDocument", ex)
        End Try
    End Function


    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapKeyword(objDALObject As IDataReader) As Keyword Implements IBusinessObjectMapperFactory.MapKeyword
        Try
            ' Plain and nullable targets are mixed here, so DBNull maps differently by field.
            ' Status01 to Status05 become 0 and Excluded becomes False, while Constraint,
            ' SelectionMode, SortOrder and the Boolean? flags stay Nothing. The KeywordType column
            ' feeds InternalKeywordType as Short?.
            Return New Keyword With {
                    .Constraint = If(IsDBNull(objDALObject("Constraint")), Nothing, CType(objDALObject("Constraint"), Integer?)),
                    .GuidanceID = If(IsDBNull(objDALObject("GuidanceID")), Nothing, CType(objDALObject("GuidanceID"), String)),
                    .IsEditableByDefault = If(IsDBNull(objDALObject("IsEditableByDefault")), Nothing, CType(objDALObject("IsEditableByDefault"), Boolean?)),
                    .Status01 = If(IsDBNull(objDALObject("Status01")), Nothing, CType(objDALObject("Status01"), Integer)),
                    .Status02 = If(IsDBNull(objDALObject("Status02")), Nothing, CType(objDALObject("Status02"), Integer)),
                    .Status03 = If(IsDBNull(objDALObject("Status03")), Nothing, CType(objDALObject("Status03"), Integer)),
                    .Status04 = If(IsDBNull(objDALObject("Status04")), Nothing, CType(objDALObject("Status04"), Integer)),
                    .Status05 = If(IsDBNull(objDALObject("Status05")), Nothing, CType(objDALObject("Status05"), Integer)),
                    .Excluded = If(IsDBNull(objDALObject("Excluded")), Nothing, CType(objDALObject("Excluded"), Boolean)),
                    .QUAVOVEXKeywordID = If(IsDBNull(objDALObject("QUAVOVEXKeywordID")), Nothing, CType(objDALObject("QUAVOVEXKeywordID"), String)),
                    .KeywordID = If(IsDBNull(objDALObject("KeywordID")), Nothing, CType(objDALObject("KeywordID"), Guid)),
                    .KeywordName = If(IsDBNull(objDALObject("KeywordName")), Nothing, CType(objDALObject("KeywordName"), String)),
                    .KeywordValue = If(IsDBNull(objDALObject("KeywordValue")), Nothing, CType(objDALObject("KeywordValue"), String)),
                    .SelectionMode = If(IsDBNull(objDALObject("SelectionMode")), Nothing, CType(objDALObject("SelectionMode"), Integer?)),
                    .SortOrder = If(IsDBNull(objDALObject("SortOrder")), Nothing, CType(objDALObject("SortOrder"), Integer?)),
                    .HasSVals = If(IsDBNull(objDALObject("HasSVals")), Nothing, CType(objDALObject("HasSVals"), Boolean?)),
                    .InternalKeywordType = If(IsDBNull(objDALObject("KeywordType")), Nothing, CType(objDALObject("KeywordType"), Short?)),
                    .LastModifiedQUAVOVEXAuthorID = If(IsDBNull(objDALObject("LastModifiedQUAVOVEXAuthorID")), Nothing, CType(objDALObject("LastModifiedQUAVOVEXAuthorID"), String)),
                    .LastModifiedQUAVOVEXEditorID = If(IsDBNull(objDALObject("LastModifiedQUAVOVEXEditorID")), Nothing, CType(objDALObject("LastModifiedQUAVOVEXEditorID"), String)),
                    .LastModifiedUserID = If(IsDBNull(objDALObject("LastModifiedUserID")), Nothing, CType(objDALObject("LastModifiedUserID"), String)),
                    .LastModifiedDate = If(IsDBNull(objDALObject("LastModifiedDate")), Nothing, CType(objDALObject("LastModifiedDate"), Date?)),
                    .NumericValue = If(IsDBNull(objDALObject("NumericValue")), Nothing, CType(objDALObject("NumericValue"), Decimal?)),
                    .DateValue = If(IsDBNull(objDALObject("DateValue")), Nothing, CType(objDALObject("DateValue"), Date?)),
                    .IsComponent = If(IsDBNull(objDALObject("IsComponent")), Nothing, CType(objDALObject("IsComponent"), Boolean?)),
                    .IsIdentifier = If(IsDBNull(objDALObject("IsIdentifier")), Nothing, CType(objDALObject("IsIdentifier"), Boolean?)),
                    .SourceKeywordID = If(IsDBNull(objDALObject("SourceKeywordID")), Nothing, CType(objDALObject("SourceKeywordID"), Guid?)),
                    .AuthEnvID = If(IsDBNull(objDALObject("AuthEnvID")), Nothing, CType(objDALObject("AuthEnvID"), String)),
                    .IsTemporaryValidate = If(IsDBNull(objDALObject("IsTemporaryValidate")), Nothing, CType(objDALObject("IsTemporaryValidate"), Boolean?)),
                    .ValidatePollingID = If(IsDBNull(objDALObject("ValidatePollingID")), Nothing, CType(objDALObject("ValidatePollingID"), Guid?)),
                    .OfficeMasterID = If(IsDBNull(objDALObject("OfficeMasterID")), Nothing, CType(objDALObject("OfficeMasterID"), Guid?)),
                    .CreatedDate = If(IsDBNull(objDALObject("CreatedDate")), Nothing, CType(objDALObject("CreatedDate"), DateTime?)),
                    .CompilerID = If(IsDBNull(objDALObject("CompilerID")), Nothing, CType(objDALObject("CompilerID"), String)),
                    .LastQUAVOVEXValidatedDate = If(IsDBNull(objDALObject("LastQUAVOVEXValidatedDate")), Nothing, CType(objDALObject("LastQUAVOVEXValidatedDate"), DateTime?)),
                    .LastOMValidatedDate = If(IsDBNull(objDALObject("LastOMValidatedDate")), Nothing, CType(objDALObject("LastOMValidatedDate"), DateTime?)),
                    .ParentEntityID = If(IsDBNull(objDALObject("ParentEntityID")), Nothing, CType(objDALObject("ParentEntityID"), Guid?)),
                    .ParentKeywordID = If(IsDBNull(objDALObject("ParentKeywordID")), Nothing, CType(objDALObject("ParentKeywordID"), Guid?)),
                    .PrimarySourceDocumentID = If(IsDBNull(objDALObject("PrimarySourceDocumentID")), Nothing, CType(objDALObject("PrimarySourceDocumentID"), Guid?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Keyword. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Keyword", ex)
        End Try
    End Function


    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapKeywordLinkInfo(objDALObject As IDataReader) As KeywordLinkInfo Implements IBusinessObjectMapperFactory.MapKeywordLinkInfo
        Try
            ' ChildEntityID and ParentKeywordID are the two keys of the link and are plain Guid
            ' casts. Excluded is plain Boolean, so DBNull gives False. SortOrder is Integer?, so
            ' it stays Nothing. The error texts name domain.LinkKeywordToEntity as the source.
            Return New KeywordLinkInfo With {
                    .ChildEntityID = If(IsDBNull(objDALObject("ChildEntityID")), Nothing, CType(objDALObject("ChildEntityID"), Guid)),
                    .Excluded = If(IsDBNull(objDALObject("Excluded")), Nothing, CType(objDALObject("Excluded"), Boolean)),
                    .ParentKeywordID = If(IsDBNull(objDALObject("ParentKeywordID")), Nothing, CType(objDALObject("ParentKeywordID"), Guid)),
                    .LinkTitle = If(IsDBNull(objDALObject("LinkTitle")), Nothing, CType(objDALObject("LinkTitle"), String)),
                    .SortOrder = If(IsDBNull(objDALObject("SortOrder")), Nothing, CType(objDALObject("SortOrder"), Integer?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map domain.LinkKeywordToEntity to biz.KeywordLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map domain.LinkKeywordToEntity to biz.KeywordLinkInfo", ex)
        End Try
    End Function

    ''' <summary>
    ''' Public with no Implements clause; it is reached through the Label case of MapBusinessObject
    ''' or by a direct call on this class. Size is Integer? and DateCreated is Date?, so both keep
    ''' DBNull as Nothing.
    ''' </summary>
    Public Function MapLabel(objDALObject As IDataReader) As Label
        Try
            Return New Label With {
                    .LabelID = If(IsDBNull(objDALObject("LabelID")), Nothing, CType(objDALObject("LabelID"), Guid)),
                    .Reason = If(IsDBNull(objDALObject("Reason")), Nothing, CType(objDALObject("Reason"), String)),
                    .RIBAPlanOfWorkStage = If(IsDBNull(objDALObject("RIBAPlanOfWorkStage")), Nothing, CType(objDALObject("RIBAPlanOfWorkStage"), String)),
                    .CreatedUserID = If(IsDBNull(objDALObject("CreatedUserID")), Nothing, CType(objDALObject("CreatedUserID"), String)),
                    .SnapshotLocation = If(IsDBNull(objDALObject("SnapshotLocation")), Nothing, CType(objDALObject("SnapshotLocation"), String)),
                    .BodyXML = If(IsDBNull(objDALObject("BodyXML")), Nothing, CType(objDALObject("BodyXML"), String)),
                    .Prefix = If(IsDBNull(objDALObject("Prefix")), Nothing, CType(objDALObject("Prefix"), String)),
                    .ForDocument = If(IsDBNull(objDALObject("ForDocument")), Nothing, CType(objDALObject("ForDocument"), String)),
                    .Label = If(IsDBNull(objDALObject("Label")), Nothing, CType(objDALObject("Label"), String)),
                    .DateCreated = If(IsDBNull(objDALObject("DateCreated")), Nothing, CType(objDALObject("DateCreated"), Date?)),
                    .Size = If(IsDBNull(objDALObject("Size")), Nothing, CType(objDALObject("Size"), Integer?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.label. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.label", ex)
        End Try
    End Function

    Public Function MapLabelLinkInfo(objDALObject As IDataReader) As LabelLinkInfo
        Try
            ' Identifier is filled from the IdentifierTextValue column, the one property here
            ' whose column has a different name. IsDeleted and IsNumberVisible are Boolean? and
            ' Status is Integer?, so all three keep DBNull as Nothing.
            Return New LabelLinkInfo With {
                   .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid)),
                    .LabelID = If(IsDBNull(objDALObject("LabelID")), Nothing, CType(objDALObject("LabelID"), Guid)),
                    .Status = If(IsDBNull(objDALObject("Status")), Nothing, CType(objDALObject("Status"), Integer?)),
                    .LastModifiedDate = If(IsDBNull(objDALObject("LastModifiedDate")), Nothing, CType(objDALObject("LastModifiedDate"), Date?)),
                    .BodyLastModifiedDate = If(IsDBNull(objDALObject("BodyLastModifiedDate")), Nothing, CType(objDALObject("BodyLastModifiedDate"), Date?)),
                    .IsDeleted = If(IsDBNull(objDALObject("IsDeleted")), Nothing, CType(objDALObject("IsDeleted"), Boolean?)),
                    .Number = If(IsDBNull(objDALObject("Number")), Nothing, CType(objDALObject("Number"), String)),
                    .Suffix = If(IsDBNull(objDALObject("Suffix")), Nothing, CType(objDALObject("Suffix"), String)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .IsNumberVisible = If(IsDBNull(objDALObject("IsNumberVisible")), Nothing, CType(objDALObject("IsNumberVisible"), Boolean?)),
                    .LastModifiedUserID = If(IsDBNull(objDALObject("LastModifiedUserID")), Nothing, CType(objDALObject("LastModifiedUserID"), String)),
                    .BodyXML = If(IsDBNull(objDALObject("BodyXML")), Nothing, CType(objDALObject("BodyXML"), String)),
                    .Identifier = If(IsDBNull(objDALObject("IdentifierTextValue")), Nothing, CType(objDALObject("IdentifierTextValue"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.labelLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.labelLinkInfo", ex)
        End Try
    End Function

    Public Function MapReport(objDALObject As IDataReader) As Report
        Try
            ' ReportEnum goes through CType to Report.enumReportTypes, which converts the value
            ' through the enum's underlying integral type. A stored 2 becomes the enum value 2,
            ' and DBNull becomes the enum value 0, not Nothing.
            Return New Report With {
                    .ReportID = If(IsDBNull(objDALObject("ReportID")), Nothing, CType(objDALObject("ReportID"), Guid)),
                    .ReportName = If(IsDBNull(objDALObject("ReportName")), Nothing, CType(objDALObject("ReportName"), String)),
                    .ReportEnum = If(IsDBNull(objDALObject("ReportEnum")), Nothing, CType(objDALObject("ReportEnum"), Report.enumReportTypes)),
                    .CreatedUserID = If(IsDBNull(objDALObject("CreatedUserID")), Nothing, CType(objDALObject("CreatedUserID"), String)),
                    .LastModifiedUserID = If(IsDBNull(objDALObject("LastModifiedUserID")), Nothing, CType(objDALObject("LastModifiedUserID"), String)),
                    .CreatedDate = If(IsDBNull(objDALObject("CreatedDate")), Nothing, CType(objDALObject("CreatedDate"), Date?)),
                    .LastModifedDate = If(IsDBNull(objDALObject("LastModifedDate")), Nothing, CType(objDALObject("LastModifedDate"), Date?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Report. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Report", ex)
        End Try
    End Function

    Public Function MapEntityReportLinkInfo(objDALObject As IDataReader) As EntityReportLinkInfo
        Try
            ' A link row holding only ReportID and EntityID, both plain Guid casts, reached
            ' through MapBusinessObject or by a direct call.
            Return New EntityReportLinkInfo With {
                    .ReportID = If(IsDBNull(objDALObject("ReportID")), Nothing, CType(objDALObject("ReportID"), Guid)),
                    .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Report. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Report", ex)
        End Try
    End Function

    Public Function MapPrintReport(objDALObject As IDataReader) As PrintReport
        Try
            ' PrintReport has no enum or plain Integer field, so every DBNull here ends as Nothing
            ' except ReportID, which is a plain Guid. XML is read as String like the other text
            ' columns.
            Return New PrintReport With {
                    .ReportID = If(IsDBNull(objDALObject("ReportID")), Nothing, CType(objDALObject("ReportID"), Guid)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .XML = If(IsDBNull(objDALObject("XML")), Nothing, CType(objDALObject("XML"), String)),
                    .CreatedUserID = If(IsDBNull(objDALObject("CreatedUserID")), Nothing, CType(objDALObject("CreatedUserID"), String)),
                    .CreatedDate = If(IsDBNull(objDALObject("CreatedDate")), Nothing, CType(objDALObject("CreatedDate"), Date?)),
                     .LastModifiedUserID = If(IsDBNull(objDALObject("LastModifiedUserID")), Nothing, CType(objDALObject("LastModifiedUserID"), String)),
                    .LastModifiedDate = If(IsDBNull(objDALObject("LastModifiedDate")), Nothing, CType(objDALObject("LastModifiedDate"), Date?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Report. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Report", ex)
        End Try
    End Function
    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapObjectStore(objDALObject As IDataReader) As ObjectStore Implements IBusinessObjectMapperFactory.MapObjectStore
        Try
            ' Content is cast to Byte(), so a DBNull column leaves Content as Nothing rather than
            ' an empty array, and a non-array value throws InvalidCastException. As in
            ' DrawingAndDocument, SuppressPropertyChanged is not assigned.
            Return New ObjectStore With {
                    .ObjectID = If(IsDBNull(objDALObject("ObjectID")), Nothing, CType(objDALObject("ObjectID"), Guid)),
                    .Content = If(IsDBNull(objDALObject("Content")), Nothing, CType(objDALObject("Content"), Byte())),
                    .OriginalFileName = If(IsDBNull(objDALObject("OriginalFileName")), Nothing, CType(objDALObject("OriginalFileName"), String)),
                    .Reference = If(IsDBNull(objDALObject("Reference")), Nothing, CType(objDALObject("Reference"), String)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String))
                     }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map biz.objectstore" & ex.Message)
            Throw New DorvaBexException("Could not map biz.objectstore to domain.objectstore", ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapOptions(objDALObject As IDataReader) As Options Implements IBusinessObjectMapperFactory.MapOptions
        Try

            ' Maps one key and value pair, both as String, so a DBNull in either column stays
            ' Nothing.
            Return New Options With {
                    .OptionKey = If(IsDBNull(objDALObject("OptionKey")), Nothing, CType(objDALObject("OptionKey"), String)),
                    .OptionValue = If(IsDBNull(objDALObject("OptionValue")), Nothing, CType(objDALObject("OptionValue"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Options. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Options", ex)
        End Try
    End Function

    Private Function MapSchedule(objDALObject As IDataReader) As Schedule Implements IBusinessObjectMapperFactory.MapSchedule
        Try
            ' IsVertical and ScheduleType are nullable and keep DBNull as Nothing, but Excluded is
            ' plain Boolean, so DBNull gives False. CAWSNotation is read from a column spelled
            ' CAWSNoation, so the query must return a column of exactly that name.
            Return New Schedule With {
                    .ScheduleID = If(IsDBNull(objDALObject("ScheduleID")), Nothing, CType(objDALObject("ScheduleID"), Guid)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .IsVertical = If(IsDBNull(objDALObject("IsVertical")), Nothing, CType(objDALObject("IsVertical"), Boolean?)),
                    .ScheduleType = If(IsDBNull(objDALObject("ScheduleType")), Nothing, CType(objDALObject("ScheduleType"), Integer?)),
                    .ReferenceID = If(IsDBNull(objDALObject("ReferenceID")), Nothing, CType(objDALObject("ReferenceID"), String)),
                   .CreatedUserID = If(IsDBNull(objDALObject("CreatedUserID")), Nothing, CType(objDALObject("CreatedUserID"), String)),
                    .CreatedDate = If(IsDBNull(objDALObject("CreatedDate")), Nothing, CType(objDALObject("CreatedDate"), Date?)),
                     .ModifiedByUserID = If(IsDBNull(objDALObject("ModifiedByUserID")), Nothing, CType(objDALObject("ModifiedByUserID"), String)),
                    .ModifiedByDate = If(IsDBNull(objDALObject("ModifiedByDate")), Nothing, CType(objDALObject("ModifiedByDate"), Date?)),
                    .Excluded = If(IsDBNull(objDALObject("Excluded")), Nothing, CType(objDALObject("Excluded"), Boolean)),
                    .CAWSNotation = If(IsDBNull(objDALObject("CAWSNoation")), Nothing, CType(objDALObject("CAWSNoation"), String)),
                     .SuppressPropertyChanged = False
                   }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Schedule. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Schedule", ex)
        End Try
    End Function

    Public Function MapScheduleLinkInfo(objDALObject As IDataReader) As ScheduleLinkInfo Implements IBusinessObjectMapperFactory.MapScheduleLinkInfo
        Try
            ' Public with an Implements clause, so it is reachable both directly and through the
            ' interface. Excluded is plain Boolean here too, so a DBNull flag reads the same as an
            ' explicit False.
            Return New ScheduleLinkInfo With {
                    .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid)),
                    .ScheduleID = If(IsDBNull(objDALObject("ScheduleID")), Nothing, CType(objDALObject("ScheduleID"), Guid)),
                    .Excluded = If(IsDBNull(objDALObject("Excluded")), Nothing, CType(objDALObject("Excluded"), Boolean)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map biz.ScheduleLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.ScheduleLinkInfo", ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapSourceDocument(objDALObject As IDataReader) As SourceDocument Implements IBusinessObjectMapperFactory.MapSourceDocument
        Try
            ' IsPersisted is set True here, and no other mapper in this class assigns it. It comes
            ' before SuppressPropertyChanged, like the column values. ServiceLevel is a plain
            ' Integer cast, so DBNull gives 0.
            Return New SourceDocument With {
                    .LastModifiedDate = If(IsDBNull(objDALObject("LastModifiedDate")), Nothing, CType(objDALObject("LastModifiedDate"), Date?)),
                    .Path = If(IsDBNull(objDALObject("Path")), Nothing, CType(objDALObject("Path"), String)),
                    .ProjectNumber = If(IsDBNull(objDALObject("ProjectNumber")), Nothing, CType(objDALObject("ProjectNumber"), String)),
                    .SourceID = If(IsDBNull(objDALObject("SourceID")), Nothing, CType(objDALObject("SourceID"), Guid)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .ServiceLevel = If(IsDBNull(objDALObject("ServiceLevel")), Nothing, CType(objDALObject("ServiceLevel"), Integer)),
                    .IsPersisted = True,
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.sourcedocument. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.sourcedocument", ex)
        End Try
    End Function

    Private Function MapSourceDocumentCILinkInfo(objDALObject As IDataReader) As SourceDocumentCILinkInfo Implements IBusinessObjectMapperFactory.MapSourceDocumentCILinkInfo
        Try
            ' DateModified is Date? and keeps DBNull as Nothing, while ClassificationItemID and
            ' SourceID are plain Guid casts.
            Return New SourceDocumentCILinkInfo With {
                    .ClassificationItemID = If(IsDBNull(objDALObject("ClassificationItemID")), Nothing, CType(objDALObject("ClassificationItemID"), Guid)),
                    .SourceID = If(IsDBNull(objDALObject("SourceID")), Nothing, CType(objDALObject("SourceID"), Guid)),
                    .DateModified = If(IsDBNull(objDALObject("DateModified")), Nothing, CType(objDALObject("DateModified"), Date?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.SourceDocumentCILinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.SourceDocumentCILinkInfo", ex)
        End Try
    End Function

    Private Function MapSourceDocumentEntityLinkInfo(objDALObject As IDataReader) As SourceDocumentEntityLinkInfo Implements IBusinessObjectMapperFactory.MapSourceDocumentEntityLinkInfo
        Try
            ' EntityID and SourceID are plain Guid, while ParentEntityID is Guid?, so only the
            ' parent link can stay Nothing when its column is DBNull. Level is Integer?.
            Return New SourceDocumentEntityLinkInfo With {
                    .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid)),
                    .SourceID = If(IsDBNull(objDALObject("SourceID")), Nothing, CType(objDALObject("SourceID"), Guid)),
                    .Level = If(IsDBNull(objDALObject("Level")), Nothing, CType(objDALObject("Level"), Integer?)),
                    .ParentEntityID = If(IsDBNull(objDALObject("ParentEntityID")), Nothing, CType(objDALObject("ParentEntityID"), Guid?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map domain.LinkEntityToSourceDocument to biz.SourceDocumentEntityLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map domain.LinkEntityToSourceDocument to biz.SourceDocumentEntityLinkInfo", ex)
        End Try
    End Function

    Private Function MapSpace(objDALObject As IDataReader) As Space Implements IBusinessObjectMapperFactory.MapSpace
        Try
            ' Space, like ObjectStore, is built without a SuppressPropertyChanged assignment.
            ' SortOrder is Integer?, and IfcGUID is read as String rather than Guid, so any text
            ' value is accepted.
            Return New Space With {
                    .SpaceID = If(IsDBNull(objDALObject("SpaceID")), Nothing, CType(objDALObject("SpaceID"), Guid)),
                    .SortOrder = If(IsDBNull(objDALObject("SortOrder")), Nothing, CType(objDALObject("SortOrder"), Integer?)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .IfcGUID = If(IsDBNull(objDALObject("IfcGUID")), Nothing, CType(objDALObject("IfcGUID"), String)),
                    .BodyXML = If(IsDBNull(objDALObject("BodyXML")), Nothing, CType(objDALObject("BodyXML"), String))
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Space. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Space", ex)
        End Try
    End Function

    Public Function MapSpaceEntityLinkInfo(objDALObject As IDataReader) As SpaceEntityLinkInfo
        Try
            ' Public with no Implements clause, reached through the SpaceEntityLinkInfo case of
            ' MapBusinessObject or directly. It maps a two-key link row with plain Guid casts.
            Return New SpaceEntityLinkInfo With {
                    .SpaceID = If(IsDBNull(objDALObject("SpaceID")), Nothing, CType(objDALObject("SpaceID"), Guid)),
                    .EntityID = If(IsDBNull(objDALObject("EntityID")), Nothing, CType(objDALObject("EntityID"), Guid)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.SpaceEntityLinkInfo. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.SpaceEntityLinkInfo", ex)
        End Try
    End Function

    Private Function MapSpecification(objDALObject As IDataReader) As Specification Implements IBusinessObjectMapperFactory.MapSpecification
        Try
            ' ID is a plain Integer cast, so DBNull gives 0 and a value above 2147483647 throws
            ' OverflowException. Stage converts through the underlying type of
            ' Specification.enumStages, so DBNull gives the enum value 0. BuildingFunction and
            ' Currency are Integer? and stay Nothing.
            Return New Specification With {
                    .ID = If(IsDBNull(objDALObject("ID")), Nothing, CType(objDALObject("ID"), Integer)),
                    .Suffix = If(IsDBNull(objDALObject("Suffix")), Nothing, CType(objDALObject("Suffix"), String)),
                    .DatabaseVersion = If(IsDBNull(objDALObject("DatabaseVersion")), Nothing, CType(objDALObject("DatabaseVersion"), String)),
                    .SoftwareVersionCreated = If(IsDBNull(objDALObject("SoftwareVersionCreated")), Nothing, CType(objDALObject("SoftwareVersionCreated"), String)),
                    .SoftwareVersionLastModified = If(IsDBNull(objDALObject("SoftwareVersionLastModified")), Nothing, CType(objDALObject("SoftwareVersionLastModified"), String)),
                    .HeaderLeft = If(IsDBNull(objDALObject("HeaderLeft")), Nothing, CType(objDALObject("HeaderLeft"), String)),
                    .HeaderMiddle = If(IsDBNull(objDALObject("HeaderMiddle")), Nothing, CType(objDALObject("HeaderMiddle"), String)),
                    .HeaderRight = If(IsDBNull(objDALObject("HeaderRight")), Nothing, CType(objDALObject("HeaderRight"), String)),
                    .FooterLeft = If(IsDBNull(objDALObject("FooterLeft")), Nothing, CType(objDALObject("FooterLeft"), String)),
                    .FooterMiddle = If(IsDBNull(objDALObject("FooterMiddle")), Nothing, CType(objDALObject("FooterMiddle"), String)),
                    .FooterRight = If(IsDBNull(objDALObject("FooterRight")), Nothing, CType(objDALObject("FooterRight"), String)),
                    .PrintSettings = If(IsDBNull(objDALObject("PrintSettings")), Nothing, CType(objDALObject("PrintSettings"), String)),
                    .BuildingFunction = If(IsDBNull(objDALObject("BuildingFunction")), Nothing, CType(objDALObject("BuildingFunction"), Integer?)),
                    .RIBAPlanOfWorkStage = If(IsDBNull(objDALObject("RIBAPlanOfWorkStage")), Nothing, CType(objDALObject("RIBAPlanOfWorkStage"), String)),
                    .IsDocumentProtected = If(IsDBNull(objDALObject("IsDocumentProtected")), Nothing, CType(objDALObject("IsDocumentProtected"), Boolean?)),
                    .Currency = If(IsDBNull(objDALObject("Currency")), Nothing, CType(objDALObject("Currency"), Integer?)),
                    .ProjectStartDate = If(IsDBNull(objDALObject("ProjectStartDate")), Nothing, CType(objDALObject("ProjectStartDate"), Date?)),
                    .ProjectCompletionDate = If(IsDBNull(objDALObject("ProjectCompletionDate")), Nothing, CType(objDALObject("ProjectCompletionDate"), Date?)),
                    .Stage = If(IsDBNull(objDALObject("Stage")), Nothing, CType(objDALObject("Stage"), Specification.enumStages)),
                    .ContractNumber = If(IsDBNull(objDALObject("ContractNumber")), Nothing, CType(objDALObject("ContractNumber"), String)),
                    .ContractInfo = If(IsDBNull(objDALObject("ContractInfo")), Nothing, CType(objDALObject("ContractInfo"), String)),
                    .DateCreated = If(IsDBNull(objDALObject("DateCreated")), Nothing, CType(objDALObject("DateCreated"), Date?)),
                    .CreatedUserID = If(IsDBNull(objDALObject("CreatedUserID")), Nothing, CType(objDALObject("CreatedUserID"), String)),
                    .IsNewBuild = If(IsDBNull(objDALObject("IsNewBuild")), Nothing, CType(objDALObject("IsNewBuild"), Boolean?)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Specification. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Specification", ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapValidatePolling(objDALObject As IDataReader) As ValidatePolling Implements IBusinessObjectMapperFactory.MapValidatePolling
        Try
            ' ValidatePollingID is a plain Guid, while Complete is Boolean?, so an unknown
            ' completion state stays Nothing instead of reading as False.
            Return New ValidatePolling With {
                    .ValidatePollingID = If(IsDBNull(objDALObject("ValidatePollingID")), Nothing, CType(objDALObject("ValidatePollingID"), Guid)),
                    .StartDate = If(IsDBNull(objDALObject("StartDate")), Nothing, CType(objDALObject("StartDate"), Date?)),
                    .StartedByUserID = If(IsDBNull(objDALObject("StartedByUserID")), Nothing, CType(objDALObject("StartedByUserID"), String)),
                    .Complete = If(IsDBNull(objDALObject("Complete")), Nothing, CType(objDALObject("Complete"), Boolean?)),
                    .ServerID = If(IsDBNull(objDALObject("ServerID")), Nothing, CType(objDALObject("ServerID"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.ValidatePolling. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.ValidatePolling", ex)
        End Try
    End Function

    Public Function MapValidateGuidance(objDALObject As IDataReader) As ValidateGuidance
        Try
            ' SourceType is the one field that uses 0 instead of Nothing for DBNull. The two
            ' branches of If meet at Long, so DBNull gives 0L and a stored 5 gives 5L.
            ' ValidateGuidanceID, SourceItemID and DocumentItemID are plain Guid casts, while
            ' ValidatePollingID and UpdateID are Guid?.
            Return New ValidateGuidance With {
                    .ValidateGuidanceID = If(IsDBNull(objDALObject("ValidateGuidanceID")), Nothing, CType(objDALObject("ValidateGuidanceID"), Guid)),
                    .SourceItemID = If(IsDBNull(objDALObject("SourceItemID")), Nothing, CType(objDALObject("SourceItemID"), Guid)),
                    .DocumentItemID = If(IsDBNull(objDALObject("DocumentItemID")), Nothing, CType(objDALObject("DocumentItemID"), Guid)),
                    .ValidateFlagType = If(IsDBNull(objDALObject("ValidateFlagType")), Nothing, CType(objDALObject("ValidateFlagType"), Integer?)),
                    .TechnicalChangeType = If(IsDBNull(objDALObject("TechnicalChangeType")), Nothing, CType(objDALObject("TechnicalChangeType"), Integer?)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .GuidanceXML = If(IsDBNull(objDALObject("GuidanceXML")), Nothing, CType(objDALObject("GuidanceXML"), String)),
                    .AuthorID = If(IsDBNull(objDALObject("AuthorID")), Nothing, CType(objDALObject("AuthorID"), String)),
                     .EditorID = If(IsDBNull(objDALObject("EditorID")), Nothing, CType(objDALObject("EditorID"), String)),
                     .LastModifiedDate = If(IsDBNull(objDALObject("LastModifiedDate")), Nothing, CType(objDALObject("LastModifiedDate"), Date?)),
                    .ValidatePollingID = If(IsDBNull(objDALObject("ValidatePollingID")), Nothing, CType(objDALObject("ValidatePollingID"), Guid?)),
                    .UpdateID = If(IsDBNull(objDALObject("UpdateID")), Nothing, CType(objDALObject("UpdateID"), Guid?)),
                    .SourceType = If(IsDBNull(objDALObject("SourceType")), 0, CType(objDALObject("SourceType"), Long)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.ValidateGuidance. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.ValidateGuidance", ex)
        End Try
    End Function

    Public Function MapValidateAction(objDALObject As IDataReader) As ValidateAction
        Try
            ' ValidateActionID, ItemID and ValidateGuidanceID are plain Guid. The parent IDs are
            ' Guid? and stay Nothing on DBNull. IsParked is plain Boolean, so DBNull reads as
            ' False.
            Return New ValidateAction With {
                    .ValidateActionID = If(IsDBNull(objDALObject("ValidateActionID")), Nothing, CType(objDALObject("ValidateActionID"), Guid)),
                    .ItemID = If(IsDBNull(objDALObject("ItemID")), Nothing, CType(objDALObject("ItemID"), Guid)),
                    .ParentEntityID = If(IsDBNull(objDALObject("ParentEntityID")), Nothing, CType(objDALObject("ParentEntityID"), Guid?)),
                    .ParentSystemOrPrelimID = If(IsDBNull(objDALObject("ParentSystemOrPrelimID")), Nothing, CType(objDALObject("ParentSystemOrPrelimID"), Guid?)),
                    .ParentSystemOrPrelimNotation = If(IsDBNull(objDALObject("ParentSystemOrPrelimNotation")), Nothing, CType(objDALObject("ParentSystemOrPrelimNotation"), String)),
                    .ParentKeywordID = If(IsDBNull(objDALObject("ParentKeywordID")), Nothing, CType(objDALObject("ParentKeywordID"), Guid?)),
                    .ValidateGuidanceID = If(IsDBNull(objDALObject("ValidateGuidanceID")), Nothing, CType(objDALObject("ValidateGuidanceID"), Guid)),
                    .DateCreated = If(IsDBNull(objDALObject("DateCreated")), Nothing, CType(objDALObject("DateCreated"), Date?)),
                     .DateLastModified = If(IsDBNull(objDALObject("DateLastModified")), Nothing, CType(objDALObject("DateLastModified"), Date?)),
                    .ActionStatus = If(IsDBNull(objDALObject("ActionStatus")), Nothing, CType(objDALObject("ActionStatus"), Integer?)),
                    .AdditionalInfo = If(IsDBNull(objDALObject("AdditionalInfo")), Nothing, CType(objDALObject("AdditionalInfo"), String)),
                    .IsParked = If(IsDBNull(objDALObject("IsParked")), Nothing, CType(objDALObject("IsParked"), Boolean)),
                   .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.ValidateAction. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.ValidateAction", ex)
        End Try
    End Function
    ''' <summary>
    ''' Uses the IDataReader that has been populated via the DAL to map to an Aggregate Root BizObject
    ''' </summary>
    ''' <param name="objDALObject">A SQLDataReader that has been populated</param>
    ''' <returns>Populated BizObject</returns>
    ''' <remarks></remarks>
    Private Function MapJobDetails(objDALObject As IDataReader) As JobDetails Implements IBusinessObjectMapperFactory.MapJobDetails
        Try
            ' ID is a plain Integer cast, so DBNull gives 0. The remaining fields are all String
            ' and keep DBNull as Nothing.
            Return New JobDetails With {
                    .ID = If(IsDBNull(objDALObject("ID")), Nothing, CType(objDALObject("ID"), Integer)),
                    .ProjectNumber = If(IsDBNull(objDALObject("ProjectNumber")), Nothing, CType(objDALObject("ProjectNumber"), String)),
                    .Title = If(IsDBNull(objDALObject("Title")), Nothing, CType(objDALObject("Title"), String)),
                    .SubTitle = If(IsDBNull(objDALObject("SubTitle")), Nothing, CType(objDALObject("SubTitle"), String)),
                    .BuildingLocation = If(IsDBNull(objDALObject("BuildingLocation")), Nothing, CType(objDALObject("BuildingLocation"), String)),
                    .Description = If(IsDBNull(objDALObject("Description")), Nothing, CType(objDALObject("Description"), String)),
                    .BuildingTypeString = If(IsDBNull(objDALObject("BuildingTypeString")), Nothing, CType(objDALObject("BuildingTypeString"), String)),
                    .ProjectTypeString = If(IsDBNull(objDALObject("ProjectTypeString")), Nothing, CType(objDALObject("ProjectTypeString"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Specification. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Specification", ex)
        End Try
    End Function

    Private Function MapManufacturerLinkInfo(objDALObject As IDataReader) As ManufacturerLinkInfo Implements IBusinessObjectMapperFactory.MapManufacturerLinkInfo
        Try
            ' ManufacturerID and KeywordID are the keys of the link and are plain Guid casts. The
            ' product XML, reference and registration are read as String.
            Return New ManufacturerLinkInfo With {
                    .ManufacturerID = If(IsDBNull(objDALObject("ManufacturerID")), Nothing, CType(objDALObject("ManufacturerID"), Guid)),
                    .KeywordID = If(IsDBNull(objDALObject("KeywordID")), Nothing, CType(objDALObject("KeywordID"), Guid)),
                    .QUAVOVEXPlusProductXml = If(IsDBNull(objDALObject("QUAVOVEXPlusProductXml")), Nothing, CType(objDALObject("QUAVOVEXPlusProductXml"), String)),
                    .ProductReference = If(IsDBNull(objDALObject("ProductReference")), Nothing, CType(objDALObject("ProductReference"), String)),
                    .Registration = If(IsDBNull(objDALObject("Registration")), Nothing, CType(objDALObject("Registration"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Specification. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Specification", ex)
        End Try
    End Function

    Private Function MapLocalSuggestedValue(objDALObject As IDataReader) As LocalSuggestedValue Implements IBusinessObjectMapperFactory.MapLocalSuggestedValue
        Try
            ' KeywordID is a plain Guid and Type is Integer?, so a DBNull Type stays Nothing,
            ' while SuggestedValue is kept as text.
            Return New LocalSuggestedValue With {
                    .KeywordID = If(IsDBNull(objDALObject("KeywordID")), Nothing, CType(objDALObject("KeywordID"), Guid)),
                    .Type = If(IsDBNull(objDALObject("Type")), Nothing, CType(objDALObject("Type"), Integer?)),
                    .SuggestedValue = If(IsDBNull(objDALObject("SuggestedValue")), Nothing, CType(objDALObject("SuggestedValue"), String)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Specification. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Specification", ex)
        End Try
    End Function


    Private Function MapManufacturer(objDALObject As IDataReader) As Manufacturer Implements IBusinessObjectMapperFactory.MapManufacturer
        Try
            ' ManufacturerID is read from a column spelled ManufacturerId. ManufacturerType
            ' converts through the enum's underlying type, so DBNull gives the value 0. RPSID is
            ' Integer? and stays Nothing. All address and contact columns are plain String casts.
            Return New Manufacturer With {
                    .ManufacturerID = If(IsDBNull(objDALObject("ManufacturerId")), Nothing, CType(objDALObject("ManufacturerId"), Guid)),
                    .QUAVOVEXPlusID = If(IsDBNull(objDALObject("QUAVOVEXPlusID")), Nothing, CType(objDALObject("QUAVOVEXPlusID"), String)),
                    .RPSID = If(IsDBNull(objDALObject("RPSID")), Nothing, CType(objDALObject("RPSID"), Integer?)),
                    .ManufacturerName = If(IsDBNull(objDALObject("ManufacturerName")), Nothing, CType(objDALObject("ManufacturerName"), String)),
                    .AddressLine01 = If(IsDBNull(objDALObject("AddressLine01")), Nothing, CType(objDALObject("AddressLine01"), String)),
                    .AddressLine02 = If(IsDBNull(objDALObject("AddressLine02")), Nothing, CType(objDALObject("AddressLine02"), String)),
                    .AddressLine03 = If(IsDBNull(objDALObject("AddressLine03")), Nothing, CType(objDALObject("AddressLine03"), String)),
                    .AddressLine04 = If(IsDBNull(objDALObject("AddressLine04")), Nothing, CType(objDALObject("AddressLine04"), String)),
                    .AddressLine05 = If(IsDBNull(objDALObject("AddressLine05")), Nothing, CType(objDALObject("AddressLine05"), String)),
                    .AddressLine06 = If(IsDBNull(objDALObject("AddressLine06")), Nothing, CType(objDALObject("AddressLine06"), String)),
                    .PostCode = If(IsDBNull(objDALObject("PostCode")), Nothing, CType(objDALObject("PostCode"), String)),
                    .Telephone = If(IsDBNull(objDALObject("Telephone")), Nothing, CType(objDALObject("Telephone"), String)),
                    .Fax = If(IsDBNull(objDALObject("Fax")), Nothing, CType(objDALObject("Fax"), String)),
                    .Url = If(IsDBNull(objDALObject("Url")), Nothing, CType(objDALObject("Url"), String)),
                    .Email = If(IsDBNull(objDALObject("Email")), Nothing, CType(objDALObject("Email"), String)),
                    .ManufacturerType = If(IsDBNull(objDALObject("ManufacturerType")), Nothing, CType(objDALObject("ManufacturerType"), Manufacturer.ManufacturerTypes)),
                    .SuppressPropertyChanged = False
                    }
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Could not map to biz.Specification. " & ex.Message)
            Throw New DorvaBexException("Could not map to biz.Specification", ex)
        End Try
    End Function

End Class

End Namespace
