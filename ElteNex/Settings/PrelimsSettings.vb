Namespace Settings

    ''' <summary>
    ''' The preliminaries settings the job navigator reads: whether its search lists the preliminaries heading. That
    ''' is the user's "show prelims" choice, stored by DisplaySettings.ShowProjectManagement (value name "ShowPrelims").
    ''' </summary>
    Public Class PrelimsSettings

        Public Shared ReadOnly Property ProjectNavigatorHeadings As Boolean
            Get
                Return DisplaySettings.ShowProjectManagement
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The navigator's view type for a preliminaries-only view (DisplaySettings.DefaultViewType). The navigator has no
    ''' such view (its modes are tree, list, list only and search results), so no stored view type equals it.
    ''' </summary>
    Public Class RelimsSettings

        Public Const vwRelimsOnlyView As Integer = -1

    End Class

End Namespace
