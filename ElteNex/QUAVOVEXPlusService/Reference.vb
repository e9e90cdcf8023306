Option Strict On
Option Explicit On


Namespace QUAVOVEXPlusService
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub AreQUAVOVEXPlusProductsForNotationCompletedEventHandler(ByVal sender As Object, ByVal e As AreQUAVOVEXPlusProductsForNotationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum LicenceType
        
        '''<remarks/>
        Full
        
        '''<remarks/>
        Abridged
        
        '''<remarks/>
        MinorWorks
        
        '''<remarks/>
        Landscape
        
        '''<remarks/>
        ESFull
        
        '''<remarks/>
        ESAbridged
        
        '''<remarks/>
        Scheduler
        
        '''<remarks/>
        SAFull
        
        '''<remarks/>
        Create
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub LogManufacturerStatCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnAllProductsByManufacturerNameCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnAllProductsByManufacturerNameCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnAllProductsForManufacturerCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnAllProductsForManufacturerCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnClauseTitleCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnClauseTitleCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnClauseXMLForManufactuerAndProductIDCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnClauseXMLForManufactuerAndProductIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnImagesForClauseAndSizeCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnImagesForClauseAndSizeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnImagesForClauseAndSize_NewCAWSCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnImagesForClauseAndSize_NewCAWSCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnImagesForClauseCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnImagesForClauseCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnImagesForClause_NewCAWSCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnImagesForClause_NewCAWSCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnLightManufacturersForClauseCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnLightManufacturersForClauseCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnLightManufacturersForWorkSectionCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnLightManufacturersForWorkSectionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnLogoForManufacturersInArrayAndSizeCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnLogoForManufacturersInArrayAndSizeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnLogoForManufacturersInArrayCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnLogoForManufacturersInArrayCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnLogoForManufacturersInRangeCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnLogoForManufacturersInRangeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnManufacturerInfoForClauseCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnManufacturerInfoForClauseCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnManufacturersAZCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnManufacturersAZCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnManufacturersByClauseNotationCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnManufacturersByClauseNotationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnManufacturersForClause_NewCAWSCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnManufacturersForClause_NewCAWSCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnManufacturersForWorkSectionCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnManufacturersForWorkSectionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnProductReferencesForProductAndClauseCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnProductReferencesForProductAndClauseCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnProductReferencesForProductCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnProductReferencesForProductCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnProductXMLCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnProductXMLCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnProductsByClauseNotationCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnProductsByClauseNotationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnProductsForClauseCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnProductsForClauseCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnProductsForClause_NewCAWSCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnProductsForClause_NewCAWSCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0")>  _
    Public Delegate Sub ReturnWorkSectionOverviewCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnWorkSectionOverviewCompletedEventArgs)
    
End Namespace
