Option Explicit On

Partial Public Class ucOfficeMasterEditor

    ''' <summary>The kinds of page the editor opens (this part, its UI manager and translator, and 014 use them).</summary>
    Public Enum EditorTypes
        Scope
        System
        Schedule
        WorkSection
        Clause
        ProjectDetails
        ProjectBreakdown
    End Enum

    ''' <summary>What a selected element of the page stands for.</summary>
    Public Enum ElementTypes
        Entity
        ClassificationItem
    End Enum

End Class
