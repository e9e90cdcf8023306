''' <summary>
''' Creates a milestone from the view model and returns its label id.
''' </summary>
Public Interface ICreateNewMilestone
    Function Create(ByVal viewModel As CreateNewMilestoneViewModel, ByVal progressBar As CreateMilestoneProgress) As Guid

End Interface
