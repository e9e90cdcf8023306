Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data

Namespace AboutApp.View

    Partial Public Class FileInfoView

#Region "METHODS"

        Public Sub New()

            ' This call is required by the InitializeComponent method.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        End Sub

        Private Sub lstFiles_Click(sender As Object, e As RoutedEventArgs)
            ' A little complicated
            ' Check that the element clicked is a GridViewColumnHeader
            ' Check that it is a visible column header - make sure it's not padding
            Dim objHeader As GridViewColumnHeader = TryCast(e.OriginalSource, GridViewColumnHeader)
            Dim strField As String

            ' The padding header fills the space right of the last column and has no Column, so
            ' reading its Header would throw.
            If objHeader IsNot Nothing Then
                If objHeader.Role <> GridViewColumnHeaderRole.Padding Then

                    ' Get the actual column header
                    strField = TryCast(objHeader.Column.Header, String)

                    ' If the sort is happening on a new field:
                    If m_strLastSortHeader = strField Then
                    Else
                        ' A value outside the enum makes the next step choose Ascending, so a new
                        ' column always starts ascending.
                        m_strLastSortHeader = strField
                        m_objLastSortDirection = CType(-1, ComponentModel.ListSortDirection)
                    End If

                    ' Reverse the sort order. The first time, it will be ascending,
                    ' The second will be descending, etc.
                    If m_objLastSortDirection = 0 Then
                        m_objLastSortDirection = ComponentModel.ListSortDirection.Descending
                    Else
                        m_objLastSortDirection = ComponentModel.ListSortDirection.Ascending
                    End If

                    ' This is the shared default view, so the sort applies to every control bound
                    ' to the same collection.
                    Dim m_view As System.ComponentModel.ICollectionView = CollectionViewSource.GetDefaultView(lstFiles.ItemsSource)

                    ' Remove any sorts that are lurking:
                    m_view.SortDescriptions.Clear()

                    ' Process the specific sort:
                    Dim strProperty As String
                    ' These strings must match the column headers in the XAML exactly; any other
                    ' header ends the handler here.
                    Select Case strField
                        Case "File"
                            strProperty = "FileName"
                        Case "Further info"
                            strProperty = "FileVersion"
                        Case "Date modified"
                            strProperty = "DateModified"
                        Case Else
                            Exit Sub
                    End Select
                    Dim objSortDescription As New ComponentModel.SortDescription(strProperty, m_objLastSortDirection)
                    m_view.SortDescriptions.Add(objSortDescription)
                    m_view.Refresh()
                End If
            End If
        End Sub

#End Region

#Region "FIELDS"

        Private m_strLastSortHeader As String = "File"
        Private m_objLastSortDirection As ComponentModel.ListSortDirection

#End Region

    End Class

End Namespace
