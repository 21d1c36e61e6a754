' Wraps a remote SOAP web service behind a typed client class. Each of the twelve remote
' operations is offered three ways: as a blocking call, as a Begin/End pair, and as an event-style
' ...Async call that raises a matching ...Completed event. All three styles go through the
' inherited SoapHttpClientProtocol members (Invoke, BeginInvoke/EndInvoke, InvokeAsync), passing
' the operation name and an Object array of arguments, and read element 0 of the returned Object
' array as the result. The only shared state is the endpoint Url set in the constructor and one
' lazily created completion delegate per operation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DatumDealProxy
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding and service namespace that every operation
    ''' below resolves against. DebuggerStepThrough makes the debugger step over these members, and
    ''' the DesignerCategory value keeps design tools from opening the class in a visual designer.
    ''' Inheriting SoapHttpClientProtocol supplies the HTTP transport, the XML serialization of
    ''' arguments and results, and the async bookkeeping that every method here relies on.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebDatumDealSoap", [Namespace]:="http://EvrerelWebSiteMdf.net/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
    Public Class WebDatumDeal
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for the event-style ServerOper call. It stays Nothing until the
        ''' first ServerOperAsync, and that call's delegate is then reused by every later call. The
        ''' fields below follow the same pattern, one per operation, so repeated async calls do not
        ''' allocate a new delegate each time.
        ''' </summary>
        Private ServerOperOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerParaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDataSetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetXmDataSetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DatumAccessOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetWj1TableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetHbjsCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DatumOperateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DatumOpera2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private DatumOpera3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private DatumParaExecuteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Last of the twelve per-operation delegates. Adding an operation means adding a field
        ''' here, an event below, and the six members that use them: the blocking call, Begin, End,
        ''' two Async overloads and the On...Completed callback.
        ''' </summary>
        Private DatumFjToFjOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' There is no parameterless constructor, so every instance must be given the endpoint
        ''' address. Nothing is sent until an operation is called.
        ''' </summary>
        Public Sub New(ByVal cUrl As String)
            MyBase.New
            ' Url is the address that each Invoke, BeginInvoke and InvokeAsync posts to. It can be
            ' changed later through the inherited property, which affects only calls made after
            ' the change.
            Me.Url = cUrl
        End Sub
        
        ''' <summary>
        ''' Each event is raised from the matching On...OperationCompleted method, through the
        ''' synchronization context the base class captured when the ...Async call started. A
        ''' handler attached from a UI thread therefore runs back on that thread. If no handler is
        ''' attached, the outcome of the call is discarded.
        ''' </summary>
        Public Event ServerOperCompleted As ServerOperCompletedEventHandler
        
        Public Event ServerParaCompleted As ServerParaCompletedEventHandler
        
        Public Event GetDataSetCompleted As GetDataSetCompletedEventHandler
        
        Public Event GetXmDataSetCompleted As GetXmDataSetCompletedEventHandler
        
        Public Event DatumAccessCompleted As DatumAccessCompletedEventHandler
        
        Public Event GetWj1TableCompleted As GetWj1TableCompletedEventHandler
        
        Public Event GetHbjsCountCompleted As GetHbjsCountCompletedEventHandler
        
        Public Event DatumOperateCompleted As DatumOperateCompletedEventHandler
        
        Public Event DatumOpera2Completed As DatumOpera2CompletedEventHandler
        
        Public Event DatumOpera3Completed As DatumOpera3CompletedEventHandler
        
        Public Event DatumParaExecuteCompleted As DatumParaExecuteCompletedEventHandler
        
        Public Event DatumFjToFjCompleted As DatumFjToFjCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action string and the Wrapped, Literal settings decide the shape of the
        ''' request: the arguments become child elements of one element named after the operation,
        ''' in the request namespace, and the response is read the same way. The base class finds
        ''' this attribute by reflecting on the method whose name is passed to Invoke, so the VB
        ''' method name and the string in the Invoke call must stay equal.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/ServerOper", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerOper(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrPara() As String, ByVal nServOper As Integer) As Integer
            ' The Object array must list the arguments in the same order and number as the
            ' declared parameters, because the base class serializes it against this method's
            ' signature. The Begin and Async variants repeat the same name and layout, so a
            ' signature change has to be copied into all of them. Invoke blocks until the response
            ' arrives and throws on a SOAP fault or transport error.
            Dim results() As Object = Me.Invoke("ServerOper", New Object() {cXxkMm, cConnPara_jh, arrPara, nServOper})
            ' Element 0 holds the return value. If element 0 is Nothing, CType yields 0 for an
            ' Integer, so a missing value looks the same as a real 0. A value that cannot be
            ' converted to Integer throws InvalidCastException.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and returns at once. The callback runs when the
        ''' response arrives and is not marshalled back to the caller's context. asyncState is
        ''' handed back through the IAsyncResult.
        ''' </summary>
        Public Function BeginServerOper(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrPara() As String, ByVal nServOper As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ServerOper", New Object() {cXxkMm, cConnPara_jh, arrPara, nServOper}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be given the IAsyncResult returned by BeginServerOper. It waits if the call is
        ''' still running, rethrows any fault from the request, and converts element 0 the way the
        ''' blocking version does.
        ''' </summary>
        Public Function EndServerOper(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState. Calls started this way all share
        ''' that one state value, so they cannot be singled out for CancelAsync or told apart in the
        ''' Completed event.
        ''' </summary>
        Public Overloads Sub ServerOperAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrPara() As String, ByVal nServOper As Integer)
            Me.ServerOperAsync(cXxkMm, cConnPara_jh, arrPara, nServOper, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-style form that returns immediately and reports the outcome only through
        ''' ServerOperCompleted. userState travels into the event arguments and is the key that
        ''' CancelAsync uses, so concurrent calls should each get their own object.
        ''' </summary>
        Public Overloads Sub ServerOperAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrPara() As String, ByVal nServOper As Integer, ByVal userState As Object)
            ' Creates the completion delegate once and keeps it in the field, so later calls reuse
            ' the same instance instead of allocating a new one.
            If (Me.ServerOperOperationCompleted Is Nothing) Then
                Me.ServerOperOperationCompleted = AddressOf Me.OnServerOperOperationCompleted
            End If
            ' The base class runs the request and, whether it succeeds, fails or is cancelled,
            ' calls the delegate with an InvokeCompletedEventArgs. Errors are not thrown here;
            ' they are delivered through that argument.
            Me.InvokeAsync("ServerOper", New Object() {cXxkMm, cConnPara_jh, arrPara, nServOper}, Me.ServerOperOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for ServerOperAsync; arg is the InvokeCompletedEventArgs produced by
        ''' the base class.
        ''' </summary>
        Private Sub OnServerOperOperationCompleted(ByVal arg As Object)
            ' ServerOperCompletedEvent is the hidden delegate field that VB creates for the
            ' ServerOperCompleted event. Testing it skips building event arguments when no handler
            ' is attached, in which case the result, including any error, is dropped.
            If (Not (Me.ServerOperCompletedEvent) Is Nothing) Then
                ' The cast is needed because the SendOrPostCallback signature delivers its
                ' argument as Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the operation's own
                ' event-argument type. A handler should check Error and Cancelled first, because a
                ' failed or cancelled call reports its outcome there rather than as a result.
                RaiseEvent ServerOperCompleted(Me, New ServerOperCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ServerPara takes an Integer selector and one string. Unlike ServerOper, it declares
        ''' Object as its return type, so the runtime type depends on how the response describes the
        ''' value, and the caller must test the type before using it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/ServerPara", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerPara(ByVal enServerPara As Integer, ByVal cPara1 As String) As Object
            ' Only two arguments are sent, enServerPara then cPara1. The array is untyped, so a
            ' wrong order compiles and is only caught at run time.
            Dim results() As Object = Me.Invoke("ServerPara", New Object() {enServerPara, cPara1})
            ' There is no CType here: element 0 is returned as it is and may be Nothing when the
            ' response carries no value.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Follows the same Begin pattern as BeginServerOper; asyncState is only carried through
        ''' and is never read by this class.
        ''' </summary>
        Public Function BeginServerPara(ByVal enServerPara As Integer, ByVal cPara1 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ServerPara", New Object() {enServerPara, cPara1}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns element 0 unconverted, matching the blocking ServerPara.
        ''' </summary>
        Public Function EndServerPara(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        Public Overloads Sub ServerParaAsync(ByVal enServerPara As Integer, ByVal cPara1 As String)
            Me.ServerParaAsync(enServerPara, cPara1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Wires OnServerParaOperationCompleted on the first event-style call, then queues the
        ''' request under userState.
        ''' </summary>
        Public Overloads Sub ServerParaAsync(ByVal enServerPara As Integer, ByVal cPara1 As String, ByVal userState As Object)
            If (Me.ServerParaOperationCompleted Is Nothing) Then
                Me.ServerParaOperationCompleted = AddressOf Me.OnServerParaOperationCompleted
            End If
            Me.InvokeAsync("ServerPara", New Object() {enServerPara, cPara1}, Me.ServerParaOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerParaOperationCompleted(ByVal arg As Object)
            ' Skipped entirely when ServerParaCompleted has no handler, so a fault from an
            ' unobserved call goes unreported.
            If (Not (Me.ServerParaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerParaCompleted(Me, New ServerParaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetDataSet sends two strings, a string array and an Integer flag, and receives a DataSet
        ''' that the XML serializer rebuilds on this side from the schema and data in the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/GetDataSet", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataSet(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal aSqlComma() As String, ByVal nFlag As Integer) As System.Data.DataSet
            ' aSqlComma is serialized as a sequence of string elements in array order, so the
            ' service receives them in the order they are stored here.
            Dim results() As Object = Me.Invoke("GetDataSet", New Object() {cXxkMm, cConnPara_jh, aSqlComma, nFlag})
            ' CType to DataSet is a reference cast: Nothing stays Nothing and any other type
            ' throws InvalidCastException. Callers should test for Nothing before reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Pairs with EndGetDataSet, which performs the same DataSet cast once the response
        ''' arrives.
        ''' </summary>
        Public Function BeginGetDataSet(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal aSqlComma() As String, ByVal nFlag As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetDataSet", New Object() {cXxkMm, cConnPara_jh, aSqlComma, nFlag}, callback, asyncState)
        End Function
        
        Public Function EndGetDataSet(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetDataSetAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal aSqlComma() As String, ByVal nFlag As Integer)
            Me.GetDataSetAsync(cXxkMm, cConnPara_jh, aSqlComma, nFlag, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-style GetDataSet; handlers receive the DataSet through
        ''' GetDataSetCompletedEventArgs, which is built from the Results array.
        ''' </summary>
        Public Overloads Sub GetDataSetAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal aSqlComma() As String, ByVal nFlag As Integer, ByVal userState As Object)
            If (Me.GetDataSetOperationCompleted Is Nothing) Then
                Me.GetDataSetOperationCompleted = AddressOf Me.OnGetDataSetOperationCompleted
            End If
            Me.InvokeAsync("GetDataSet", New Object() {cXxkMm, cConnPara_jh, aSqlComma, nFlag}, Me.GetDataSetOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDataSetOperationCompleted(ByVal arg As Object)
            ' Uses the same handler guard as the other callbacks; the DataSet is passed along
            ' inside the Results array without being cast here.
            If (Not (Me.GetDataSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDataSetCompleted(Me, New GetDataSetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetXmDataSet has the same shape as GetDataSet, except that its third argument is a
        ''' single string, cNoBmc_jh, rather than a string array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/GetXmDataSet", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetXmDataSet(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cNoBmc_jh As String, ByVal nFlag As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetXmDataSet", New Object() {cXxkMm, cConnPara_jh, cNoBmc_jh, nFlag})
            ' Uses the same reference cast as GetDataSet, so a response with no DataSet yields
            ' Nothing rather than an exception.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetXmDataSet(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cNoBmc_jh As String, ByVal nFlag As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetXmDataSet", New Object() {cXxkMm, cConnPara_jh, cNoBmc_jh, nFlag}, callback, asyncState)
        End Function
        
        Public Function EndGetXmDataSet(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetXmDataSetAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cNoBmc_jh As String, ByVal nFlag As Integer)
            Me.GetXmDataSetAsync(cXxkMm, cConnPara_jh, cNoBmc_jh, nFlag, Nothing)
        End Sub
        
        Public Overloads Sub GetXmDataSetAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cNoBmc_jh As String, ByVal nFlag As Integer, ByVal userState As Object)
            If (Me.GetXmDataSetOperationCompleted Is Nothing) Then
                Me.GetXmDataSetOperationCompleted = AddressOf Me.OnGetXmDataSetOperationCompleted
            End If
            ' Queues GetXmDataSet with the same four-argument layout as the blocking call; only
            ' userState differs between the two overloads.
            Me.InvokeAsync("GetXmDataSet", New Object() {cXxkMm, cConnPara_jh, cNoBmc_jh, nFlag}, Me.GetXmDataSetOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetXmDataSetOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetXmDataSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetXmDataSetCompleted(Me, New GetXmDataSetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DatumAccess returns a single DataTable rather than a DataSet. selCommandStr and dsTbName
        ''' are sent as plain strings, unchanged by this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/DatumAccess", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DatumAccess(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal dsTbName As String) As System.Data.DataTable
            Dim results() As Object = Me.Invoke("DatumAccess", New Object() {cXxkMm, cConnPara_jh, selCommandStr, dsTbName})
            ' Reference cast to DataTable: Nothing passes through, and a value of another type
            ' throws InvalidCastException.
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Function BeginDatumAccess(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal dsTbName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DatumAccess", New Object() {cXxkMm, cConnPara_jh, selCommandStr, dsTbName}, callback, asyncState)
        End Function
        
        Public Function EndDatumAccess(ByVal asyncResult As System.IAsyncResult) As System.Data.DataTable
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub DatumAccessAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal dsTbName As String)
            Me.DatumAccessAsync(cXxkMm, cConnPara_jh, selCommandStr, dsTbName, Nothing)
        End Sub
        
        Public Overloads Sub DatumAccessAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal dsTbName As String, ByVal userState As Object)
            If (Me.DatumAccessOperationCompleted Is Nothing) Then
                Me.DatumAccessOperationCompleted = AddressOf Me.OnDatumAccessOperationCompleted
            End If
            ' In the event style, the handler receives the DataTable through
            ' DatumAccessCompletedEventArgs built from the Results array.
            Me.InvokeAsync("DatumAccess", New Object() {cXxkMm, cConnPara_jh, selCommandStr, dsTbName}, Me.DatumAccessOperationCompleted, userState)
        End Sub
        
        Private Sub OnDatumAccessOperationCompleted(ByVal arg As Object)
            If (Not (Me.DatumAccessCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DatumAccessCompleted(Me, New DatumAccessCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetWj1Table has the longest argument list in the class: six strings followed by two
        ''' Integers, nStartNu and nRecCount. The Object array below must match this list exactly,
        ''' and so must the arrays in the other three variants.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/GetWj1Table", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWj1Table(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWj1Name As String, ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD_jh As String, ByVal nStartNu As Integer, ByVal nRecCount As Integer) As System.Data.DataTable
            ' The Integers are boxed into the Object array and written as numeric elements. A
            ' value of 0 is still sent, because value types have no empty state.
            Dim results() As Object = Me.Invoke("GetWj1Table", New Object() {cXxkMm, cConnPara_jh, cWj1Name, cFieldList, cWhere, cSortFD_jh, nStartNu, nRecCount})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Function BeginGetWj1Table(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWj1Name As String, ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD_jh As String, ByVal nStartNu As Integer, ByVal nRecCount As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetWj1Table", New Object() {cXxkMm, cConnPara_jh, cWj1Name, cFieldList, cWhere, cSortFD_jh, nStartNu, nRecCount}, callback, asyncState)
        End Function
        
        Public Function EndGetWj1Table(ByVal asyncResult As System.IAsyncResult) As System.Data.DataTable
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub GetWj1TableAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWj1Name As String, ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD_jh As String, ByVal nStartNu As Integer, ByVal nRecCount As Integer)
            Me.GetWj1TableAsync(cXxkMm, cConnPara_jh, cWj1Name, cFieldList, cWhere, cSortFD_jh, nStartNu, nRecCount, Nothing)
        End Sub
        
        ''' <summary>
        ''' This overload adds a ninth, trailing argument that goes to InvokeAsync as userState; it
        ''' is not part of the request.
        ''' </summary>
        Public Overloads Sub GetWj1TableAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWj1Name As String, ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD_jh As String, ByVal nStartNu As Integer, ByVal nRecCount As Integer, ByVal userState As Object)
            If (Me.GetWj1TableOperationCompleted Is Nothing) Then
                Me.GetWj1TableOperationCompleted = AddressOf Me.OnGetWj1TableOperationCompleted
            End If
            Me.InvokeAsync("GetWj1Table", New Object() {cXxkMm, cConnPara_jh, cWj1Name, cFieldList, cWhere, cSortFD_jh, nStartNu, nRecCount}, Me.GetWj1TableOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetWj1TableOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetWj1TableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetWj1TableCompleted(Me, New GetWj1TableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' GetHbjsCount returns an Integer computed by the service from three string arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/GetHbjsCount", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHbjsCount(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWher_jh As String) As Integer
            Dim results() As Object = Me.Invoke("GetHbjsCount", New Object() {cXxkMm, cConnPara_jh, cWher_jh})
            ' As with ServerOper, a Nothing in element 0 becomes 0, so a zero here may mean either
            ' a real zero or no value at all.
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginGetHbjsCount(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWher_jh As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetHbjsCount", New Object() {cXxkMm, cConnPara_jh, cWher_jh}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the request started by BeginGetHbjsCount and converts its result the same way
        ''' as the blocking call.
        ''' </summary>
        Public Function EndGetHbjsCount(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GetHbjsCountAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWher_jh As String)
            Me.GetHbjsCountAsync(cXxkMm, cConnPara_jh, cWher_jh, Nothing)
        End Sub
        
        Public Overloads Sub GetHbjsCountAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWher_jh As String, ByVal userState As Object)
            If (Me.GetHbjsCountOperationCompleted Is Nothing) Then
                Me.GetHbjsCountOperationCompleted = AddressOf Me.OnGetHbjsCountOperationCompleted
            End If
            Me.InvokeAsync("GetHbjsCount", New Object() {cXxkMm, cConnPara_jh, cWher_jh}, Me.GetHbjsCountOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetHbjsCountOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetHbjsCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetHbjsCountCompleted(Me, New GetHbjsCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DatumOperate sends one command string and an Integer, nDetail. Like ServerPara, it
        ''' returns Object, so the caller decides how to interpret the runtime type of the result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/DatumOperate", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DatumOperate(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal nDetail As Integer) As Object
            Dim results() As Object = Me.Invoke("DatumOperate", New Object() {cXxkMm, cConnPara_jh, selCommandStr, nDetail})
            ' Element 0 is returned without conversion.
            Return results(0)
        End Function
        
        Public Function BeginDatumOperate(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal nDetail As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DatumOperate", New Object() {cXxkMm, cConnPara_jh, selCommandStr, nDetail}, callback, asyncState)
        End Function
        
        Public Function EndDatumOperate(ByVal asyncResult As System.IAsyncResult) As Object
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return results(0)
        End Function
        
        Public Overloads Sub DatumOperateAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal nDetail As Integer)
            Me.DatumOperateAsync(cXxkMm, cConnPara_jh, selCommandStr, nDetail, Nothing)
        End Sub
        
        Public Overloads Sub DatumOperateAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal nDetail As Integer, ByVal userState As Object)
            If (Me.DatumOperateOperationCompleted Is Nothing) Then
                Me.DatumOperateOperationCompleted = AddressOf Me.OnDatumOperateOperationCompleted
            End If
            Me.InvokeAsync("DatumOperate", New Object() {cXxkMm, cConnPara_jh, selCommandStr, nDetail}, Me.DatumOperateOperationCompleted, userState)
        End Sub
        
        Private Sub OnDatumOperateOperationCompleted(ByVal arg As Object)
            If (Not (Me.DatumOperateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DatumOperateCompleted(Me, New DatumOperateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DatumOpera2 sends an array of command strings instead of the single string DatumOperate
        ''' takes, and it receives a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/DatumOpera2", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DatumOpera2(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal nDetail As Integer) As String
            Dim results() As Object = Me.Invoke("DatumOpera2", New Object() {cXxkMm, cConnPara_jh, arrCommandStr, nDetail})
            ' CType to String leaves Nothing as Nothing and turns a boxed number into its string
            ' form. Other object types that cannot be converted throw InvalidCastException.
            Return CType(results(0),String)
        End Function
        
        Public Function BeginDatumOpera2(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal nDetail As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DatumOpera2", New Object() {cXxkMm, cConnPara_jh, arrCommandStr, nDetail}, callback, asyncState)
        End Function
        
        Public Function EndDatumOpera2(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DatumOpera2Async(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal nDetail As Integer)
            Me.DatumOpera2Async(cXxkMm, cConnPara_jh, arrCommandStr, nDetail, Nothing)
        End Sub
        
        Public Overloads Sub DatumOpera2Async(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal nDetail As Integer, ByVal userState As Object)
            If (Me.DatumOpera2OperationCompleted Is Nothing) Then
                Me.DatumOpera2OperationCompleted = AddressOf Me.OnDatumOpera2OperationCompleted
            End If
            Me.InvokeAsync("DatumOpera2", New Object() {cXxkMm, cConnPara_jh, arrCommandStr, nDetail}, Me.DatumOpera2OperationCompleted, userState)
        End Sub
        
        Private Sub OnDatumOpera2OperationCompleted(ByVal arg As Object)
            If (Not (Me.DatumOpera2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DatumOpera2Completed(Me, New DatumOpera2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DatumOpera3 adds a second string array, arrParaStri, after arrCommandStr. Both arrays
        ''' are sent as separate elements, and this class does not compare their lengths.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/DatumOpera3", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DatumOpera3(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal arrParaStri() As String, ByVal nDetail As Integer) As String
            ' Five arguments are sent, and the two arrays must keep their positions, because
            ' swapping them still compiles and serializes.
            Dim results() As Object = Me.Invoke("DatumOpera3", New Object() {cXxkMm, cConnPara_jh, arrCommandStr, arrParaStri, nDetail})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginDatumOpera3(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal arrParaStri() As String, ByVal nDetail As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DatumOpera3", New Object() {cXxkMm, cConnPara_jh, arrCommandStr, arrParaStri, nDetail}, callback, asyncState)
        End Function
        
        Public Function EndDatumOpera3(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DatumOpera3Async(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal arrParaStri() As String, ByVal nDetail As Integer)
            Me.DatumOpera3Async(cXxkMm, cConnPara_jh, arrCommandStr, arrParaStri, nDetail, Nothing)
        End Sub
        
        Public Overloads Sub DatumOpera3Async(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal arrParaStri() As String, ByVal nDetail As Integer, ByVal userState As Object)
            If (Me.DatumOpera3OperationCompleted Is Nothing) Then
                Me.DatumOpera3OperationCompleted = AddressOf Me.OnDatumOpera3OperationCompleted
            End If
            Me.InvokeAsync("DatumOpera3", New Object() {cXxkMm, cConnPara_jh, arrCommandStr, arrParaStri, nDetail}, Me.DatumOpera3OperationCompleted, userState)
        End Sub
        
        Private Sub OnDatumOpera3OperationCompleted(ByVal arg As Object)
            If (Not (Me.DatumOpera3CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DatumOpera3Completed(Me, New DatumOpera3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DatumParaExecute sends one command string, one string cPara1 and an Integer nBh, and
        ''' returns an Integer converted the same way as ServerOper's result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/DatumParaExecute", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DatumParaExecute(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal cPara1 As String, ByVal nBh As Integer) As Integer
            Dim results() As Object = Me.Invoke("DatumParaExecute", New Object() {cXxkMm, cConnPara_jh, selCommandStr, cPara1, nBh})
            ' A Nothing in element 0 becomes 0 here as well.
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginDatumParaExecute(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal cPara1 As String, ByVal nBh As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DatumParaExecute", New Object() {cXxkMm, cConnPara_jh, selCommandStr, cPara1, nBh}, callback, asyncState)
        End Function
        
        Public Function EndDatumParaExecute(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub DatumParaExecuteAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal cPara1 As String, ByVal nBh As Integer)
            Me.DatumParaExecuteAsync(cXxkMm, cConnPara_jh, selCommandStr, cPara1, nBh, Nothing)
        End Sub
        
        Public Overloads Sub DatumParaExecuteAsync(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal cPara1 As String, ByVal nBh As Integer, ByVal userState As Object)
            If (Me.DatumParaExecuteOperationCompleted Is Nothing) Then
                Me.DatumParaExecuteOperationCompleted = AddressOf Me.OnDatumParaExecuteOperationCompleted
            End If
            Me.InvokeAsync("DatumParaExecute", New Object() {cXxkMm, cConnPara_jh, selCommandStr, cPara1, nBh}, Me.DatumParaExecuteOperationCompleted, userState)
        End Sub
        
        Private Sub OnDatumParaExecuteOperationCompleted(ByVal arg As Object)
            If (Not (Me.DatumParaExecuteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DatumParaExecuteCompleted(Me, New DatumParaExecuteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DatumFjToFj takes two parallel groups of three strings, one named for a source and one
        ''' for a target, followed by nDetail. The groups differ only by position, so swapping them
        ''' would reverse their roles without any error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://EvrerelWebSiteMdf.net/DatumFjToFj", RequestNamespace:="http://EvrerelWebSiteMdf.net/", ResponseNamespace:="http://EvrerelWebSiteMdf.net/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DatumFjToFj(ByVal cSourceMm As String, ByVal cConnPara_jh1 As String, ByVal cRelaPath_sou As String, ByVal cTargetMm As String, ByVal cConnPara_jh2 As String, ByVal cRelaPath_tar As String, ByVal nDetail As Integer) As String
            ' There are seven arguments, in this order: cSourceMm, cConnPara_jh1, cRelaPath_sou,
            ' then the three target values, then nDetail.
            Dim results() As Object = Me.Invoke("DatumFjToFj", New Object() {cSourceMm, cConnPara_jh1, cRelaPath_sou, cTargetMm, cConnPara_jh2, cRelaPath_tar, nDetail})
            ' The String result is converted like DatumOpera2's, so Nothing passes through
            ' unchanged.
            Return CType(results(0),String)
        End Function
        
        Public Function BeginDatumFjToFj(ByVal cSourceMm As String, ByVal cConnPara_jh1 As String, ByVal cRelaPath_sou As String, ByVal cTargetMm As String, ByVal cConnPara_jh2 As String, ByVal cRelaPath_tar As String, ByVal nDetail As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DatumFjToFj", New Object() {cSourceMm, cConnPara_jh1, cRelaPath_sou, cTargetMm, cConnPara_jh2, cRelaPath_tar, nDetail}, callback, asyncState)
        End Function
        
        Public Function EndDatumFjToFj(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DatumFjToFjAsync(ByVal cSourceMm As String, ByVal cConnPara_jh1 As String, ByVal cRelaPath_sou As String, ByVal cTargetMm As String, ByVal cConnPara_jh2 As String, ByVal cRelaPath_tar As String, ByVal nDetail As Integer)
            Me.DatumFjToFjAsync(cSourceMm, cConnPara_jh1, cRelaPath_sou, cTargetMm, cConnPara_jh2, cRelaPath_tar, nDetail, Nothing)
        End Sub
        
        Public Overloads Sub DatumFjToFjAsync(ByVal cSourceMm As String, ByVal cConnPara_jh1 As String, ByVal cRelaPath_sou As String, ByVal cTargetMm As String, ByVal cConnPara_jh2 As String, ByVal cRelaPath_tar As String, ByVal nDetail As Integer, ByVal userState As Object)
            If (Me.DatumFjToFjOperationCompleted Is Nothing) Then
                Me.DatumFjToFjOperationCompleted = AddressOf Me.OnDatumFjToFjOperationCompleted
            End If
            ' Queues DatumFjToFj with the same seven-argument layout; userState stays on the
            ' client side only.
            Me.InvokeAsync("DatumFjToFj", New Object() {cSourceMm, cConnPara_jh1, cRelaPath_sou, cTargetMm, cConnPara_jh2, cRelaPath_tar, nDetail}, Me.DatumFjToFjOperationCompleted, userState)
        End Sub
        
        Private Sub OnDatumFjToFjOperationCompleted(ByVal arg As Object)
            If (Not (Me.DatumFjToFjCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised with the base class's outcome, so a handler checks Error and Cancelled
                ' before reading the String result.
                RaiseEvent DatumFjToFjCompleted(Me, New DatumFjToFjCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the inherited CancelAsync and simply forwards to it. It cancels the
        ''' pending event-style call registered under userState, which then completes with Cancelled
        ''' set in its ...Completed event. Calls made through the blocking methods or the Begin/End
        ''' pairs are not tracked by userState and are not affected.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
    End Class
    
End Namespace
