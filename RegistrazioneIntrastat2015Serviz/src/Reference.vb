Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' Handlers must match this signature exactly. The attribute marks the file as tool-generated,
''' so edits made here are lost when the web reference is updated.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
Public Delegate Sub DisattivazioneLicenzaCompletedEventHandler(ByVal sender As Object, ByVal e As DisattivazioneLicenzaCompletedEventArgs)

''' <summary>
''' Raised only from OnPubblicaGUIDClienteOperationCompleted, and only when at least one handler is
''' attached; e carries the server's Boolean answer or the failure of the call.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
Public Delegate Sub PubblicaGUIDClienteCompletedEventHandler(ByVal sender As Object, ByVal e As PubblicaGUIDClienteCompletedEventArgs)

''' <summary>
''' Handlers receive a DataSet through e.Result, which is Nothing if the server sent no element
''' back.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
Public Delegate Sub RestituisciDatasetCompletedEventHandler(ByVal sender As Object, ByVal e As RestituisciDatasetCompletedEventArgs)

''' <summary>
''' Handlers receive the server's String answer through e.Result; reading it throws if the call
''' failed or was cancelled.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
Public Delegate Sub VerificaLicenzaCompletedEventHandler(ByVal sender As Object, ByVal e As VerificaLicenzaCompletedEventArgs)

''' <summary>
''' Each delegate takes its own EventArgs type, so a handler written for one call cannot be
''' attached to another call's event.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
Public Delegate Sub CodiceAttivazioneCompletedEventHandler(ByVal sender As Object, ByVal e As CodiceAttivazioneCompletedEventArgs)

'''<remarks>
''' The address is the program's setting ServizioAttivazioniIntra2015 (appSettings of its .config).
'''</remarks>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="ServizioAttivazioniIntra2015Soap", [Namespace]:="http://tempuri.org/")>  _
Partial Public Class ServizioAttivazioniIntra2015
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' Each callback field is Nothing until the first asynchronous call of its operation, then
    ''' holds one delegate that this instance reuses for every later call of that operation.
    ''' </summary>
    Private DisattivazioneLicenzaOperationCompleted As System.Threading.SendOrPostCallback
    Private PubblicaGUIDClienteOperationCompleted As System.Threading.SendOrPostCallback
    Private RestituisciDatasetOperationCompleted As System.Threading.SendOrPostCallback
    Private VerificaLicenzaOperationCompleted As System.Threading.SendOrPostCallback
    Private CodiceAttivazioneOperationCompleted As System.Threading.SendOrPostCallback

    '''<remarks/>
    Public Sub New()
        ' The base constructor sets up the SOAP client defaults first, so assigning Url afterwards
        ' overrides the default address.
        MyBase.New
        ' The address is read once, at construction; a setting changed later only takes effect on
        ' a new instance or by assigning Url directly.
        Me.Url = Impostazione("ServizioAttivazioniIntra2015")
    End Sub

    '''<remarks/>
    Public Event DisattivazioneLicenzaCompleted As DisattivazioneLicenzaCompletedEventHandler

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DisattivazioneLicenza", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function DisattivazioneLicenza(ByVal GUIDCliente As String, ByVal CodiceProdotto As String) As Boolean
        ' Invoke finds the proxy method by this name, so the string must stay equal to the method
        ' name carrying the SoapDocumentMethod attribute; the arguments are serialized in array
        ' order, and a SOAP fault or transport error surfaces here as an exception rather than a
        ' False result.
        Dim results() As Object = Me.Invoke("DisattivazioneLicenza", New Object() {GUIDCliente, CodiceProdotto})
        ' The return value is the first element of the results array; CType of a missing value
        ' (Nothing) to Boolean yields False, so an empty reply reads as False.
        Return CType(results(0),Boolean)
    End Function

    '''<remarks/>
    Public Overloads Sub DisattivazioneLicenzaAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String)
        ' Passes Nothing as userState; the base class tracks pending calls by userState, so
        ' starting a second call with the same state, Nothing included, while the first is still
        ' pending is rejected.
        Me.DisattivazioneLicenzaAsync(GUIDCliente, CodiceProdotto, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub DisattivazioneLicenzaAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String, ByVal userState As Object)
        ' Creates the callback lazily on first use, so instances that only make synchronous calls
        ' never allocate it.
        If (Me.DisattivazioneLicenzaOperationCompleted Is Nothing) Then
            Me.DisattivazioneLicenzaOperationCompleted = AddressOf Me.OnDisattivazioneLicenzaOperationCompleted
        End If
        ' InvokeAsync returns at once; when the reply arrives, the callback runs through the
        ' synchronization context captured now, so a call started on a UI thread completes on that
        ' thread.
        Me.InvokeAsync("DisattivazioneLicenza", New Object() {GUIDCliente, CodiceProdotto}, Me.DisattivazioneLicenzaOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Runs for every completion, whether it succeeded, failed or was cancelled; the error and the
    ''' cancellation flag are handed on unchanged instead of being thrown here.
    ''' </summary>
    Private Sub OnDisattivazioneLicenzaOperationCompleted(ByVal arg As Object)
        ' DisattivazioneLicenzaCompletedEvent is the backing field VB creates for the event; it is
        ' Nothing when no handler is attached, and then the outcome, including any error, is
        ' dropped silently.
        If (Not (Me.DisattivazioneLicenzaCompletedEvent) Is Nothing) Then
            ' The base class always passes InvokeCompletedEventArgs to this callback, so the cast
            ' only fails if the callback is wired elsewhere.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results may be Nothing on failure; that is harmless because Result throws the stored
            ' error before indexing the array.
            RaiseEvent DisattivazioneLicenzaCompleted(Me, New DisattivazioneLicenzaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    Public Event PubblicaGUIDClienteCompleted As PubblicaGUIDClienteCompletedEventHandler

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PubblicaGUIDCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function PubblicaGUIDCliente(ByVal GUIDCliente As String, ByVal CodiceProdotto As String) As Boolean
        ' Same pattern as DisattivazioneLicenza: the name string must match the method name, and
        ' the two arguments go out in the order GUIDCliente, CodiceProdotto.
        Dim results() As Object = Me.Invoke("PubblicaGUIDCliente", New Object() {GUIDCliente, CodiceProdotto})
        ' A reply without a value converts to False, which callers cannot tell apart from a server
        ' answer of False.
        Return CType(results(0),Boolean)
    End Function

    '''<remarks/>
    Public Overloads Sub PubblicaGUIDClienteAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String)
        ' Delegates to the overload below with a Nothing userState, so only one such call per
        ' instance can be pending at a time.
        Me.PubblicaGUIDClienteAsync(GUIDCliente, CodiceProdotto, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub PubblicaGUIDClienteAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String, ByVal userState As Object)
        ' The check makes the assignment happen once; later calls reuse the same delegate.
        If (Me.PubblicaGUIDClienteOperationCompleted Is Nothing) Then
            Me.PubblicaGUIDClienteOperationCompleted = AddressOf Me.OnPubblicaGUIDClienteOperationCompleted
        End If
        Me.InvokeAsync("PubblicaGUIDCliente", New Object() {GUIDCliente, CodiceProdotto}, Me.PubblicaGUIDClienteOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Turns the base class's generic completion data into the typed
    ''' PubblicaGUIDClienteCompletedEventArgs that handlers expect.
    ''' </summary>
    Private Sub OnPubblicaGUIDClienteOperationCompleted(ByVal arg As Object)
        ' Without handlers nothing is raised, so a failed call started with
        ' PubblicaGUIDClienteAsync goes unnoticed.
        If (Not (Me.PubblicaGUIDClienteCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent PubblicaGUIDClienteCompleted(Me, New PubblicaGUIDClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    Public Event RestituisciDatasetCompleted As RestituisciDatasetCompletedEventHandler

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RestituisciDataset", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function RestituisciDataset(ByVal GUIDCliente As String, ByVal CodiceProdotto As String) As System.Data.DataSet
        ' A DataSet comes back deserialized from the XML reply; the result is a new local object,
        ' and changes to it are not sent back to the server.
        Dim results() As Object = Me.Invoke("RestituisciDataset", New Object() {GUIDCliente, CodiceProdotto})
        ' CType to DataSet yields Nothing when the reply carries no value, so callers must test
        ' for Nothing before using tables.
        Return CType(results(0),System.Data.DataSet)
    End Function

    '''<remarks/>
    Public Overloads Sub RestituisciDatasetAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String)
        ' Same default as the other short overloads: Nothing as userState.
        Me.RestituisciDatasetAsync(GUIDCliente, CodiceProdotto, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub RestituisciDatasetAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String, ByVal userState As Object)
        If (Me.RestituisciDatasetOperationCompleted Is Nothing) Then
            Me.RestituisciDatasetOperationCompleted = AddressOf Me.OnRestituisciDatasetOperationCompleted
        End If
        ' The operation name, argument order and callback must stay consistent with
        ' RestituisciDataset above, because both paths build the same request.
        Me.InvokeAsync("RestituisciDataset", New Object() {GUIDCliente, CodiceProdotto}, Me.RestituisciDatasetOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Executed on the captured synchronization context, so a handler may touch UI controls when
    ''' the call was started from the UI thread.
    ''' </summary>
    Private Sub OnRestituisciDatasetOperationCompleted(ByVal arg As Object)
        If (Not (Me.RestituisciDatasetCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent RestituisciDatasetCompleted(Me, New RestituisciDatasetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    Public Event VerificaLicenzaCompleted As VerificaLicenzaCompletedEventHandler

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerificaLicenza", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function VerificaLicenza(ByVal GUIDCliente As String, ByVal CodiceProdotto As String) As String
        ' The String answer is returned as sent; this proxy does no parsing or checking of its
        ' content.
        Dim results() As Object = Me.Invoke("VerificaLicenza", New Object() {GUIDCliente, CodiceProdotto})
        ' CType to String yields Nothing for a missing value, unlike the Boolean methods, which
        ' give False.
        Return CType(results(0),String)
    End Function

    '''<remarks/>
    Public Overloads Sub VerificaLicenzaAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String)
        Me.VerificaLicenzaAsync(GUIDCliente, CodiceProdotto, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub VerificaLicenzaAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String, ByVal userState As Object)
        ' One delegate per operation per instance: the async calls of this operation all share it.
        If (Me.VerificaLicenzaOperationCompleted Is Nothing) Then
            Me.VerificaLicenzaOperationCompleted = AddressOf Me.OnVerificaLicenzaOperationCompleted
        End If
        ' Started this way, the result only reaches the caller through VerificaLicenzaCompleted,
        ' so a handler must be attached before the call completes.
        Me.InvokeAsync("VerificaLicenza", New Object() {GUIDCliente, CodiceProdotto}, Me.VerificaLicenzaOperationCompleted, userState)
    End Sub

    Private Sub OnVerificaLicenzaOperationCompleted(ByVal arg As Object)
        ' The event backing field is read at completion time, so a handler attached after the call
        ' started but before it finished still receives it.
        If (Not (Me.VerificaLicenzaCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent VerificaLicenzaCompleted(Me, New VerificaLicenzaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    Public Event CodiceAttivazioneCompleted As CodiceAttivazioneCompletedEventHandler

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CodiceAttivazione", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CodiceAttivazione(ByVal GUIDCliente As String, ByVal CodiceProdotto As String) As String
        ' Returns the server's String unchanged; Nothing when the reply has no value.
        Dim results() As Object = Me.Invoke("CodiceAttivazione", New Object() {GUIDCliente, CodiceProdotto})
        Return CType(results(0),String)
    End Function

    '''<remarks/>
    Public Overloads Sub CodiceAttivazioneAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String)
        ' A caller needing overlapping CodiceAttivazione calls must use the overload below with a
        ' distinct userState for each.
        Me.CodiceAttivazioneAsync(GUIDCliente, CodiceProdotto, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub CodiceAttivazioneAsync(ByVal GUIDCliente As String, ByVal CodiceProdotto As String, ByVal userState As Object)
        If (Me.CodiceAttivazioneOperationCompleted Is Nothing) Then
            Me.CodiceAttivazioneOperationCompleted = AddressOf Me.OnCodiceAttivazioneOperationCompleted
        End If
        ' userState travels untouched to CodiceAttivazioneCompletedEventArgs.UserState, which lets
        ' a handler match a completion to its request.
        Me.InvokeAsync("CodiceAttivazione", New Object() {GUIDCliente, CodiceProdotto}, Me.CodiceAttivazioneOperationCompleted, userState)
    End Sub

    Private Sub OnCodiceAttivazioneOperationCompleted(ByVal arg As Object)
        ' Same guard as the other completion callbacks: no handler means no event and no
        ' exception.
        If (Not (Me.CodiceAttivazioneCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent CodiceAttivazioneCompleted(Me, New CodiceAttivazioneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class DisattivazioneLicenzaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Holds the whole results array from the call; Result only ever reads its first element.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' Friend, so only the proxy in this assembly builds these arguments, from the completion data
    ''' of InvokeAsync.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Boolean
        Get
            ' RaiseExceptionIfNecessary throws if the call failed (wrapping Error) or was
            ' cancelled, so handlers should check Error and Cancelled before reading Result.
            Me.RaiseExceptionIfNecessary
            ' Only reached on success; a missing value still converts to False.
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class PubblicaGUIDClienteCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Set once by the constructor and never changed afterwards.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Boolean
        Get
            ' Guards the array access: Result cannot read stale or missing data after a failure,
            ' because the exception comes first.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class RestituisciDatasetCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' After a failure this can be Nothing, but Result never reaches it in that case.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' Throws for failed or cancelled calls, so e.Result must not be read unguarded inside
            ' the handler.
            Me.RaiseExceptionIfNecessary
            ' The DataSet is returned as stored, so repeated reads of Result give the same object.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class VerificaLicenzaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Holds what the server returned for VerificaLicenza, read back by Result.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' A handler that reads e.Result after a failed call gets the stored exception rather
            ' than Nothing.
            Me.RaiseExceptionIfNecessary
            ' A missing value yields Nothing, so callers cannot tell an empty reply from one
            ' without a value.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class CodiceAttivazioneCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' The array the proxy passed along from the completed call; index 0 is the return value.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' The same check as the other result types: failure or cancellation turns a read of
            ' Result into an exception.
            Me.RaiseExceptionIfNecessary
            ' The String is returned as the server sent it, or Nothing when the reply carried no
            ' value.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class
