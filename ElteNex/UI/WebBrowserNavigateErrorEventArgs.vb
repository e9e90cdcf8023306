Imports System.Runtime.InteropServices

Namespace UI

''' <summary>
''' Handler signature for navigation-failure events.
''' </summary>
Public Delegate Sub WebBrowserNavigateErrorEventHandler(ByVal sender As Object, ByVal e As WebBrowserNavigateErrorEventArgs)

''' <summary>
''' A page that failed to load: its address, the frame it was for and the HTTP or browser status
''' code. Setting Cancel to True drops the browser's own error page.
''' </summary>
Public Class WebBrowserNavigateErrorEventArgs
    Inherits EventArgs

    Public Sub New(ByVal url As String, ByVal frame As String, ByVal statusCode As Integer, ByVal cancel As Boolean)
        Me.Url = url
        Me.Frame = frame
        Me.StatusCode = statusCode
        Me.Cancel = cancel
    End Sub

    Public ReadOnly Property Url As String
    Public ReadOnly Property Frame As String
    Public ReadOnly Property StatusCode As Integer
    Public Property Cancel As Boolean
End Class

''' <summary>
''' COM event interface of the browser control. Keep the GUID and DispId 271 as they are, because
''' COM matches the sink by interface ID and dispatches the event by that number. Setting cancel to
''' True asks the browser to drop its default error navigation.
''' </summary>
<ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("34A715A0-6587-11D0-924A-0020AFC7AC4D"), TypeLibType(TypeLibTypeFlags.FHidden)> _
Public Interface DWebBrowserEvents2
    ''' <summary>
    ''' Fired at the conclusion of a browser and object verb invocation, or to indicate navigation failure. It can be fired during Basic HTML Mode operation, the user clicking on links, pressing Back or Next, or refreshing the page.
    ''' </summary>
    ''' <param name="pDisp">The object that fired the event.</param>
    ''' <param name="URL">The URL of the navigation event.</param>
    ''' <param name="frame">The name of the frame in which the resource is displayed.</param>
    ''' <param name="statusCode">The status code from the operation (the HTTP error code). This will be one of the status values specified in the following table and accompanying descriptions. For more information, see HTTP Error Messages.</param>
    ''' <param name="cancel">A value indicating whether the operation should be canceled. The default value is VARIANT_FALSE.</param>
    <DispId(271)> Sub NavigateError(<MarshalAs(UnmanagedType.IDispatch), [In]()> pDisp As [Object], <[In]()> ByRef URL As [Object], <[In]()> ByRef frame As [Object], <[In]()> ByRef statusCode As [Object],
     <[In](), Out()> ByRef cancel As Boolean)
End Interface

End Namespace
