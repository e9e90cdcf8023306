Partial Class ucProjectNavigator
    Implements ElteNex.UI.IEditorToolbar

End Class
