Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SVC
    
    ''' <summary>
    ''' Acts as a SOAP-over-HTTP client for a remote service whose operations run SQL, return
    ''' statistics and handle image uploads and user registration. It forwards each call to the
    ''' server operation of the same name. Every operation has three entry points: a blocking method
    ''' that calls Invoke and unpacks the reply array, an Async overload that passes Nothing as user
    ''' state, and an Async overload that calls InvokeAsync with a callback delegate created once
    ''' per operation. That callback raises the matching Completed event. The Url and
    ''' UseDefaultCredentials setters share one flag, so moving from a localhost endpoint to a
    ''' remote one turns off default credentials unless the caller chose them. The constructor takes
    ''' the endpoint from application settings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.81.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BasicHttpBinding_IService1", [Namespace]:="http://tempuri.org/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion callback for GetConnectionStrings async calls. It stays Nothing
        ''' until the first Async call, which fills it with a delegate to
        ''' OnGetConnectionStringsOperationCompleted; later calls reuse that delegate. Each field
        ''' below follows the same pattern for its own operation.
        ''' </summary>
        Private GetConnectionStringsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Reused completion delegate for EXESQL_insert_items. It is filled on the first async call
        ''' and points at OnEXESQL_insert_itemsOperationCompleted.
        ''' </summary>
        Private EXESQL_insert_itemsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Reused completion delegate for Server_statistics, set on first use.
        ''' </summary>
        Private Server_statisticsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Server_statistics_areaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Server_statistics_testunitOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Reused completion delegate for EXE_SQL_MAP; the CAL, UnitsFile, Upload and UserRegister
        ''' fields that follow work the same way for their operations.
        ''' </summary>
        Private EXE_SQL_MAPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EXE_SQL_CALOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EXE_SQL_UnitsFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EXE_SQL_UploadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SQL_UserRegisterOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Reused completion delegate for SQL_UserRegister_Update, the only image operation whose
        ''' reply value is a String rather than a DataSet.
        ''' </summary>
        Private SQL_UserRegister_UpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on automatically for a localhost
        ''' endpoint, and only until something assigns UseDefaultCredentials through this class. The
        ''' Url setter reads it to decide whether it may switch those credentials off again when the
        ''' endpoint moves elsewhere.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds the proxy with its endpoint taken from settings, then decides whether default
        ''' credentials belong to that endpoint.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url setter. At this point MyBase.Url has
            ' not been set yet, so IsLocalFileSystemWebService returns False for the old value,
            ' the credential rule does not fire, and the value is simply stored.
            Me.Url = Global.BrameTix.My.MySettings.Default.BrameTix_SVC_Service1
            ' A localhost endpoint on a port of 1024 or higher gets the current Windows
            ' credentials. Any other endpoint keeps the base default.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Going through the shadowing property sets the flag to True as a side effect.
                Me.UseDefaultCredentials = true
                ' Must come after the assignment above; reversing the two lines would leave the
                ' flag True. The Url setter would then never undo these automatic credentials.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Marks the choice as fixed for non-local endpoints. A later Url change will then
                ' never alter UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than overrides the base Url. The credential rule below runs only when the
        ''' property is reached through a Service1-typed reference; code holding a base-class
        ''' reference sets the URL directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. The current URL is local, its credentials were
                ' set automatically, and the new URL is not local. Example: moving from a
                ' localhost endpoint on port 8080 to a remote host turns default credentials off.
                ' Moving between two local endpoints keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False. Using
                    ' Me.UseDefaultCredentials here would mark the change as a caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored last, because the test above must read the old MyBase.Url before it is
                ' replaced.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that every assignment through this class is recorded as
        ''' deliberate.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Set on every assignment, even one that repeats the current value. After this,
                ' Url changes never touch credentials again.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised when an asynchronous GetConnectionStrings call ends, whether it succeeded, failed
        ''' or was cancelled. The event args carry the error, the cancel state and the user state
        ''' passed to the Async overload.
        ''' </summary>
        Public Event GetConnectionStringsCompleted As GetConnectionStringsCompletedEventHandler
        
        ''' <summary>
        ''' Raised for EXESQL_insert_items completions. The reply's output values reach the caller
        ''' only here, because the Async overloads take them ByVal.
        ''' </summary>
        Public Event EXESQL_insert_itemsCompleted As EXESQL_insert_itemsCompletedEventHandler
        
        Public Event Server_statisticsCompleted As Server_statisticsCompletedEventHandler
        
        Public Event Server_statistics_areaCompleted As Server_statistics_areaCompletedEventHandler
        
        Public Event Server_statistics_testunitCompleted As Server_statistics_testunitCompletedEventHandler
        
        ''' <summary>
        ''' Raised when EXE_SQL_MAP finishes. The events below follow the same pattern for the
        ''' remaining operations.
        ''' </summary>
        Public Event EXE_SQL_MAPCompleted As EXE_SQL_MAPCompletedEventHandler
        
        Public Event EXE_SQL_CALCompleted As EXE_SQL_CALCompletedEventHandler
        
        Public Event EXE_SQL_UnitsFileCompleted As EXE_SQL_UnitsFileCompletedEventHandler
        
        Public Event EXE_SQL_UploadCompleted As EXE_SQL_UploadCompletedEventHandler
        
        Public Event SQL_UserRegisterCompleted As SQL_UserRegisterCompletedEventHandler
        
        Public Event SQL_UserRegister_UpdateCompleted As SQL_UserRegister_UpdateCompletedEventHandler
        
        ''' <summary>
        ''' Sends the request and blocks until the reply arrives. Parameters marked XmlIgnore are
        ''' never written as elements; under the serializer's Specified naming convention,
        ''' typeSpecified and is_provinceSpecified decide whether type and is_province appear in the
        ''' request. Passing False omits them. String parameters marked IsNullable go out as nil
        ''' elements when they are Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/GetConnectionStrings", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConnectionStrings(ByVal type As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal typeSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal LineType As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_province As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit_code As String, ByVal is_province As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal is_provinceSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> String
            ' Invoke matches values to parameters by position, so this array must list them in
            ' exactly the order of the signature. Adding, removing or reordering a parameter
            ' requires the same change here and in both Async overloads.
            Dim results() As Object = Me.Invoke("GetConnectionStrings", New Object() {type, typeSpecified, LineType, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified})
            ' Index 0 holds the operation's return value; this method has no ByRef parameters to
            ' unpack.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Convenience overload; passes Nothing as user state, so calls made this way cannot be
        ''' told apart in the Completed handler or cancelled individually.
        ''' </summary>
        Public Overloads Sub GetConnectionStringsAsync(ByVal type As Integer, ByVal typeSpecified As Boolean, ByVal LineType As String, ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal is_province As Boolean, ByVal is_provinceSpecified As Boolean)
            Me.GetConnectionStringsAsync(type, typeSpecified, LineType, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call without blocking and returns at once. The result comes back only through
        ''' GetConnectionStringsCompleted.
        ''' </summary>
        Public Overloads Sub GetConnectionStringsAsync(ByVal type As Integer, ByVal typeSpecified As Boolean, ByVal LineType As String, ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal is_province As Boolean, ByVal is_provinceSpecified As Boolean, ByVal userState As Object)
            ' Creates the callback delegate once and keeps it, so repeated async calls share one
            ' instance.
            If (Me.GetConnectionStringsOperationCompleted Is Nothing) Then
                Me.GetConnectionStringsOperationCompleted = AddressOf Me.OnGetConnectionStringsOperationCompleted
            End If
            Me.InvokeAsync("GetConnectionStrings", New Object() {type, typeSpecified, LineType, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified}, Me.GetConnectionStringsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when InvokeAsync finishes. The object it receives is the InvokeCompletedEventArgs
        ''' built by the base class.
        ''' </summary>
        Private Sub OnGetConnectionStringsOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the reply, any error and the cancel state are discarded
            ' and the caller never learns of them.
            If (Not (Me.GetConnectionStringsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetConnectionStringsCompleted(Me, New GetConnectionStringsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A Sub, so the reply carries no return value. msgString, ReturnRecords and
        ''' ReturnRecordsSpecified are ByRef: their current values are sent with the request, and
        ''' the values in the reply overwrite them when the call returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/EXESQL_insert_items", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub EXESQL_insert_items(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal daset As System.Data.DataSet, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal conn As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal strsql As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef msgString As String, ByRef ReturnRecords As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef ReturnRecordsSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal Judge_Type As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_province As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit_code As String, ByVal is_province As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal is_provinceSpecified As Boolean)
            ' The ByRef values go into the same positional array as the inputs. The callee
            ' therefore sees whatever msgString and ReturnRecords held before the call.
            Dim results() As Object = Me.Invoke("EXESQL_insert_items", New Object() {daset, conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, Judge_Type, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified})
            ' Because there is no return value, the first output parameter sits at index 0. In the
            ' Function operations below, index 0 is the return value and the outputs start at 1.
            msgString = CType(results(0),String)
            ReturnRecords = CType(results(1),Integer)
            ' Tells whether the reply actually held ReturnRecords. When it is False, ReturnRecords
            ' carries no reply value.
            ReturnRecordsSpecified = CType(results(2),Boolean)
        End Sub
        
        ''' <summary>
        ''' The output parameters are ByVal here. Their values are sent, but the reply never writes
        ''' back to the caller's variables; the results are available only through
        ''' EXESQL_insert_itemsCompleted.
        ''' </summary>
        Public Overloads Sub EXESQL_insert_itemsAsync(ByVal daset As System.Data.DataSet, ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal Judge_Type As String, ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal is_province As Boolean, ByVal is_provinceSpecified As Boolean)
            Me.EXESQL_insert_itemsAsync(daset, conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, Judge_Type, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same as the overload above, but carries userState through to the event, so the caller
        ''' can match completions to requests or cancel this one call.
        ''' </summary>
        Public Overloads Sub EXESQL_insert_itemsAsync(ByVal daset As System.Data.DataSet, ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal Judge_Type As String, ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal is_province As Boolean, ByVal is_provinceSpecified As Boolean, ByVal userState As Object)
            If (Me.EXESQL_insert_itemsOperationCompleted Is Nothing) Then
                Me.EXESQL_insert_itemsOperationCompleted = AddressOf Me.OnEXESQL_insert_itemsOperationCompleted
            End If
            Me.InvokeAsync("EXESQL_insert_items", New Object() {daset, conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, Judge_Type, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified}, Me.EXESQL_insert_itemsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the base class's completion data into the typed event args for this operation and
        ''' raises the event.
        ''' </summary>
        Private Sub OnEXESQL_insert_itemsOperationCompleted(ByVal arg As Object)
            If (Not (Me.EXESQL_insert_itemsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EXESQL_insert_itemsCompleted(Me, New EXESQL_insert_itemsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call that sends three scope strings and returns the DataSet from the reply. Any
        ''' of the strings may be Nothing and is then sent as a nil element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/Server_statistics", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Server_statistics(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_province As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit_code As String) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> System.Data.DataSet
            Dim results() As Object = Me.Invoke("Server_statistics", New Object() {the_province, the_unit, the_unit_code})
            ' A nil DataSet in the reply arrives as Nothing, so callers should check before
            ' reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts Server_statistics without a user state.
        ''' </summary>
        Public Overloads Sub Server_statisticsAsync(ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String)
            Me.Server_statisticsAsync(the_province, the_unit, the_unit_code, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts Server_statistics asynchronously; the DataSet arrives through
        ''' Server_statisticsCompleted.
        ''' </summary>
        Public Overloads Sub Server_statisticsAsync(ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal userState As Object)
            If (Me.Server_statisticsOperationCompleted Is Nothing) Then
                Me.Server_statisticsOperationCompleted = AddressOf Me.OnServer_statisticsOperationCompleted
            End If
            Me.InvokeAsync("Server_statistics", New Object() {the_province, the_unit, the_unit_code}, Me.Server_statisticsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to Server_statisticsCompleted handlers, if any are attached.
        ''' </summary>
        Private Sub OnServer_statisticsOperationCompleted(ByVal arg As Object)
            If (Not (Me.Server_statisticsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Server_statisticsCompleted(Me, New Server_statisticsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request shape as Server_statistics, but sent to the Server_statistics_area
        ''' operation, whose reply is also a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/Server_statistics_area", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Server_statistics_area(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_province As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit_code As String) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> System.Data.DataSet
            Dim results() As Object = Me.Invoke("Server_statistics_area", New Object() {the_province, the_unit, the_unit_code})
            ' Index 0 is the only result, because this operation has no output parameters.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub Server_statistics_areaAsync(ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String)
            Me.Server_statistics_areaAsync(the_province, the_unit, the_unit_code, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of Server_statistics_area with a user state for matching or
        ''' cancelling.
        ''' </summary>
        Public Overloads Sub Server_statistics_areaAsync(ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal userState As Object)
            If (Me.Server_statistics_areaOperationCompleted Is Nothing) Then
                Me.Server_statistics_areaOperationCompleted = AddressOf Me.OnServer_statistics_areaOperationCompleted
            End If
            Me.InvokeAsync("Server_statistics_area", New Object() {the_province, the_unit, the_unit_code}, Me.Server_statistics_areaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises Server_statistics_areaCompleted only when a handler exists.
        ''' </summary>
        Private Sub OnServer_statistics_areaOperationCompleted(ByVal arg As Object)
            If (Not (Me.Server_statistics_areaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Server_statistics_areaCompleted(Me, New Server_statistics_areaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call to the Server_statistics_testunit operation. It takes the same three
        ''' nullable strings and returns a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/Server_statistics_testunit", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Server_statistics_testunit(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_province As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit_code As String) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> System.Data.DataSet
            Dim results() As Object = Me.Invoke("Server_statistics_testunit", New Object() {the_province, the_unit, the_unit_code})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub Server_statistics_testunitAsync(ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String)
            Me.Server_statistics_testunitAsync(the_province, the_unit, the_unit_code, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of Server_statistics_testunit; the result comes through its Completed
        ''' event.
        ''' </summary>
        Public Overloads Sub Server_statistics_testunitAsync(ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal userState As Object)
            If (Me.Server_statistics_testunitOperationCompleted Is Nothing) Then
                Me.Server_statistics_testunitOperationCompleted = AddressOf Me.OnServer_statistics_testunitOperationCompleted
            End If
            Me.InvokeAsync("Server_statistics_testunit", New Object() {the_province, the_unit, the_unit_code}, Me.Server_statistics_testunitOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Passes the results, error, cancel state and user state on to
        ''' Server_statistics_testunitCompleted.
        ''' </summary>
        Private Sub OnServer_statistics_testunitOperationCompleted(ByVal arg As Object)
            If (Not (Me.Server_statistics_testunitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Server_statistics_testunitCompleted(Me, New Server_statistics_testunitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends connection and SQL text, optional image bytes and the output placeholders, then
        ''' blocks. The img array is written as a base64Binary element, or as nil when it is
        ''' Nothing. have_imgSpecified controls whether have_img is written at all.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/EXE_SQL_MAP", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EXE_SQL_MAP(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal conn As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal strsql As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef msgString As String, ByRef ReturnRecords As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal have_imgSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)> ByVal img() As Byte) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> System.Data.DataSet
            ' The positional order is conn, strsql, the three outputs, have_img, its flag, then
            ' img; any signature change must be copied here.
            Dim results() As Object = Me.Invoke("EXE_SQL_MAP", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img})
            ' The return value takes index 0, so the outputs shift up by one. msgString comes from
            ' index 1, ReturnRecords from 2 and its flag from 3.
            msgString = CType(results(1),String)
            ReturnRecords = CType(results(2),Integer)
            ReturnRecordsSpecified = CType(results(3),Boolean)
            ' Returned last, after the ByRef outputs have been written.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The ByVal output arguments are sent as inputs only; their reply values come back only in
        ''' the event args.
        ''' </summary>
        Public Overloads Sub EXE_SQL_MAPAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte)
            Me.EXE_SQL_MAPAsync(conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of EXE_SQL_MAP; creates the shared callback on first use.
        ''' </summary>
        Public Overloads Sub EXE_SQL_MAPAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte, ByVal userState As Object)
            If (Me.EXE_SQL_MAPOperationCompleted Is Nothing) Then
                Me.EXE_SQL_MAPOperationCompleted = AddressOf Me.OnEXE_SQL_MAPOperationCompleted
            End If
            Me.InvokeAsync("EXE_SQL_MAP", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img}, Me.EXE_SQL_MAPOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Without a handler for EXE_SQL_MAPCompleted, the DataSet and the output values from the
        ''' reply are lost.
        ''' </summary>
        Private Sub OnEXE_SQL_MAPOperationCompleted(ByVal arg As Object)
            If (Not (Me.EXE_SQL_MAPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EXE_SQL_MAPCompleted(Me, New EXE_SQL_MAPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' EXE_SQL_MAP's request extended with the province, unit, unit code and is_province fields
        ''' after the image. is_province is sent only when is_provinceSpecified is True.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/EXE_SQL_CAL", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EXE_SQL_CAL(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal conn As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal strsql As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef msgString As String, ByRef ReturnRecords As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal have_imgSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)> ByVal img() As Byte, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_province As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_unit_code As String, ByVal is_province As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal is_provinceSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> System.Data.DataSet
            ' The five scope values occupy positions 8 to 12 of the array, after img.
            Dim results() As Object = Me.Invoke("EXE_SQL_CAL", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified})
            ' Outputs are read from indices 1 to 3, because index 0 holds the returned DataSet.
            msgString = CType(results(1),String)
            ReturnRecords = CType(results(2),Integer)
            ReturnRecordsSpecified = CType(results(3),Boolean)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub EXE_SQL_CALAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte, ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal is_province As Boolean, ByVal is_provinceSpecified As Boolean)
            Me.EXE_SQL_CALAsync(conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of EXE_SQL_CAL; outputs are reported only through
        ''' EXE_SQL_CALCompleted.
        ''' </summary>
        Public Overloads Sub EXE_SQL_CALAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte, ByVal the_province As String, ByVal the_unit As String, ByVal the_unit_code As String, ByVal is_province As Boolean, ByVal is_provinceSpecified As Boolean, ByVal userState As Object)
            If (Me.EXE_SQL_CALOperationCompleted Is Nothing) Then
                Me.EXE_SQL_CALOperationCompleted = AddressOf Me.OnEXE_SQL_CALOperationCompleted
            End If
            Me.InvokeAsync("EXE_SQL_CAL", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, the_province, the_unit, the_unit_code, is_province, is_provinceSpecified}, Me.EXE_SQL_CALOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises EXE_SQL_CALCompleted when at least one handler is attached.
        ''' </summary>
        Private Sub OnEXE_SQL_CALOperationCompleted(ByVal arg As Object)
            If (Not (Me.EXE_SQL_CALCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EXE_SQL_CALCompleted(Me, New EXE_SQL_CALCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same layout as EXE_SQL_CAL, except that positions 9 and 10 carry the_city and
        ''' the_district instead of the_unit and the_unit_code. Callers switching between the two
        ''' must pass different values in those slots.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/EXE_SQL_UnitsFile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EXE_SQL_UnitsFile(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal conn As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal strsql As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef msgString As String, ByRef ReturnRecords As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal have_imgSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)> ByVal img() As Byte, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_province As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_city As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal the_district As String, ByVal is_province As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal is_provinceSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> System.Data.DataSet
            ' Positional array in signature order; the_city and the_district sit between
            ' the_province and is_province.
            Dim results() As Object = Me.Invoke("EXE_SQL_UnitsFile", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, the_province, the_city, the_district, is_province, is_provinceSpecified})
            ' Index 0 is the DataSet, so msgString, ReturnRecords and ReturnRecordsSpecified come
            ' from indices 1, 2 and 3.
            msgString = CType(results(1),String)
            ReturnRecords = CType(results(2),Integer)
            ReturnRecordsSpecified = CType(results(3),Boolean)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub EXE_SQL_UnitsFileAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte, ByVal the_province As String, ByVal the_city As String, ByVal the_district As String, ByVal is_province As Boolean, ByVal is_provinceSpecified As Boolean)
            Me.EXE_SQL_UnitsFileAsync(conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, the_province, the_city, the_district, is_province, is_provinceSpecified, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of EXE_SQL_UnitsFile with a user state.
        ''' </summary>
        Public Overloads Sub EXE_SQL_UnitsFileAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte, ByVal the_province As String, ByVal the_city As String, ByVal the_district As String, ByVal is_province As Boolean, ByVal is_provinceSpecified As Boolean, ByVal userState As Object)
            If (Me.EXE_SQL_UnitsFileOperationCompleted Is Nothing) Then
                Me.EXE_SQL_UnitsFileOperationCompleted = AddressOf Me.OnEXE_SQL_UnitsFileOperationCompleted
            End If
            Me.InvokeAsync("EXE_SQL_UnitsFile", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, the_province, the_city, the_district, is_province, is_provinceSpecified}, Me.EXE_SQL_UnitsFileOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to EXE_SQL_UnitsFileCompleted.
        ''' </summary>
        Private Sub OnEXE_SQL_UnitsFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.EXE_SQL_UnitsFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EXE_SQL_UnitsFileCompleted(Me, New EXE_SQL_UnitsFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameters and reply layout as EXE_SQL_MAP, but aimed at the EXE_SQL_Upload
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/EXE_SQL_Upload", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EXE_SQL_Upload(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal conn As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal strsql As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef msgString As String, ByRef ReturnRecords As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal have_imgSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)> ByVal img() As Byte) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> System.Data.DataSet
            ' Eight values in signature order; img may be Nothing and is then sent as nil.
            Dim results() As Object = Me.Invoke("EXE_SQL_Upload", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img})
            ' Outputs come from indices 1 to 3, and the DataSet from index 0.
            msgString = CType(results(1),String)
            ReturnRecords = CType(results(2),Integer)
            ReturnRecordsSpecified = CType(results(3),Boolean)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub EXE_SQL_UploadAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte)
            Me.EXE_SQL_UploadAsync(conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of EXE_SQL_Upload; creates its callback once.
        ''' </summary>
        Public Overloads Sub EXE_SQL_UploadAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte, ByVal userState As Object)
            If (Me.EXE_SQL_UploadOperationCompleted Is Nothing) Then
                Me.EXE_SQL_UploadOperationCompleted = AddressOf Me.OnEXE_SQL_UploadOperationCompleted
            End If
            Me.InvokeAsync("EXE_SQL_Upload", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img}, Me.EXE_SQL_UploadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises EXE_SQL_UploadCompleted only when a handler is present.
        ''' </summary>
        Private Sub OnEXE_SQL_UploadOperationCompleted(ByVal arg As Object)
            If (Not (Me.EXE_SQL_UploadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EXE_SQL_UploadCompleted(Me, New EXE_SQL_UploadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request and reply layout as EXE_SQL_MAP, sent to the SQL_UserRegister operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/SQL_UserRegister", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SQL_UserRegister(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal conn As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal strsql As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef msgString As String, ByRef ReturnRecords As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal have_imgSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)> ByVal img() As Byte) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> System.Data.DataSet
            ' Positional array in signature order, as in the other image operations.
            Dim results() As Object = Me.Invoke("SQL_UserRegister", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img})
            ' Index 0 is reserved for the DataSet, so the outputs start at 1.
            msgString = CType(results(1),String)
            ReturnRecords = CType(results(2),Integer)
            ReturnRecordsSpecified = CType(results(3),Boolean)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub SQL_UserRegisterAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte)
            Me.SQL_UserRegisterAsync(conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of SQL_UserRegister; its outputs are available only through the
        ''' Completed event.
        ''' </summary>
        Public Overloads Sub SQL_UserRegisterAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img() As Byte, ByVal userState As Object)
            If (Me.SQL_UserRegisterOperationCompleted Is Nothing) Then
                Me.SQL_UserRegisterOperationCompleted = AddressOf Me.OnSQL_UserRegisterOperationCompleted
            End If
            Me.InvokeAsync("SQL_UserRegister", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img}, Me.SQL_UserRegisterOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Passes the completion to SQL_UserRegisterCompleted handlers.
        ''' </summary>
        Private Sub OnSQL_UserRegisterOperationCompleted(ByVal arg As Object)
            If (Not (Me.SQL_UserRegisterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SQL_UserRegisterCompleted(Me, New SQL_UserRegisterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends two separate image arrays, each base64-encoded or nil, plus the_image_number. That
        ''' number is written only when the_image_numberSpecified is True. Unlike the other image
        ''' operations, the reply value is a String, not a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IService1/SQL_UserRegister_Update", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SQL_UserRegister_Update(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal conn As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal strsql As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef msgString As String, ByRef ReturnRecords As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByRef ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal have_imgSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)> ByVal img1() As Byte, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)> ByVal img2() As Byte, ByVal the_image_number As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal the_image_numberSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> String
            ' Eleven values in signature order: img1 and img2 are at positions 7 and 8, the image
            ' number and its flag at 9 and 10.
            Dim results() As Object = Me.Invoke("SQL_UserRegister_Update", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img1, img2, the_image_number, the_image_numberSpecified})
            ' Index 0 holds the String result, so the outputs are read from 1 to 3.
            msgString = CType(results(1),String)
            ReturnRecords = CType(results(2),Integer)
            ReturnRecordsSpecified = CType(results(3),Boolean)
            ' Returns Nothing when the reply carried a nil result.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SQL_UserRegister_UpdateAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img1() As Byte, ByVal img2() As Byte, ByVal the_image_number As Integer, ByVal the_image_numberSpecified As Boolean)
            Me.SQL_UserRegister_UpdateAsync(conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img1, img2, the_image_number, the_image_numberSpecified, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of SQL_UserRegister_Update; the String result arrives through its
        ''' Completed event.
        ''' </summary>
        Public Overloads Sub SQL_UserRegister_UpdateAsync(ByVal conn As String, ByVal strsql As String, ByVal msgString As String, ByVal ReturnRecords As Integer, ByVal ReturnRecordsSpecified As Boolean, ByVal have_img As Boolean, ByVal have_imgSpecified As Boolean, ByVal img1() As Byte, ByVal img2() As Byte, ByVal the_image_number As Integer, ByVal the_image_numberSpecified As Boolean, ByVal userState As Object)
            If (Me.SQL_UserRegister_UpdateOperationCompleted Is Nothing) Then
                Me.SQL_UserRegister_UpdateOperationCompleted = AddressOf Me.OnSQL_UserRegister_UpdateOperationCompleted
            End If
            Me.InvokeAsync("SQL_UserRegister_Update", New Object() {conn, strsql, msgString, ReturnRecords, ReturnRecordsSpecified, have_img, have_imgSpecified, img1, img2, the_image_number, the_image_numberSpecified}, Me.SQL_UserRegister_UpdateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SQL_UserRegister_UpdateCompleted with the reply data when a handler is attached.
        ''' </summary>
        Private Sub OnSQL_UserRegister_UpdateOperationCompleted(ByVal arg As Object)
            If (Not (Me.SQL_UserRegister_UpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SQL_UserRegister_UpdateCompleted(Me, New SQL_UserRegister_UpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call started with this same userState object. Calls
        ''' started through the overloads without a user state were given Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host equals "localhost", ignoring case, and its port
        ''' is 1024 or higher. Example: localhost on port 8080 is local, while localhost on port 80
        ''' and a numeric loopback address are not.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal serviceUrl As String) As Boolean
            ' A Nothing URL counts as not local; the constructor relies on this when the base URL
            ' has not been set yet.
            If ((serviceUrl Is Nothing)  _
                        OrElse (serviceUrl Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws for relative or malformed strings, so a bad settings value or Url
            ' assignment fails here.
            Dim wsUri As System.Uri = New System.Uri(serviceUrl)
            ' Ports below 1024 fail this test even on localhost, which leaves default credentials
            ' alone for such endpoints.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
