Namespace Helpers

    ''' <summary>
    ''' Goes with a job while it is opened, for the upgrade of an older job file: the window that the
    ''' upgrade's messages belong to.
    ''' </summary>
    Public Class clsUpgradeProgressHelper

        Public Sub New(objOwner As IWin32Window)
            Owner = objOwner
        End Sub

        Public ReadOnly Property Owner As IWin32Window

    End Class

End Namespace
