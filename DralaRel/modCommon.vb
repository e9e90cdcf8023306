' Declares shared enumerations: ObjectType names the content object kinds from GROUP to KEYWORD,
' and ExportType names the export routes passed to publishing, such as CSV, RTF, COBIE and Docx.
Imports DorvaBex.DataObjects
Imports System.Text.RegularExpressions
Imports DorvaBex

Public Module modCommon


#Region "Enum's..."

    Public Enum ObjectType
        GROUP
        SUBGROUP
        WORKSECTION
        SYSTEM
        CLAUSE
        KEYWORD

    End Enum

    Public Enum ExportType
        CSV
        RTF
        COBIE
        AutoDeskCAD
        AutoDeskRevit
        Bentley
        Nemetschek
        CostTracking
        ScheduleCSV
        Docx
        OfficeMasterContentIndex
    End Enum

#End Region

End Module
