''' <summary>
''' The library service did not answer in time while clauses were being added to the job; the
''' importer hands it to its listener in place of the TimeoutException.
''' </summary>
Public Class AddToJobTimeOutException
    Inherits TimeoutException

    Public Sub New()
        MyBase.New("The library took too long to answer, so nothing was added to the job. Please try again.")
    End Sub

End Class
