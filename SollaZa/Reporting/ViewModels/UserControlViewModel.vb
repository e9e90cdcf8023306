' Drives a report user control. Initialise shows a loading state, then a background task picks the
' data provider for the report type and fills FirstLevelItems. A continuation on the UI thread
' hides the loading label, binds the control to this view model and shows the no-results label
' when nothing was found. RefreshReport repeats this with the report type stored by the last
' Initialise.
Imports System.Windows
Imports System.Windows.Input
Imports DorvaBex
Imports SollaZa.Reporting.DataProviders
Imports QUAVOVEXSpecificationUtil

Namespace Reporting.ViewModels
    Class UserControlViewModel

#Region "Private member variables"
        Private m_objParentControl As ucQUAVOVEXReport
        Private m_objReportType As ReportTypes
        Private m_objProvider As IReportDataProvider
        Private m_objLicenceInfo As NorleZo.LicenceInfo
#End Region

#Region "Properties"
        ''' <summary>
        ''' Filled from the background task, and bound to the control once UpdateUI sets
        ''' DataContext.
        ''' </summary>
        Public Property FirstLevelItems As TSObservableCollection(Of FirstLevelItemViewModel)
#End Region

#Region "Constructors and initialisers"
        Public Sub New(ByVal objParentControl As ucQUAVOVEXReport, ByVal objLicenceInfo As NorleZo.LicenceInfo)
            m_objParentControl = objParentControl
            m_objLicenceInfo = objLicenceInfo
            FirstLevelItems = New TSObservableCollection(Of FirstLevelItemViewModel)
        End Sub

        Public ReadOnly Property ItemCount As Integer
            Get
                Return FirstLevelItems.Count
            End Get
        End Property

        Public Sub Initialise(ByVal objReportType As ReportTypes, objSpecification As Specification)
            m_objReportType = objReportType

            m_objParentControl.Cursor = Cursors.Wait
            m_objParentControl.lblLoading.Visibility = Visibility.Visible
            ' Cleared on the calling thread before the task starts, so a refresh never mixes old
            ' and new rows.
            FirstLevelItems.Clear()
            Try

                ' Captured on the calling UI thread so the continuation below can update the
                ' control, which the background task itself does not touch.
                Dim _uiTaskScheduler As TaskScheduler = TaskScheduler.FromCurrentSynchronizationContext()
                Task.Factory.StartNew(Sub()
                                          ' A thread's Name can be set only once, so it is set
                                          ' only when the pool thread has none, and a reused
                                          ' thread keeps its first name.
                                          If System.Threading.Thread.CurrentThread.Name Is Nothing Then
                                              System.Threading.Thread.CurrentThread.Name = "EmptyValues"
                                          End If
                                          ' A report type not listed here leaves m_objProvider as
                                          ' it was, so the previous provider, or Nothing on first
                                          ' use, is used. A Nothing provider throws inside
                                          ' PopulateObservableCollection and is logged there.
                                          Select Case objReportType
                                              Case ReportTypes.ContractorChoice
                                                  m_objProvider = New ContractorsChoiceProvider
                                              Case ReportTypes.ExternalReferences
                                                  m_objProvider = New ExternalReferenceProvider
                                              Case ReportTypes.UserGuidance
                                                  m_objProvider = New UserNotesProvider
                                              Case ReportTypes.DocumentsAndDrawings
                                                  m_objProvider = New DocumentsAndDrawingsProvider
                                              Case ReportTypes.Manufacturers
                                                  m_objProvider = New ManufacturersProvider
                                              Case ReportTypes.OtherSpecialValues
                                                  m_objProvider = New OtherSpecialValuesProvider
                                              Case ReportTypes.EmptyValues
                                                  m_objProvider = New EmptyValuesProvider
                                              Case ReportTypes.MissingClauseLink
                                                  m_objProvider = New MissingClauseLinkProvider
                                          End Select

                                          PopulateObservableCollection(objSpecification)
                                      End Sub).ContinueWith(Sub()
                                                                ' The continuation runs whether or not the task
                                                                ' faulted, so the loading label and wait cursor are
                                                                ' reset either way.
                                                                m_objParentControl.lblLoading.Visibility = Visibility.Collapsed
                                                                UpdateUI()
                                                                m_objParentControl.Cursor = System.Windows.Input.Cursors.Arrow

                                                                Benchmarker.BenchMark.End("Report.Show", "Data displayed")
                                                            End Sub, _uiTaskScheduler)

                ' Tracked as soon as the task is scheduled, before the data loads. This Try
                ' catches only failures during scheduling, not those inside the task.
                JalriVik.Insights.Client.Telemetry.TrackPageView(String.Format("Report: {0}", objReportType.ToString))
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Error generating report: " & ex.Message)
            End Try
        End Sub

        Public Sub RefreshReport(ByVal objSpecification As Specification)
            ' Unbinds the control until the continuation started by Initialise binds it again.
            m_objParentControl.DataContext = Nothing
            Initialise(m_objReportType, objSpecification)
        End Sub

#End Region

#Region "Private / support methods"
        Private Sub PopulateObservableCollection(ByVal objSpecification As Specification)
            Try
                Dim objReportContent As New ReportContent
                ' AllContent is always set on this path, so the providers' PM, system and schedule
                ' filters never narrow the result.
                objReportContent.AllContent = True

                For Each firstLevelItemVM As FirstLevelItemViewModel In m_objProvider.GetFirstLevelItems(objSpecification, objReportContent)
                    FirstLevelItems.Add(firstLevelItemVM)
                Next

            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Error generating report: " & ex.Message)
            End Try

        End Sub

        Private Sub UpdateUI()
            m_objParentControl.DataContext = Me

            ' Runs only after population finishes, so the count covers the full result.
            If FirstLevelItems.Count = 0 Then
                m_objParentControl.lblNoresults.Visibility = Visibility.Visible
            Else
                m_objParentControl.lblNoresults.Visibility = Visibility.Collapsed
            End If
        End Sub

#End Region
    End Class
End Namespace
