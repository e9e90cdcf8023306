Imports System.Windows.Forms

Namespace QuataLixTests

    ''' <summary>
    ''' Mono's WebBrowser loads no page, so clsUIManager's calls into the page fail and it reports each
    ''' in a message box; this closes those boxes (and counts them) while a test drives the editor.
    ''' </summary>
    Friend NotInheritable Class PagelessMessages
        Implements IDisposable

        Private ReadOnly m_objTimer As New Timer With {.Interval = 50}
        Public Property Closed As Integer

        Public Sub New()
            AddHandler m_objTimer.Tick, Sub()
                                            For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                If objForm.Visible AndAlso objForm.GetType().Name = "MessageBoxForm" Then
                                                    objForm.Close()
                                                    Closed += 1
                                                End If
                                            Next
                                        End Sub
            m_objTimer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_objTimer.Dispose()
        End Sub
    End Class

End Namespace
