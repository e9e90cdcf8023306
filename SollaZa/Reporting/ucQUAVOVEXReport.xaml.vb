' Hosts a report view whose content comes from a view model built with the licence info at
' construction. Callers run IntialiseControl first. It keeps a weak reference to the
' specification, has the view model load the chosen report type, and sets the empty-result
' message. A hyperlink click takes the Tag from the bound second-level, description or third-level
' item and raises ItemClicked with it. The menu item re-runs the report against the remembered
' specification while that specification still exists.
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media.Animation
Imports System.Windows.Input
Imports System.Windows.Controls.Primitives
Imports SollaZa.Reporting.ViewModels
Imports DorvaBex
Imports System.Windows

Namespace Reporting
Partial Class ucQUAVOVEXReport

    Public Event ItemClicked(ByVal sender As Object, ByVal objTag As Object)
    Public RefreshCommandBinding As CommandBinding
    ''' <summary>
    ''' Held weakly so this control does not keep the specification alive on its own, which is why
    ''' MenuItem_Click checks IsAlive before use.
    ''' </summary>
    Private m_objSpecification As WeakReference
    Private m_objViewModel As UserControlViewModel

    Public Sub New(ByVal objLicenceInfo As NorleZo.LicenceInfo)
        InitializeComponent()
        m_objViewModel = New UserControlViewModel(Me, objLicenceInfo)
    End Sub

    ''' <summary>
    ''' The hyperlink's DataContext decides whose Tag is used. Any other DataContext, or an item
    ''' whose Tag is Nothing, raises no event.
    ''' </summary>
    Private Sub Hyperlink_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim objControl As Hyperlink = TryCast(sender, System.Windows.Documents.Hyperlink)
        If (Not objControl Is Nothing) Then
            Dim objTag As Object = Nothing
            If (TypeOf objControl.DataContext Is ViewModels.SecondLevelItemViewModel) Then
                Dim objSecondLevelItemViewModel As ViewModels.SecondLevelItemViewModel = objControl.DataContext
                objTag = objSecondLevelItemViewModel.Tag
            ElseIf (TypeOf objControl.DataContext Is ViewModels.DescriptionItemViewModel) Then
                Dim objDescriptionItemViewModel As ViewModels.DescriptionItemViewModel = objControl.DataContext
                objTag = objDescriptionItemViewModel.Tag
            ElseIf (TypeOf objControl.DataContext Is ViewModels.ThirdLevelItemViewModel) Then
                Dim objThirdLevelItemViewModel As ViewModels.ThirdLevelItemViewModel = objControl.DataContext
                objTag = objThirdLevelItemViewModel.Tag
            End If
            If (Not objTag Is Nothing) Then
                RaiseEvent ItemClicked(Me, objTag)
            End If
        End If
    End Sub

    Public Sub IntialiseControl(ByVal objReportType As ReportTypes, ByVal objSpecification As Specification)
        ' The wait cursor is shown only while the view model loads, and the arrow returns before
        ' the label text is chosen.
        Cursor = Input.Cursors.Wait
        Me.m_objSpecification = New WeakReference(objSpecification)
        m_objViewModel.Initialise(objReportType, objSpecification)
        Cursor = Input.Cursors.Arrow
        ' Only the empty-result label depends on the report type here. Any value not listed falls
        ' to the generic message.
        Select Case objReportType
            Case ReportTypes.ContractorChoice
                lblNoresults.Text = "No contractors choices to display."

            Case ReportTypes.ExternalReferences
                lblNoresults.Text = "No external references to display."

            Case ReportTypes.DocumentsAndDrawings
                lblNoresults.Text = "No documents and drawings to display."

            Case ReportTypes.Manufacturers
                lblNoresults.Text = "No manufacturers to display."

            Case ReportTypes.OtherSpecialValues
                lblNoresults.Text = "No special values to display."

            Case ReportTypes.EmptyValues
                lblNoresults.Text = "no empty values to display."

            Case ReportTypes.UserGuidance
                lblNoresults.Text = "no notes to display."

            Case Else
                lblNoresults.Text = "no content to display."
        End Select
    End Sub

    Public Sub RefreshReport(ByVal objSpecification As Specification)
        ' The given specification is passed straight through. The stored weak reference is not
        ' replaced, so a menu refresh still uses the one from IntialiseControl.
        Cursor = Input.Cursors.Wait
        m_objViewModel.RefreshReport(objSpecification)
        Cursor = Input.Cursors.Arrow
    End Sub

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' The field is Nothing before IntialiseControl and IsAlive is False once the specification
        ' is collected. In either case the click does nothing.
        If (Not m_objSpecification Is Nothing) AndAlso m_objSpecification.IsAlive Then
            RefreshReport(DirectCast(m_objSpecification.Target, Specification))
        End If
    End Sub

End Class
End Namespace
