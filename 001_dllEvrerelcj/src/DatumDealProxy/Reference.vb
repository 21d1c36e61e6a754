Option Strict On
Option Explicit On


Namespace DatumDealProxy

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub ServerOperCompletedEventHandler(ByVal sender As Object, ByVal e As ServerOperCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ServerOperCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Completion data for the asynchronous ServerOper call. results(0) holds the web method's
    ''' return value.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' Friend, so only this assembly creates it. The array is held by reference, not copied.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' The base constructor keeps the error, the cancel flag and the user state. Error,
        ' Cancelled and UserState report them later, and RaiseExceptionIfNecessary reads them
        ' before any result is handed out.
        MyBase.New(exception, cancelled, userState)
        ' Me is needed because the parameter has the field's name. A bare results = results would
        ' assign the parameter to itself and leave the field Nothing, so every successful Result
        ' read would throw NullReferenceException.
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Integer
        Get
            ' Throws if the call failed or was cancelled. Read Error and Cancelled first when
            ' throwing must be avoided.
            Me.RaiseExceptionIfNecessary()
            ' A Nothing result reads as 0.
            Return CType(Me.results(0), Integer)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub ServerParaCompletedEventHandler(ByVal sender As Object, ByVal e As ServerParaCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ServerParaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Holds the ServerPara return value at index 0. Result reads only that slot, so any later
    ''' entries in the array are ignored.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' Friend scope means only code in this assembly can build it. Outside callers see it only as
    ''' the e argument of ServerParaCompletedEventHandler.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Object
        Get
            ' When Error is set, RaiseExceptionIfNecessary throws a TargetInvocationException
            ' whose InnerException is that error. When Cancelled is True, it throws
            ' InvalidOperationException. The array is reached only when both are clear.
            Me.RaiseExceptionIfNecessary()
            ' The result is passed on as Object without conversion, so callers must cast it
            ' themselves.
            Return Me.results(0)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub GetDataSetCompletedEventHandler(ByVal sender As Object, ByVal e As GetDataSetCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class GetDataSetCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' For GetDataSet, index 0 carries the object the call returned, expected to be a DataSet.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' Running the check before indexing means a failed call reports its own error.
            ' Otherwise it could surface as an IndexOutOfRangeException or NullReferenceException
            ' from reading results(0).
            Me.RaiseExceptionIfNecessary()
            ' The cast throws InvalidCastException when the returned object is not a DataSet.
            ' Nothing stays Nothing.
            Return CType(Me.results(0), System.Data.DataSet)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub GetXmDataSetCompletedEventHandler(ByVal sender As Object, ByVal e As GetXmDataSetCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class GetXmDataSetCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' GetXmDataSet has the same shape as GetDataSet: one slot, expected to hold a DataSet.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' Result can be read many times, and each read repeats the error check and the cast. A
            ' failed call therefore throws on every access, not only the first.
            Me.RaiseExceptionIfNecessary()
            ' Same rule as GetDataSet: a non-DataSet result throws on cast.
            Return CType(Me.results(0), System.Data.DataSet)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub DatumAccessCompletedEventHandler(ByVal sender As Object, ByVal e As DatumAccessCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DatumAccessCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' For DatumAccess the slot is expected to hold a single DataTable, not a DataSet.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' No member writes to the field after construction, so the exception, cancel flag, user state
    ''' and array reference are fixed once the object is built.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As System.Data.DataTable
        Get
            ' After the error check, the cast below is a reference conversion. A DataSet in the
            ' slot throws InvalidCastException; it does not yield that DataSet's first table.
            Me.RaiseExceptionIfNecessary()
            ' The cast throws when the returned object is not a DataTable. Nothing stays Nothing.
            Return CType(Me.results(0), System.Data.DataTable)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub GetWj1TableCompletedEventHandler(ByVal sender As Object, ByVal e As GetWj1TableCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class GetWj1TableCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' GetWj1Table, like DatumAccess, returns one DataTable in slot 0.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As System.Data.DataTable
        Get
            ' A handler that reads Result should test e.Error and e.Cancelled first or wrap the
            ' read in Try, because this line throws for every failed or cancelled GetWj1Table
            ' call.
            Me.RaiseExceptionIfNecessary()
            ' Same DataTable cast rule as DatumAccess.
            Return CType(Me.results(0), System.Data.DataTable)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub GetHbjsCountCompletedEventHandler(ByVal sender As Object, ByVal e As GetHbjsCountCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class GetHbjsCountCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' GetHbjsCount keeps its count in slot 0 as Object, and Result converts it on each read.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Integer
        Get
            ' Example: if slot 0 holds the boxed Integer 17, Result returns 17. The string "17"
            ' also converts to 17, while "abc" throws InvalidCastException. CType from Object
            ' stays legal under Option Strict On because it is an explicit conversion.
            Me.RaiseExceptionIfNecessary()
            ' A Nothing count reads as 0, the same as a real zero.
            Return CType(Me.results(0), Integer)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub DatumOperateCompletedEventHandler(ByVal sender As Object, ByVal e As DatumOperateCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DatumOperateCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' For DatumOperate, slot 0 may hold an object of any type, and Result returns it unchanged.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Object
        Get
            ' Nothing here checks for Nothing or for the type, so a caller that casts the returned
            ' object must handle both cases itself.
            Me.RaiseExceptionIfNecessary()
            ' Returned uncast, like ServerPara.
            Return Me.results(0)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub DatumOpera2CompletedEventHandler(ByVal sender As Object, ByVal e As DatumOpera2CompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DatumOpera2CompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' DatumOpera2 expects text in slot 0.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' Example: a boxed Boolean True becomes "True" and a boxed Integer 42 becomes "42".
            ' Only objects that the VB string conversion cannot handle throw InvalidCastException.
            Me.RaiseExceptionIfNecessary()
            ' The VB conversion turns a number result into its text instead of failing. Nothing
            ' stays Nothing.
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub DatumOpera3CompletedEventHandler(ByVal sender As Object, ByVal e As DatumOpera3CompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DatumOpera3CompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' DatumOpera3 uses the same single text slot.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' A cancelled call raises InvalidOperationException here even if the array already
            ' holds a value, so a cancelled call never exposes a result.
            Me.RaiseExceptionIfNecessary()
            ' Same string conversion as DatumOpera2.
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub DatumParaExecuteCompletedEventHandler(ByVal sender As Object, ByVal e As DatumParaExecuteCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")> _
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DatumParaExecuteCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' DatumParaExecute returns one whole number in slot 0.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Integer
        Get
            ' Example: a boxed Double 2.6 becomes 3 after the conversion below, because the VB
            ' conversion to Integer rounds instead of truncating. A Long outside the Integer range
            ' throws OverflowException.
            Me.RaiseExceptionIfNecessary()
            ' A Nothing result reads as 0.
            Return CType(Me.results(0), Integer)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")>  _
Public Delegate Sub DatumFjToFjCompletedEventHandler(ByVal sender As Object, ByVal e As DatumFjToFjCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class DatumFjToFjCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' DatumFjToFj returns text in slot 0.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' This check does not look at the array length. An empty results array passes it, and
            ' the read below then throws IndexOutOfRangeException.
            Me.RaiseExceptionIfNecessary()
            ' Same string conversion as DatumOpera2.
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class

End Namespace
