' Declares paired forward and backward navigation operations that implementers must provide.
Namespace AboutApp.NavigationTransition
Public Interface INavigationAware
  Sub GoForward()
  Sub GoBackward()
End Interface
End Namespace
