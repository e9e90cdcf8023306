Option Explicit On

''' <summary>The editor's enums, which its UI manager, translator and object model and 014 use too.</summary>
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

    ''' <summary>What is selected on the page (CurrentlySelectedType).</summary>
    Public Enum enSelectionTypes
        NothingSelected
        Keyword
        Entity
        ClassificationItem
        ClassificationItemKeyword
        Heading
    End Enum

End Class
