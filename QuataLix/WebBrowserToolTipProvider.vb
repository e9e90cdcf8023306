Imports DevComponents.DotNetBar

''' <summary>
''' Adapts SuperTooltip to the browser, which has no per-item bounds. Show and Hide only raise
''' events, so nothing appears unless the owner handles them.
''' </summary>
Public Class WebBrowserToolTipProvider
  Inherits System.ComponentModel.Component
  Implements ISuperTooltipInfoProvider

  Private m_objWebBrowser As WebBrowser

  Sub New(objWebBrowser As WebBrowser)
    m_objWebBrowser = objWebBrowser
  End Sub




  ''' <summary>
  ''' Gets or sets the location where ToolTip should be displayed. This property is ToolTip private and is complete
  ''' internal to SuperTooltip are calculation.
  ''' </summary>
	Public Property Location As Rectangle Implements ISuperTooltipInfoProvider.Location

	''' <summary>
	''' Displays the tooltip.
	''' </summary>
	Public Sub Show() Implements ISuperTooltipInfoProvider.Show
		RaiseEvent DisplayTooltip(Me, New EventArgs)
	End Sub

	''' <summary>
	''' Hides the ToolTip.
	''' </summary>
	Public Sub Hide() Implements ISuperTooltipInfoProvider.Hide
		RaiseEvent HideTooltip(Me, New EventArgs)
	End Sub

	''' <summary>
	''' ToolTip is associated with element (like Bar item) and has the bounds relative to that element. The
	''' bounds are automatically calculated by SuperTooltip control. This property returns Screen relative
	''' bounds of element to which ToolTip is attached.
	''' </summary>
	Public ReadOnly Property ComponentRectangle() As Rectangle Implements ISuperTooltipInfoProvider.ComponentRectangle
		Get
			' Keeps the size from Location but moves the origin to the mouse. Cursor.Position is
			' in screen coordinates, matching the screen-relative contract.
			Dim rect As Rectangle = Me.Location
			rect.Location = Cursor.Position
			Return rect
		End Get
	End Property

  ''' <summary>
  ''' Occurs when ToolTip needs to be displayed.
  ''' </summary>
  Public Event DisplayTooltip As EventHandler _
    Implements ISuperTooltipInfoProvider.DisplayTooltip

  ''' <summary>
  ''' Occurs when ToolTip needs to be hidden.
  ''' </summary>
  Public Event HideTooltip As EventHandler _
    Implements ISuperTooltipInfoProvider.HideTooltip

End Class
