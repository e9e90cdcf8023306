Option Strict Off
Option Explicit On

Namespace OnlineUpdateWebReference
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1590.0")>  _
    Public Delegate Sub GetVersionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetVersionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1590.0")>  _
    Public Delegate Sub GetAllVersionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAllVersionsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1590.0")>  _
    Public Delegate Sub GetSpecificVersionCompletedEventHandler(ByVal sender As Object, ByVal e As GetSpecificVersionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1590.0")>  _
    Public Delegate Sub RefreshXmlCacheCompletedEventHandler(ByVal sender As Object, ByVal e As RefreshXmlCacheCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1590.0")>  _
    Public Delegate Sub GetVersions2CompletedEventHandler(ByVal sender As Object, ByVal e As GetVersions2CompletedEventArgs)
End Namespace
