Namespace Models
    ''' <summary>
    ''' One row of the deadstop dialogs (ElteNex UI.BaseDialog): a clause item and the clause that
    ''' holds it, in the dialog's column order.
    ''' </summary>
    Public Class ClauseItemDialog
        Public Property Title As String
        Public Property ParentTitle As String
        Public Property Classification As String
        Public Property ClauseNumber As String
        Public Property ParentSuffix As String
        Public Property ParkedStatus As String
        Public Property IsParked As Boolean
    End Class
End Namespace
