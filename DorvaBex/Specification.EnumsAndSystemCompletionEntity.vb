' Declares the Specification class's enums for project type, stage and building type, plus two
' event-handler delegates, and defines SystemCompletionEntity, an Entity subclass that reports its
' type as SystemCompletion. New entities get an identifier and creation time only through
' CreateNewEntity.
Imports DorvaBex.Entity
Imports DorvaBex.Model
Imports XmlDiffPatch
Imports JalriVik.Search
Imports JalriVik.Insights
Imports System.Data.SqlClient
Imports Microsoft.ApplicationInsights.DataContracts
Imports SelmeLia

Imports System.Web

Partial Public Class Specification
	Inherits QUAVOVEXSpecObject
	Implements Interfaces.ICheckOutable

#Region " Enums "

	Enum enumProjectType
		None = 0
		New_Build = 1
		Extension = 2
		Conversion = 3
		Conservatory = 4
		Multi_Storey_Extension = 5
	End Enum

	''' <summary>
	''' Several names share values (StagePerformance and Content equal Performance, 1; StageFull
	''' equals Full, 2), so converting 1 back to text with ToString may give any of those names;
	''' compare stages by value, not by name.
	''' </summary>
	Enum enumStages
		Performance = 1
		Full = 2
		Compliance = 3
		FM = 4
		' Other parts' names. The office masters' content file (Content) keeps its statuses
		' as a new job does, under Performance; Master and PartX are stages of their own.
		StagePerformance = Performance : StageFull = Full : Content = Performance
		Master = 5 : PartX = 6
	End Enum

	Enum enumBuildingType
		None = 0
		Agricultural_Buildings = 1
		Commercial_Buildings = 2
		Residential_Buildings = 3
		Educational_Buildings = 4
		Government_Buildings = 5
		Industrial_Buildings = 6
		Military_Buildings = 7
		Parking_And_Storage = 8
		Religious_Buildings = 9
		Transit_Stations = 10
	End Enum

#End Region 'Enums

	Public Delegate Sub ChangeTitleEventHandler(title As String)

	Public Delegate Sub PrimeCacheWithItemsEventHandler(ByVal sender As Object, ByVal e As PrimeCacheEventArgs)

End Class

Public Class SystemCompletionEntity
	Inherits Entity

	Public Sub New()
	End Sub

	Public Sub New(ByVal objParent As QUAVOVEXSpecObject)
		MyBase.New(objParent)
	End Sub

	''' <summary>
	''' Sets a new random Guid and the local current time, which the constructors in this class
	''' leave unassigned.
	''' </summary>
	Public Shared Function CreateNewEntity(ByVal objParent As QUAVOVEXSpecObject) As SystemCompletionEntity

		Dim objNewEntity As SystemCompletionEntity = New SystemCompletionEntity(objParent) With {
.EntityID = Guid.NewGuid(),
.CreatedDate = Date.Now
}

		Return objNewEntity

	End Function

	Public Overrides ReadOnly Property Type As Entity.enumEntityType
		Get
			Return enumEntityType.SystemCompletion
		End Get
	End Property

End Class
