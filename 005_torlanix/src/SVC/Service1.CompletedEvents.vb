Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SVC
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub EXESQL_insert_itemsCompletedEventHandler(ByVal sender As Object, ByVal e As EXESQL_insert_itemsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub EXE_SQL_UploadCompletedEventHandler(ByVal sender As Object, ByVal e As EXE_SQL_UploadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub EXE_SQL_CALCompletedEventHandler(ByVal sender As Object, ByVal e As EXE_SQL_CALCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub SQL_UserRegister_UpdateCompletedEventHandler(ByVal sender As Object, ByVal e As SQL_UserRegister_UpdateCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub SQL_UserRegisterCompletedEventHandler(ByVal sender As Object, ByVal e As SQL_UserRegisterCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub GetConnectionStringsCompletedEventHandler(ByVal sender As Object, ByVal e As GetConnectionStringsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub EXE_SQL_UnitsFileCompletedEventHandler(ByVal sender As Object, ByVal e As EXE_SQL_UnitsFileCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub EXE_SQL_MAPCompletedEventHandler(ByVal sender As Object, ByVal e As EXE_SQL_MAPCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub Server_statisticsCompletedEventHandler(ByVal sender As Object, ByVal e As Server_statisticsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub Server_statistics_areaCompletedEventHandler(ByVal sender As Object, ByVal e As Server_statistics_areaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0")>  _
    Public Delegate Sub Server_statistics_testunitCompletedEventHandler(ByVal sender As Object, ByVal e As Server_statistics_testunitCompletedEventArgs)
    
End Namespace
