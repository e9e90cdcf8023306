Imports FluidKit.Controls
Imports SollaZa.AboutApp.ViewModel

Namespace AboutApp.NavigationTransition

    ''' <summary>
    ''' Represents a SlideTransition that can easily move ahead or back
    ''' </summary>
    Public Class NavigationSlideTransition
        Inherits SlideTransition
        Implements INavigationAware

        #Region "Public Methods"

        ''' <summary>
        ''' Sets its rotation direction to forward direction
        ''' </summary>
        Public Sub GoForward() Implements INavigationAware.GoForward
            Direction = Global.FluidKit.Controls.Direction.LeftToRight
        End Sub

        ''' <summary>
        ''' Sets its rotation direction to backward direction
        ''' </summary>
        Public Sub GoBackward() Implements INavigationAware.GoBackward
            Direction = Global.FluidKit.Controls.Direction.RightToLeft
        End Sub

        #End Region
    End Class

End Namespace
