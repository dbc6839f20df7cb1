' Exposes a SOAP service contract through a WCF client that offers each operation three ways: a
' blocking call, a Begin/End pair on the IAsyncResult pattern, and an event-based XAsync method.
' The blocking and Begin/End members forward straight to the inherited Channel, which opens the
' underlying channel on first use. Each XAsync method fills three cached delegates on first use,
' packs its arguments into an Object array and hands everything to ClientBase.InvokeAsync.
' InvokeAsync then runs the matching OnBegin, OnEnd and OnCompleted members in that order, and
' OnCompleted raises the public XCompleted event. RiceviBlocco and GetBlocco travel as request and
' response objects, so extra overloads unpack them into plain parameters and plain results.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace WsScambio
    
    ''' <summary>
    ''' Every operation appears twice: once for the scambioSoap interface, forwarding to the
    ''' channel, and once as private helpers that feed InvokeAsync. DebuggerStepThrough makes the
    ''' debugger step over these members instead of into them. One instance owns one channel, so
    ''' Close or Abort it when finished; after a communication failure the inherited state becomes
    ''' Faulted and later calls on the same instance throw, so a new client is needed.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class scambioSoapClient
        Inherits System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap)
        Implements OggettiCondivisi.WsScambio.scambioSoap
        
        ''' <summary>
        ''' Begin delegate for NuovoFile, left Nothing until the first NuovoFileAsync call binds it
        ''' to OnBeginNuovoFile; later calls reuse it instead of allocating a new delegate per
        ''' request.
        ''' </summary>
        Private onBeginNuovoFileDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' End delegate for NuovoFile, bound to OnEndNuovoFile on first use; InvokeAsync calls it
        ''' once the channel signals completion, to turn the IAsyncResult into the Results array.
        ''' </summary>
        Private onEndNuovoFileDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that InvokeAsync posts through the synchronization context captured
        ''' when the call started, so NuovoFileCompleted handlers run on the calling thread's
        ''' context, such as a UI thread, when one exists.
        ''' </summary>
        Private onNuovoFileCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The begin, end and completed trio repeats below once per operation; each field is
        ''' assigned only inside its own XAsync overload, only while it is still Nothing, and is
        ''' never cleared afterwards.
        ''' </summary>
        Private onBeginRiceviBloccoDelegate As BeginOperationDelegate
        
        Private onEndRiceviBloccoDelegate As EndOperationDelegate
        
        Private onRiceviBloccoCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginTermineInvioDelegate As BeginOperationDelegate
        
        Private onEndTermineInvioDelegate As EndOperationDelegate
        
        Private onTermineInvioCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Trio for GetDimensioneBlocco, whose end delegate boxes a Long into the Results array.
        ''' </summary>
        Private onBeginGetDimensioneBloccoDelegate As BeginOperationDelegate
        
        Private onEndGetDimensioneBloccoDelegate As EndOperationDelegate
        
        Private onGetDimensioneBloccoCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetBloccoDelegate As BeginOperationDelegate
        
        Private onEndGetBloccoDelegate As EndOperationDelegate
        
        Private onGetBloccoCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginDownloadCompletatoDelegate As BeginOperationDelegate
        
        Private onEndDownloadCompletatoDelegate As EndOperationDelegate
        
        Private onDownloadCompletatoCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginNomeProssimoFileDelegate As BeginOperationDelegate
        
        Private onEndNomeProssimoFileDelegate As EndOperationDelegate
        
        Private onNomeProssimoFileCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Trio for CodaRicezione, whose end delegate stores a whole FileDaStampare array in a
        ''' single Results slot.
        ''' </summary>
        Private onBeginCodaRicezioneDelegate As BeginOperationDelegate
        
        Private onEndCodaRicezioneDelegate As EndOperationDelegate
        
        Private onCodaRicezioneCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' VersioneAttualeSprint, UrlDownloadSprint and OraServer take no arguments, so the begin
        ''' delegates in these three trios receive Nothing as inValues and ignore it.
        ''' </summary>
        Private onBeginVersioneAttualeSprintDelegate As BeginOperationDelegate
        
        Private onEndVersioneAttualeSprintDelegate As EndOperationDelegate
        
        Private onVersioneAttualeSprintCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginUrlDownloadSprintDelegate As BeginOperationDelegate
        
        Private onEndUrlDownloadSprintDelegate As EndOperationDelegate
        
        Private onUrlDownloadSprintCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginOraServerDelegate As BeginOperationDelegate
        
        Private onEndOraServerDelegate As EndOperationDelegate
        
        Private onOraServerCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Trio for SP2, whose begin delegate unpacks three values, one of them a ProfiloStampa
        ''' array.
        ''' </summary>
        Private onBeginSP2Delegate As BeginOperationDelegate
        
        Private onEndSP2Delegate As EndOperationDelegate
        
        Private onSP2CompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginID2Delegate As BeginOperationDelegate
        
        Private onEndID2Delegate As EndOperationDelegate
        
        Private onID2CompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Uses the single endpoint configured for the scambioSoap contract in the application
        ''' configuration; ClientBase throws when none or more than one endpoint matches, so this
        ''' overload needs exactly one.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration, which is how to choose when several
        ''' endpoints share the same contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviours from the named endpoint but replaces its address with the
        ''' given string, which must be a valid absolute URI or construction fails.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload but with a ready EndpointAddress, which can also carry
        ''' identity and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Binding and address come entirely from code, so no endpoint element in the configuration
        ''' file is read for this client.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Raised once per NuovoFileAsync call from OnNuovoFileCompleted; its args are built from
        ''' the Results array holding the String, the Error, the Cancelled flag and the userState
        ''' given to the call. Check Error before reading the result.
        ''' </summary>
        Public Event NuovoFileCompleted As System.EventHandler(Of NuovoFileCompletedEventArgs)
        
        ''' <summary>
        ''' Raised for RiceviBloccoAsync; the first Results slot holds the Boolean that
        ''' OnEndRiceviBlocco already pulled out of the response object.
        ''' </summary>
        Public Event RiceviBloccoCompleted As System.EventHandler(Of RiceviBloccoCompletedEventArgs)
        
        Public Event TermineInvioCompleted As System.EventHandler(Of TermineInvioCompletedEventArgs)
        
        ''' <summary>
        ''' Raised for GetDimensioneBlocco; its Results slot holds a boxed Long.
        ''' </summary>
        Public Event GetDimensioneBloccoCompleted As System.EventHandler(Of GetDimensioneBloccoCompletedEventArgs)
        
        ''' <summary>
        ''' Raised for GetBloccoAsync; its Results slot holds the Byte array taken out of
        ''' GetBloccoResponse.
        ''' </summary>
        Public Event GetBloccoCompleted As System.EventHandler(Of GetBloccoCompletedEventArgs)
        
        Public Event DownloadCompletatoCompleted As System.EventHandler(Of DownloadCompletatoCompletedEventArgs)
        
        Public Event NomeProssimoFileCompleted As System.EventHandler(Of NomeProssimoFileCompletedEventArgs)
        
        ''' <summary>
        ''' Raised for CodaRicezioneAsync; the single Results slot holds the entire FileDaStampare
        ''' array, not one element per slot.
        ''' </summary>
        Public Event CodaRicezioneCompleted As System.EventHandler(Of CodaRicezioneCompletedEventArgs)
        
        Public Event VersioneAttualeSprintCompleted As System.EventHandler(Of VersioneAttualeSprintCompletedEventArgs)
        
        Public Event UrlDownloadSprintCompleted As System.EventHandler(Of UrlDownloadSprintCompletedEventArgs)
        
        Public Event OraServerCompleted As System.EventHandler(Of OraServerCompletedEventArgs)
        
        ''' <summary>
        ''' Raised for SP2Async with the String result in the first Results slot.
        ''' </summary>
        Public Event SP2Completed As System.EventHandler(Of SP2CompletedEventArgs)
        
        Public Event ID2Completed As System.EventHandler(Of ID2CompletedEventArgs)
        
        ''' <summary>
        ''' Blocking call: the first Channel access opens the channel, then the call waits for the
        ''' reply or for the binding's timeout. Service faults and transport failures surface here
        ''' as exceptions such as FaultException or CommunicationException.
        ''' </summary>
        Public Function NuovoFile(ByVal token As String, ByVal Negozio As String) As String Implements OggettiCondivisi.WsScambio.scambioSoap.NuovoFile
            Return MyBase.Channel.NuovoFile(token, Negozio)
        End Function
        
        ''' <summary>
        ''' Starts NuovoFile without blocking; the callback usually runs on a thread-pool thread and
        ''' must pass the returned IAsyncResult to EndNuovoFile to collect the String or the
        ''' exception.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginNuovoFile(ByVal token As String, ByVal Negozio As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginNuovoFile
            Return MyBase.Channel.BeginNuovoFile(token, Negozio, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Accepts only an IAsyncResult from BeginNuovoFile on this same client; called before
        ''' completion it waits, and it rethrows any failure of the call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndNuovoFile(ByVal result As System.IAsyncResult) As String Implements OggettiCondivisi.WsScambio.scambioSoap.EndNuovoFile
            Return MyBase.Channel.EndNuovoFile(result)
        End Function
        
        ''' <summary>
        ''' Runs inside InvokeAsync with inValues in the order NuovoFileAsync packed them: index 0
        ''' token, index 1 Negozio. Both are Strings, so swapping the order on one side only would
        ''' compile and run while sending the two values swapped.
        ''' </summary>
        Private Function OnBeginNuovoFile(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim token As String = CType(inValues(0),String)
            Dim Negozio As String = CType(inValues(1),String)
            Return Me.BeginNuovoFile(token, Negozio, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Puts the String into a one-element array, the shape InvokeAsync passes on as Results; an
        ''' exception from EndNuovoFile is caught by InvokeAsync and reported through Error instead
        ''' of escaping.
        ''' </summary>
        Private Function OnEndNuovoFile(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndNuovoFile(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' state is the InvokeAsyncCompletedEventArgs that InvokeAsync built.
        ''' NuovoFileCompletedEvent is the hidden backing field of the event; when no handler is
        ''' attached it is Nothing and the outcome, errors included, is dropped without notice.
        ''' </summary>
        Private Sub OnNuovoFileCompleted(ByVal state As Object)
            If (Not (Me.NuovoFileCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent NuovoFileCompleted(Me, New NuovoFileCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState, so handlers cannot tell overlapping NuovoFile calls apart
        ''' by their state object.
        ''' </summary>
        Public Sub NuovoFileAsync(ByVal token As String, ByVal Negozio As String)
            Me.NuovoFileAsync(token, Negozio, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once and reports through NuovoFileCompleted. The three delegates are created
        ''' only on the first call, then InvokeAsync receives {token, Negozio}; userState comes back
        ''' unchanged in the event args.
        ''' </summary>
        Public Sub NuovoFileAsync(ByVal token As String, ByVal Negozio As String, ByVal userState As Object)
            If (Me.onBeginNuovoFileDelegate Is Nothing) Then
                Me.onBeginNuovoFileDelegate = AddressOf Me.OnBeginNuovoFile
            End If
            If (Me.onEndNuovoFileDelegate Is Nothing) Then
                Me.onEndNuovoFileDelegate = AddressOf Me.OnEndNuovoFile
            End If
            If (Me.onNuovoFileCompletedDelegate Is Nothing) Then
                Me.onNuovoFileCompletedDelegate = AddressOf Me.OnNuovoFileCompleted
            End If
            ' InvokeAsync captures the current synchronization context at this point, which
            ' decides where OnNuovoFileCompleted will later run.
            MyBase.InvokeAsync(Me.onBeginNuovoFileDelegate, New Object() {token, Negozio}, Me.onEndNuovoFileDelegate, Me.onNuovoFileCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Request-object form required by the interface: RiceviBlocco's message travels as a
        ''' RiceviBloccoRequest, so the plain-parameter overload below builds one and ends up here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RiceviBlocco(ByVal request As OggettiCondivisi.WsScambio.RiceviBloccoRequest) As OggettiCondivisi.WsScambio.RiceviBloccoResponse Implements OggettiCondivisi.WsScambio.scambioSoap.RiceviBlocco
            Return MyBase.Channel.RiceviBlocco(request)
        End Function
        
        ''' <summary>
        ''' Copies the five arguments into a new RiceviBloccoRequest, calls through the interface
        ''' and returns only RiceviBloccoResult. Example: numero 3, a 4096-byte dati and Dimensione
        ''' 10000 go out as one request carrying exactly those values, and only the Boolean from the
        ''' reply comes back.
        ''' </summary>
        Public Function RiceviBlocco(ByVal token As String, ByVal Idfile As String, ByVal numero As Integer, ByVal dati() As Byte, ByVal Dimensione As Long) As Boolean
            Dim inValue As OggettiCondivisi.WsScambio.RiceviBloccoRequest = New OggettiCondivisi.WsScambio.RiceviBloccoRequest()
            inValue.token = token
            inValue.Idfile = Idfile
            inValue.numero = numero
            inValue.dati = dati
            inValue.Dimensione = Dimensione
            ' Casting to the interface targets the member that Implements
            ' scambioSoap.RiceviBlocco, the overload taking the request object, instead of
            ' depending on overload resolution.
            Dim retVal As OggettiCondivisi.WsScambio.RiceviBloccoResponse = CType(Me,OggettiCondivisi.WsScambio.scambioSoap).RiceviBlocco(inValue)
            Return retVal.RiceviBloccoResult
        End Function
        
        ''' <summary>
        ''' Starts the request-object form; finish it with the interface's EndRiceviBlocco to get
        ''' the full RiceviBloccoResponse, or with the Boolean EndRiceviBlocco below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginRiceviBlocco(ByVal request As OggettiCondivisi.WsScambio.RiceviBloccoRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginRiceviBlocco
            Return MyBase.Channel.BeginRiceviBlocco(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Asynchronous twin of the five-parameter overload: it fills the request the same way and
        ''' starts the call, and EndRiceviBlocco later extracts the Boolean.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginRiceviBlocco(ByVal token As String, ByVal Idfile As String, ByVal numero As Integer, ByVal dati() As Byte, ByVal Dimensione As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As OggettiCondivisi.WsScambio.RiceviBloccoRequest = New OggettiCondivisi.WsScambio.RiceviBloccoRequest()
            inValue.token = token
            inValue.Idfile = Idfile
            inValue.numero = numero
            inValue.dati = dati
            inValue.Dimensione = Dimensione
            Return CType(Me,OggettiCondivisi.WsScambio.scambioSoap).BeginRiceviBlocco(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Carries the interface's EndRiceviBlocco under another name because a public
        ''' EndRiceviBlocco returning Boolean already exists, and VB cannot overload on return type
        ''' alone; code wanting the raw response reaches it through the scambioSoap interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WsScambio_scambioSoap_EndRiceviBlocco(ByVal result As System.IAsyncResult) As OggettiCondivisi.WsScambio.RiceviBloccoResponse Implements OggettiCondivisi.WsScambio.scambioSoap.EndRiceviBlocco
            Return MyBase.Channel.EndRiceviBlocco(result)
        End Function
        
        ''' <summary>
        ''' Ends a call started by either BeginRiceviBlocco overload by going through the interface
        ''' to the response-returning End, then keeps only RiceviBloccoResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndRiceviBlocco(ByVal result As System.IAsyncResult) As Boolean
            Dim retVal As OggettiCondivisi.WsScambio.RiceviBloccoResponse = CType(Me,OggettiCondivisi.WsScambio.scambioSoap).EndRiceviBlocco(result)
            Return retVal.RiceviBloccoResult
        End Function
        
        ''' <summary>
        ''' Indices 0 to 4 mirror the array RiceviBloccoAsync packs: token, Idfile, numero, dati,
        ''' Dimensione. CType on an Object goes through VB's runtime conversions, turning the boxed
        ''' numbers back into Integer and Long.
        ''' </summary>
        Private Function OnBeginRiceviBlocco(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim token As String = CType(inValues(0),String)
            Dim Idfile As String = CType(inValues(1),String)
            Dim numero As Integer = CType(inValues(2),Integer)
            Dim dati() As Byte = CType(inValues(3),Byte())
            Dim Dimensione As Long = CType(inValues(4),Long)
            Return Me.BeginRiceviBlocco(token, Idfile, numero, dati, Dimensione, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Boxes the Boolean from EndRiceviBlocco into the single Results slot.
        ''' </summary>
        Private Function OnEndRiceviBlocco(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean = Me.EndRiceviBlocco(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Same delivery rule as every completed callback here: with no RiceviBloccoCompleted
        ''' handler attached, a failed RiceviBlocco call leaves no trace.
        ''' </summary>
        Private Sub OnRiceviBloccoCompleted(ByVal state As Object)
            If (Not (Me.RiceviBloccoCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent RiceviBloccoCompleted(Me, New RiceviBloccoCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload without userState; handlers receive Nothing as UserState.
        ''' </summary>
        Public Sub RiceviBloccoAsync(ByVal token As String, ByVal Idfile As String, ByVal numero As Integer, ByVal dati() As Byte, ByVal Dimensione As Long)
            Me.RiceviBloccoAsync(token, Idfile, numero, dati, Dimensione, Nothing)
        End Sub
        
        ''' <summary>
        ''' Packs the five arguments in the fixed order OnBeginRiceviBlocco reads them back, so
        ''' adding or moving a parameter means changing both places together.
        ''' </summary>
        Public Sub RiceviBloccoAsync(ByVal token As String, ByVal Idfile As String, ByVal numero As Integer, ByVal dati() As Byte, ByVal Dimensione As Long, ByVal userState As Object)
            If (Me.onBeginRiceviBloccoDelegate Is Nothing) Then
                Me.onBeginRiceviBloccoDelegate = AddressOf Me.OnBeginRiceviBlocco
            End If
            If (Me.onEndRiceviBloccoDelegate Is Nothing) Then
                Me.onEndRiceviBloccoDelegate = AddressOf Me.OnEndRiceviBlocco
            End If
            If (Me.onRiceviBloccoCompletedDelegate Is Nothing) Then
                Me.onRiceviBloccoCompletedDelegate = AddressOf Me.OnRiceviBloccoCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginRiceviBloccoDelegate, New Object() {token, Idfile, numero, dati, Dimensione}, Me.onEndRiceviBloccoDelegate, Me.onRiceviBloccoCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking call with four plain parameters and no request object; the Boolean comes
        ''' straight from the channel.
        ''' </summary>
        Public Function TermineInvio(ByVal token As String, ByVal IDfile As String, ByVal NomeFile As String, ByVal Dimensione As Long) As Boolean Implements OggettiCondivisi.WsScambio.scambioSoap.TermineInvio
            Return MyBase.Channel.TermineInvio(token, IDfile, NomeFile, Dimensione)
        End Function
        
        ''' <summary>
        ''' Starts TermineInvio; pair it with EndTermineInvio on the same client to collect the
        ''' Boolean.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginTermineInvio(ByVal token As String, ByVal IDfile As String, ByVal NomeFile As String, ByVal Dimensione As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginTermineInvio
            Return MyBase.Channel.BeginTermineInvio(token, IDfile, NomeFile, Dimensione, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndTermineInvio(ByVal result As System.IAsyncResult) As Boolean Implements OggettiCondivisi.WsScambio.scambioSoap.EndTermineInvio
            Return MyBase.Channel.EndTermineInvio(result)
        End Function
        
        ''' <summary>
        ''' Indices 0 to 3 follow TermineInvioAsync's array: token, IDfile, NomeFile, Dimensione.
        ''' The first three are Strings, so an ordering mistake would pass every cast and send wrong
        ''' values.
        ''' </summary>
        Private Function OnBeginTermineInvio(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim token As String = CType(inValues(0),String)
            Dim IDfile As String = CType(inValues(1),String)
            Dim NomeFile As String = CType(inValues(2),String)
            Dim Dimensione As Long = CType(inValues(3),Long)
            Return Me.BeginTermineInvio(token, IDfile, NomeFile, Dimensione, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Boxes the Boolean into the one-slot Results array.
        ''' </summary>
        Private Function OnEndTermineInvio(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean = Me.EndTermineInvio(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises TermineInvioCompleted only when a handler exists; otherwise the result is
        ''' discarded.
        ''' </summary>
        Private Sub OnTermineInvioCompleted(ByVal state As Object)
            If (Not (Me.TermineInvioCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent TermineInvioCompleted(Me, New TermineInvioCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub TermineInvioAsync(ByVal token As String, ByVal IDfile As String, ByVal NomeFile As String, ByVal Dimensione As Long)
            Me.TermineInvioAsync(token, IDfile, NomeFile, Dimensione, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily binds the TermineInvio trio, then starts the call with {token, IDfile, NomeFile,
        ''' Dimensione}.
        ''' </summary>
        Public Sub TermineInvioAsync(ByVal token As String, ByVal IDfile As String, ByVal NomeFile As String, ByVal Dimensione As Long, ByVal userState As Object)
            If (Me.onBeginTermineInvioDelegate Is Nothing) Then
                Me.onBeginTermineInvioDelegate = AddressOf Me.OnBeginTermineInvio
            End If
            If (Me.onEndTermineInvioDelegate Is Nothing) Then
                Me.onEndTermineInvioDelegate = AddressOf Me.OnEndTermineInvio
            End If
            If (Me.onTermineInvioCompletedDelegate Is Nothing) Then
                Me.onTermineInvioCompletedDelegate = AddressOf Me.OnTermineInvioCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginTermineInvioDelegate, New Object() {token, IDfile, NomeFile, Dimensione}, Me.onEndTermineInvioDelegate, Me.onTermineInvioCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking call taking only the token and returning the Long the service sends.
        ''' </summary>
        Public Function GetDimensioneBlocco(ByVal token As String) As Long Implements OggettiCondivisi.WsScambio.scambioSoap.GetDimensioneBlocco
            Return MyBase.Channel.GetDimensioneBlocco(token)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetDimensioneBlocco(ByVal token As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginGetDimensioneBlocco
            Return MyBase.Channel.BeginGetDimensioneBlocco(token, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetDimensioneBlocco(ByVal result As System.IAsyncResult) As Long Implements OggettiCondivisi.WsScambio.scambioSoap.EndGetDimensioneBlocco
            Return MyBase.Channel.EndGetDimensioneBlocco(result)
        End Function
        
        ''' <summary>
        ''' Only index 0, the token, is read from inValues.
        ''' </summary>
        Private Function OnBeginGetDimensioneBlocco(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim token As String = CType(inValues(0),String)
            Return Me.BeginGetDimensioneBlocco(token, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Long is boxed into an Object so it fits the Results array.
        ''' </summary>
        Private Function OnEndGetDimensioneBlocco(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Long = Me.EndGetDimensioneBlocco(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetDimensioneBloccoCompleted(ByVal state As Object)
            If (Not (Me.GetDimensioneBloccoCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetDimensioneBloccoCompleted(Me, New GetDimensioneBloccoCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub GetDimensioneBloccoAsync(ByVal token As String)
            Me.GetDimensioneBloccoAsync(token, Nothing)
        End Sub
        
        ''' <summary>
        ''' Passes a one-element argument array because the operation has a single parameter.
        ''' </summary>
        Public Sub GetDimensioneBloccoAsync(ByVal token As String, ByVal userState As Object)
            If (Me.onBeginGetDimensioneBloccoDelegate Is Nothing) Then
                Me.onBeginGetDimensioneBloccoDelegate = AddressOf Me.OnBeginGetDimensioneBlocco
            End If
            If (Me.onEndGetDimensioneBloccoDelegate Is Nothing) Then
                Me.onEndGetDimensioneBloccoDelegate = AddressOf Me.OnEndGetDimensioneBlocco
            End If
            If (Me.onGetDimensioneBloccoCompletedDelegate Is Nothing) Then
                Me.onGetDimensioneBloccoCompletedDelegate = AddressOf Me.OnGetDimensioneBloccoCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetDimensioneBloccoDelegate, New Object() {token}, Me.onEndGetDimensioneBloccoDelegate, Me.onGetDimensioneBloccoCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Request-object form for GetBlocco; the plain overload below builds the GetBloccoRequest
        ''' and calls this through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetBlocco(ByVal request As OggettiCondivisi.WsScambio.GetBloccoRequest) As OggettiCondivisi.WsScambio.GetBloccoResponse Implements OggettiCondivisi.WsScambio.scambioSoap.GetBlocco
            Return MyBase.Channel.GetBlocco(request)
        End Function
        
        ''' <summary>
        ''' Fills a GetBloccoRequest from token, nome and numero, calls through the interface and
        ''' returns GetBloccoResult. Example: nome "a" with numero 2 sends one request with those
        ''' values plus the token and returns whatever bytes the reply carries.
        ''' </summary>
        Public Function GetBlocco(ByVal token As String, ByVal nome As String, ByVal numero As Integer) As Byte()
            Dim inValue As OggettiCondivisi.WsScambio.GetBloccoRequest = New OggettiCondivisi.WsScambio.GetBloccoRequest()
            inValue.token = token
            inValue.nome = nome
            inValue.numero = numero
            Dim retVal As OggettiCondivisi.WsScambio.GetBloccoResponse = CType(Me,OggettiCondivisi.WsScambio.scambioSoap).GetBlocco(inValue)
            Return retVal.GetBloccoResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetBlocco(ByVal request As OggettiCondivisi.WsScambio.GetBloccoRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginGetBlocco
            Return MyBase.Channel.BeginGetBlocco(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Builds the same GetBloccoRequest as the blocking overload and starts it; end with the
        ''' Byte-array EndGetBlocco.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetBlocco(ByVal token As String, ByVal nome As String, ByVal numero As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As OggettiCondivisi.WsScambio.GetBloccoRequest = New OggettiCondivisi.WsScambio.GetBloccoRequest()
            inValue.token = token
            inValue.nome = nome
            inValue.numero = numero
            Return CType(Me,OggettiCondivisi.WsScambio.scambioSoap).BeginGetBlocco(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Renamed implementation of the interface's EndGetBlocco, needed because the public
        ''' EndGetBlocco below returns Byte() rather than the response object.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WsScambio_scambioSoap_EndGetBlocco(ByVal result As System.IAsyncResult) As OggettiCondivisi.WsScambio.GetBloccoResponse Implements OggettiCondivisi.WsScambio.scambioSoap.EndGetBlocco
            Return MyBase.Channel.EndGetBlocco(result)
        End Function
        
        ''' <summary>
        ''' Ends either BeginGetBlocco form via the interface and returns only GetBloccoResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetBlocco(ByVal result As System.IAsyncResult) As Byte()
            Dim retVal As OggettiCondivisi.WsScambio.GetBloccoResponse = CType(Me,OggettiCondivisi.WsScambio.scambioSoap).EndGetBlocco(result)
            Return retVal.GetBloccoResult
        End Function
        
        ''' <summary>
        ''' Reads token, nome and numero from indices 0, 1 and 2, matching GetBloccoAsync's packing.
        ''' </summary>
        Private Function OnBeginGetBlocco(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim token As String = CType(inValues(0),String)
            Dim nome As String = CType(inValues(1),String)
            Dim numero As Integer = CType(inValues(2),Integer)
            Return Me.BeginGetBlocco(token, nome, numero, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The Byte array is stored as one object in Results(0); its bytes are not spread across
        ''' slots.
        ''' </summary>
        Private Function OnEndGetBlocco(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As Byte = Me.EndGetBlocco(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetBloccoCompleted(ByVal state As Object)
            If (Not (Me.GetBloccoCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetBloccoCompleted(Me, New GetBloccoCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub GetBloccoAsync(ByVal token As String, ByVal nome As String, ByVal numero As Integer)
            Me.GetBloccoAsync(token, nome, numero, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetBlocco with {token, nome, numero} after binding the trio on first use.
        ''' </summary>
        Public Sub GetBloccoAsync(ByVal token As String, ByVal nome As String, ByVal numero As Integer, ByVal userState As Object)
            If (Me.onBeginGetBloccoDelegate Is Nothing) Then
                Me.onBeginGetBloccoDelegate = AddressOf Me.OnBeginGetBlocco
            End If
            If (Me.onEndGetBloccoDelegate Is Nothing) Then
                Me.onEndGetBloccoDelegate = AddressOf Me.OnEndGetBlocco
            End If
            If (Me.onGetBloccoCompletedDelegate Is Nothing) Then
                Me.onGetBloccoCompletedDelegate = AddressOf Me.OnGetBloccoCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetBloccoDelegate, New Object() {token, nome, numero}, Me.onEndGetBloccoDelegate, Me.onGetBloccoCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking call with token and nome that returns the service's Boolean.
        ''' </summary>
        Public Function DownloadCompletato(ByVal token As String, ByVal nome As String) As Boolean Implements OggettiCondivisi.WsScambio.scambioSoap.DownloadCompletato
            Return MyBase.Channel.DownloadCompletato(token, nome)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDownloadCompletato(ByVal token As String, ByVal nome As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginDownloadCompletato
            Return MyBase.Channel.BeginDownloadCompletato(token, nome, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDownloadCompletato(ByVal result As System.IAsyncResult) As Boolean Implements OggettiCondivisi.WsScambio.scambioSoap.EndDownloadCompletato
            Return MyBase.Channel.EndDownloadCompletato(result)
        End Function
        
        ''' <summary>
        ''' Reads token at index 0 and nome at index 1, the order DownloadCompletatoAsync uses.
        ''' </summary>
        Private Function OnBeginDownloadCompletato(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim token As String = CType(inValues(0),String)
            Dim nome As String = CType(inValues(1),String)
            Return Me.BeginDownloadCompletato(token, nome, callback, asyncState)
        End Function
        
        Private Function OnEndDownloadCompletato(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean = Me.EndDownloadCompletato(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnDownloadCompletatoCompleted(ByVal state As Object)
            If (Not (Me.DownloadCompletatoCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent DownloadCompletatoCompleted(Me, New DownloadCompletatoCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub DownloadCompletatoAsync(ByVal token As String, ByVal nome As String)
            Me.DownloadCompletatoAsync(token, nome, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts DownloadCompletato with {token, nome}; the Boolean arrives through
        ''' DownloadCompletatoCompleted.
        ''' </summary>
        Public Sub DownloadCompletatoAsync(ByVal token As String, ByVal nome As String, ByVal userState As Object)
            If (Me.onBeginDownloadCompletatoDelegate Is Nothing) Then
                Me.onBeginDownloadCompletatoDelegate = AddressOf Me.OnBeginDownloadCompletato
            End If
            If (Me.onEndDownloadCompletatoDelegate Is Nothing) Then
                Me.onEndDownloadCompletatoDelegate = AddressOf Me.OnEndDownloadCompletato
            End If
            If (Me.onDownloadCompletatoCompletedDelegate Is Nothing) Then
                Me.onDownloadCompletatoCompletedDelegate = AddressOf Me.OnDownloadCompletatoCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginDownloadCompletatoDelegate, New Object() {token, nome}, Me.onEndDownloadCompletatoDelegate, Me.onDownloadCompletatoCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns one FileDaStampare object for the given token and negozio exactly as the service
        ''' sends it.
        ''' </summary>
        Public Function NomeProssimoFile(ByVal token As String, ByVal negozio As String) As OggettiCondivisi.WsScambio.FileDaStampare Implements OggettiCondivisi.WsScambio.scambioSoap.NomeProssimoFile
            Return MyBase.Channel.NomeProssimoFile(token, negozio)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginNomeProssimoFile(ByVal token As String, ByVal negozio As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginNomeProssimoFile
            Return MyBase.Channel.BeginNomeProssimoFile(token, negozio, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndNomeProssimoFile(ByVal result As System.IAsyncResult) As OggettiCondivisi.WsScambio.FileDaStampare Implements OggettiCondivisi.WsScambio.scambioSoap.EndNomeProssimoFile
            Return MyBase.Channel.EndNomeProssimoFile(result)
        End Function
        
        ''' <summary>
        ''' token at index 0, negozio at index 1, mirroring NomeProssimoFileAsync.
        ''' </summary>
        Private Function OnBeginNomeProssimoFile(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim token As String = CType(inValues(0),String)
            Dim negozio As String = CType(inValues(1),String)
            Return Me.BeginNomeProssimoFile(token, negozio, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The FileDaStampare result occupies the only Results slot.
        ''' </summary>
        Private Function OnEndNomeProssimoFile(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As OggettiCondivisi.WsScambio.FileDaStampare = Me.EndNomeProssimoFile(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnNomeProssimoFileCompleted(ByVal state As Object)
            If (Not (Me.NomeProssimoFileCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent NomeProssimoFileCompleted(Me, New NomeProssimoFileCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub NomeProssimoFileAsync(ByVal token As String, ByVal negozio As String)
            Me.NomeProssimoFileAsync(token, negozio, Nothing)
        End Sub
        
        Public Sub NomeProssimoFileAsync(ByVal token As String, ByVal negozio As String, ByVal userState As Object)
            If (Me.onBeginNomeProssimoFileDelegate Is Nothing) Then
                Me.onBeginNomeProssimoFileDelegate = AddressOf Me.OnBeginNomeProssimoFile
            End If
            If (Me.onEndNomeProssimoFileDelegate Is Nothing) Then
                Me.onEndNomeProssimoFileDelegate = AddressOf Me.OnEndNomeProssimoFile
            End If
            If (Me.onNomeProssimoFileCompletedDelegate Is Nothing) Then
                Me.onNomeProssimoFileCompletedDelegate = AddressOf Me.OnNomeProssimoFileCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginNomeProssimoFileDelegate, New Object() {token, negozio}, Me.onEndNomeProssimoFileDelegate, Me.onNomeProssimoFileCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns the whole FileDaStampare array for the given token and negozio.
        ''' </summary>
        Public Function CodaRicezione(ByVal token As String, ByVal negozio As String) As OggettiCondivisi.WsScambio.FileDaStampare() Implements OggettiCondivisi.WsScambio.scambioSoap.CodaRicezione
            Return MyBase.Channel.CodaRicezione(token, negozio)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginCodaRicezione(ByVal token As String, ByVal negozio As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginCodaRicezione
            Return MyBase.Channel.BeginCodaRicezione(token, negozio, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndCodaRicezione(ByVal result As System.IAsyncResult) As OggettiCondivisi.WsScambio.FileDaStampare() Implements OggettiCondivisi.WsScambio.scambioSoap.EndCodaRicezione
            Return MyBase.Channel.EndCodaRicezione(result)
        End Function
        
        ''' <summary>
        ''' Reads token and negozio from the two slots CodaRicezioneAsync packs.
        ''' </summary>
        Private Function OnBeginCodaRicezione(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim token As String = CType(inValues(0),String)
            Dim negozio As String = CType(inValues(1),String)
            Return Me.BeginCodaRicezione(token, negozio, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' retVal is itself an array, and New Object() {retVal} nests it as a single item;
        ''' returning retVal directly would instead put its first FileDaStampare, not the array, in
        ''' slot 0.
        ''' </summary>
        Private Function OnEndCodaRicezione(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As OggettiCondivisi.WsScambio.FileDaStampare = Me.EndCodaRicezione(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnCodaRicezioneCompleted(ByVal state As Object)
            If (Not (Me.CodaRicezioneCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent CodaRicezioneCompleted(Me, New CodaRicezioneCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub CodaRicezioneAsync(ByVal token As String, ByVal negozio As String)
            Me.CodaRicezioneAsync(token, negozio, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts CodaRicezione with {token, negozio}; the array result comes back through
        ''' CodaRicezioneCompleted.
        ''' </summary>
        Public Sub CodaRicezioneAsync(ByVal token As String, ByVal negozio As String, ByVal userState As Object)
            If (Me.onBeginCodaRicezioneDelegate Is Nothing) Then
                Me.onBeginCodaRicezioneDelegate = AddressOf Me.OnBeginCodaRicezione
            End If
            If (Me.onEndCodaRicezioneDelegate Is Nothing) Then
                Me.onEndCodaRicezioneDelegate = AddressOf Me.OnEndCodaRicezione
            End If
            If (Me.onCodaRicezioneCompletedDelegate Is Nothing) Then
                Me.onCodaRicezioneCompletedDelegate = AddressOf Me.OnCodaRicezioneCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginCodaRicezioneDelegate, New Object() {token, negozio}, Me.onEndCodaRicezioneDelegate, Me.onCodaRicezioneCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Parameterless blocking call returning the service's String.
        ''' </summary>
        Public Function VersioneAttualeSprint() As String Implements OggettiCondivisi.WsScambio.scambioSoap.VersioneAttualeSprint
            Return MyBase.Channel.VersioneAttualeSprint
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginVersioneAttualeSprint(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginVersioneAttualeSprint
            Return MyBase.Channel.BeginVersioneAttualeSprint(callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndVersioneAttualeSprint(ByVal result As System.IAsyncResult) As String Implements OggettiCondivisi.WsScambio.scambioSoap.EndVersioneAttualeSprint
            Return MyBase.Channel.EndVersioneAttualeSprint(result)
        End Function
        
        ''' <summary>
        ''' Ignores inValues, which is Nothing because VersioneAttualeSprintAsync passes no
        ''' arguments.
        ''' </summary>
        Private Function OnBeginVersioneAttualeSprint(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginVersioneAttualeSprint(callback, asyncState)
        End Function
        
        Private Function OnEndVersioneAttualeSprint(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndVersioneAttualeSprint(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnVersioneAttualeSprintCompleted(ByVal state As Object)
            If (Not (Me.VersioneAttualeSprintCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent VersioneAttualeSprintCompleted(Me, New VersioneAttualeSprintCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub VersioneAttualeSprintAsync()
            Me.VersioneAttualeSprintAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as the argument array since the operation has no parameters.
        ''' </summary>
        Public Sub VersioneAttualeSprintAsync(ByVal userState As Object)
            If (Me.onBeginVersioneAttualeSprintDelegate Is Nothing) Then
                Me.onBeginVersioneAttualeSprintDelegate = AddressOf Me.OnBeginVersioneAttualeSprint
            End If
            If (Me.onEndVersioneAttualeSprintDelegate Is Nothing) Then
                Me.onEndVersioneAttualeSprintDelegate = AddressOf Me.OnEndVersioneAttualeSprint
            End If
            If (Me.onVersioneAttualeSprintCompletedDelegate Is Nothing) Then
                Me.onVersioneAttualeSprintCompletedDelegate = AddressOf Me.OnVersioneAttualeSprintCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginVersioneAttualeSprintDelegate, Nothing, Me.onEndVersioneAttualeSprintDelegate, Me.onVersioneAttualeSprintCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Parameterless blocking call; the String is returned as received, with no checking or
        ''' parsing.
        ''' </summary>
        Public Function UrlDownloadSprint() As String Implements OggettiCondivisi.WsScambio.scambioSoap.UrlDownloadSprint
            Return MyBase.Channel.UrlDownloadSprint
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginUrlDownloadSprint(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginUrlDownloadSprint
            Return MyBase.Channel.BeginUrlDownloadSprint(callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndUrlDownloadSprint(ByVal result As System.IAsyncResult) As String Implements OggettiCondivisi.WsScambio.scambioSoap.EndUrlDownloadSprint
            Return MyBase.Channel.EndUrlDownloadSprint(result)
        End Function
        
        ''' <summary>
        ''' inValues is Nothing here, passed that way by UrlDownloadSprintAsync.
        ''' </summary>
        Private Function OnBeginUrlDownloadSprint(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginUrlDownloadSprint(callback, asyncState)
        End Function
        
        Private Function OnEndUrlDownloadSprint(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndUrlDownloadSprint(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnUrlDownloadSprintCompleted(ByVal state As Object)
            If (Not (Me.UrlDownloadSprintCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent UrlDownloadSprintCompleted(Me, New UrlDownloadSprintCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub UrlDownloadSprintAsync()
            Me.UrlDownloadSprintAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Like the other parameterless operations, hands InvokeAsync Nothing for the arguments.
        ''' </summary>
        Public Sub UrlDownloadSprintAsync(ByVal userState As Object)
            If (Me.onBeginUrlDownloadSprintDelegate Is Nothing) Then
                Me.onBeginUrlDownloadSprintDelegate = AddressOf Me.OnBeginUrlDownloadSprint
            End If
            If (Me.onEndUrlDownloadSprintDelegate Is Nothing) Then
                Me.onEndUrlDownloadSprintDelegate = AddressOf Me.OnEndUrlDownloadSprint
            End If
            If (Me.onUrlDownloadSprintCompletedDelegate Is Nothing) Then
                Me.onUrlDownloadSprintCompletedDelegate = AddressOf Me.OnUrlDownloadSprintCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginUrlDownloadSprintDelegate, Nothing, Me.onEndUrlDownloadSprintDelegate, Me.onUrlDownloadSprintCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns the service's String unchanged; no parsing or time-zone conversion happens on
        ''' this side.
        ''' </summary>
        Public Function OraServer() As String Implements OggettiCondivisi.WsScambio.scambioSoap.OraServer
            Return MyBase.Channel.OraServer
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginOraServer(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginOraServer
            Return MyBase.Channel.BeginOraServer(callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndOraServer(ByVal result As System.IAsyncResult) As String Implements OggettiCondivisi.WsScambio.scambioSoap.EndOraServer
            Return MyBase.Channel.EndOraServer(result)
        End Function
        
        ''' <summary>
        ''' No arguments to unpack; inValues is ignored.
        ''' </summary>
        Private Function OnBeginOraServer(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginOraServer(callback, asyncState)
        End Function
        
        Private Function OnEndOraServer(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndOraServer(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnOraServerCompleted(ByVal state As Object)
            If (Not (Me.OraServerCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent OraServerCompleted(Me, New OraServerCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub OraServerAsync()
            Me.OraServerAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts OraServer with no arguments; the String arrives via OraServerCompleted.
        ''' </summary>
        Public Sub OraServerAsync(ByVal userState As Object)
            If (Me.onBeginOraServerDelegate Is Nothing) Then
                Me.onBeginOraServerDelegate = AddressOf Me.OnBeginOraServer
            End If
            If (Me.onEndOraServerDelegate Is Nothing) Then
                Me.onEndOraServerDelegate = AddressOf Me.OnEndOraServer
            End If
            If (Me.onOraServerCompletedDelegate Is Nothing) Then
                Me.onOraServerCompletedDelegate = AddressOf Me.OnOraServerCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginOraServerDelegate, Nothing, Me.onEndOraServerDelegate, Me.onOraServerCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends a String, a ProfiloStampa array and an Integer, returning the service's String
        ''' unchanged.
        ''' </summary>
        Public Function SP2(ByVal Token As String, ByVal PS() As OggettiCondivisi.WsScambio.ProfiloStampa, ByVal IdC As Integer) As String Implements OggettiCondivisi.WsScambio.scambioSoap.SP2
            Return MyBase.Channel.SP2(Token, PS, IdC)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginSP2(ByVal Token As String, ByVal PS() As OggettiCondivisi.WsScambio.ProfiloStampa, ByVal IdC As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginSP2
            Return MyBase.Channel.BeginSP2(Token, PS, IdC, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndSP2(ByVal result As System.IAsyncResult) As String Implements OggettiCondivisi.WsScambio.scambioSoap.EndSP2
            Return MyBase.Channel.EndSP2(result)
        End Function
        
        ''' <summary>
        ''' Unpacks Token, PS and IdC from indices 0, 1 and 2; PS comes back out of its Object slot
        ''' as the same ProfiloStampa array.
        ''' </summary>
        Private Function OnBeginSP2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim Token As String = CType(inValues(0),String)
            Dim PS() As OggettiCondivisi.WsScambio.ProfiloStampa = CType(inValues(1),OggettiCondivisi.WsScambio.ProfiloStampa())
            Dim IdC As Integer = CType(inValues(2),Integer)
            Return Me.BeginSP2(Token, PS, IdC, callback, asyncState)
        End Function
        
        Private Function OnEndSP2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndSP2(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnSP2Completed(ByVal state As Object)
            If (Not (Me.SP2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent SP2Completed(Me, New SP2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub SP2Async(ByVal Token As String, ByVal PS() As OggettiCondivisi.WsScambio.ProfiloStampa, ByVal IdC As Integer)
            Me.SP2Async(Token, PS, IdC, Nothing)
        End Sub
        
        ''' <summary>
        ''' Packs {Token, PS, IdC} in the order OnBeginSP2 reads, after binding the SP2 trio on
        ''' first use.
        ''' </summary>
        Public Sub SP2Async(ByVal Token As String, ByVal PS() As OggettiCondivisi.WsScambio.ProfiloStampa, ByVal IdC As Integer, ByVal userState As Object)
            If (Me.onBeginSP2Delegate Is Nothing) Then
                Me.onBeginSP2Delegate = AddressOf Me.OnBeginSP2
            End If
            If (Me.onEndSP2Delegate Is Nothing) Then
                Me.onEndSP2Delegate = AddressOf Me.OnEndSP2
            End If
            If (Me.onSP2CompletedDelegate Is Nothing) Then
                Me.onSP2CompletedDelegate = AddressOf Me.OnSP2Completed
            End If
            MyBase.InvokeAsync(Me.onBeginSP2Delegate, New Object() {Token, PS, IdC}, Me.onEndSP2Delegate, Me.onSP2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking call sending one String, Codice, and returning a String.
        ''' </summary>
        Public Function ID2(ByVal Codice As String) As String Implements OggettiCondivisi.WsScambio.scambioSoap.ID2
            Return MyBase.Channel.ID2(Codice)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginID2(ByVal Codice As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OggettiCondivisi.WsScambio.scambioSoap.BeginID2
            Return MyBase.Channel.BeginID2(Codice, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndID2(ByVal result As System.IAsyncResult) As String Implements OggettiCondivisi.WsScambio.scambioSoap.EndID2
            Return MyBase.Channel.EndID2(result)
        End Function
        
        ''' <summary>
        ''' Only index 0, Codice, is read from inValues.
        ''' </summary>
        Private Function OnBeginID2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim Codice As String = CType(inValues(0),String)
            Return Me.BeginID2(Codice, callback, asyncState)
        End Function
        
        Private Function OnEndID2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndID2(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnID2Completed(ByVal state As Object)
            If (Not (Me.ID2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of OggettiCondivisi.WsScambio.scambioSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent ID2Completed(Me, New ID2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub ID2Async(ByVal Codice As String)
            Me.ID2Async(Codice, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts ID2 with the one-element array {Codice}; the String result and any error arrive
        ''' through ID2Completed.
        ''' </summary>
        Public Sub ID2Async(ByVal Codice As String, ByVal userState As Object)
            If (Me.onBeginID2Delegate Is Nothing) Then
                Me.onBeginID2Delegate = AddressOf Me.OnBeginID2
            End If
            If (Me.onEndID2Delegate Is Nothing) Then
                Me.onEndID2Delegate = AddressOf Me.OnEndID2
            End If
            If (Me.onID2CompletedDelegate Is Nothing) Then
                Me.onID2CompletedDelegate = AddressOf Me.OnID2Completed
            End If
            MyBase.InvokeAsync(Me.onBeginID2Delegate, New Object() {Codice}, Me.onEndID2Delegate, Me.onID2CompletedDelegate, userState)
        End Sub
    End Class
    
End Namespace
