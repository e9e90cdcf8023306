' Contract for showing a save reminder for a specification over a parent form, answering SaveAll
' or Later.
Imports DorvaBex
Imports System.Windows.Forms

Public Interface IShowSaveReminder

    Function ForSpecification(specification As Specification) As Result
    WriteOnly Property Parentform As Form

    Enum Result
        SaveAll
        Later
    End Enum

End Interface
