Imports FluidKit.Controls
Imports SollaZa.AboutApp.ViewModel

Namespace AboutApp.NavigationTransition

    ''' <summary>
    ''' Represents a FlipTransition that can easily move ahead or back
    ''' </summary>
    Public Class NavigationFlipTransition
        Inherits FlipTransition
        Implements INavigationAware

        #Region "Public Methods"

        ''' <summary>
        ''' Sets its rotation direction to forward direction
        ''' </summary>
        Public Sub GoForward() Implements INavigationAware.GoForward
            Rotation = Direction.LeftToRight
        End Sub

        ''' <summary>
        ''' Sets its rotation direction to backward direction
        ''' </summary>
        Public Sub GoBackward() Implements INavigationAware.GoBackward
            Rotation = Direction.RightToLeft
        End Sub

        #End Region
    End Class

End Namespace
