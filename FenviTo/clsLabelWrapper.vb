Imports DorvaBex

''' <summary>
''' A milestone (revision label) as it stands in the milestone lists and drop-downs; a dummy wrapper
''' stands for a row that is not a real milestone and can't be compared, edited or deleted.
''' </summary>
Public Class clsLabelWrapper

    Public Sub New(objLabel As Label, bIsDummy As Boolean)
        RevisionLabel = objLabel
        IsDummy = bIsDummy
    End Sub

    Public ReadOnly Property RevisionLabel As Label

    Public ReadOnly Property IsDummy As Boolean

    ''' <summary>
    ''' The text of the milestone in a drop-down: "code - label", or the label alone (Today).
    ''' </summary>
    Public Overrides Function ToString() As String
        If String.IsNullOrEmpty(RevisionLabel.Prefix) Then Return RevisionLabel.Label
        Return String.Format("{0} - {1}", RevisionLabel.Prefix, RevisionLabel.Label)
    End Function

End Class

''' <summary>
''' Newest milestone first; the Today row (Date.MaxValue) comes at the top.
''' </summary>
Public Class LabelWrapperComparer
    Implements IComparer(Of clsLabelWrapper)

    Public Function Compare(x As clsLabelWrapper, y As clsLabelWrapper) As Integer Implements IComparer(Of clsLabelWrapper).Compare
        Return Date.Compare(y.RevisionLabel.DateCreated.GetValueOrDefault, x.RevisionLabel.DateCreated.GetValueOrDefault)
    End Function

End Class

''' <summary>
''' Oldest milestone first; the Today row (Date.MaxValue) comes last.
''' </summary>
Public Class LabelWrapperComparerAscending
    Implements IComparer(Of clsLabelWrapper)

    Public Function Compare(x As clsLabelWrapper, y As clsLabelWrapper) As Integer Implements IComparer(Of clsLabelWrapper).Compare
        Return Date.Compare(x.RevisionLabel.DateCreated.GetValueOrDefault, y.RevisionLabel.DateCreated.GetValueOrDefault)
    End Function

End Class
