Option Compare Binary
Option Explicit On
Option Strict On


Imports DorvaBex.Data.Entities
Imports DorvaBex.Data.LookUps
Imports System.Xml.Schema
''' <summary>
''' SystemPerformanceEntity entities
''' </summary>
''' <remarks></remarks>
Public Class SystemPerformanceEntity
    Inherits Entity

    ''' <summary>
    ''' Instantiates a SystemPerformanceEntity object linked to the given parent QUAVOVEX specification
    ''' </summary>
    ''' <param name="objParent"></param>
    ''' <remarks></remarks>
    Public Sub New(objParent As QUAVOVEXSpecObject)
        MyBase.New(objParent)
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only a new ID and the local creation time are set. Other fields keep their defaults, and
    ''' Type is always SystemPerformance.
    ''' </summary>
    Public Shared Function CreateNewEntity(objParent As QUAVOVEXSpecObject) As SystemPerformanceEntity
        Return New SystemPerformanceEntity(objParent) With {.EntityID = Guid.NewGuid(), .CreatedDate = Date.Now}
    End Function

  
    Public Overrides ReadOnly Property Type As Entity.enumEntityType
        Get
            Return enumEntityType.SystemPerformance
        End Get
    End Property

End Class
