Option Strict On
Option Explicit On


Namespace WsScambio
    
    ''' <summary>
    ''' ConfigurationName is the contract name a config endpoint would reference. Util.WsScambio
    ''' supplies the binding and address in code instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="WsScambio.scambioSoap")>  _
    Public Interface scambioSoap
        
        ''' <summary>
        ''' The Action must match the server's SOAPAction exactly, and ReplyAction "*" accepts any
        ''' reply action. XmlSerializerFormat uses XmlSerializer, and SupportFaults lets SOAP faults
        ''' be read. Parameter names become message element names, so renaming one changes the wire
        ''' format.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NuovoFile", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function NuovoFile(ByVal token As String, ByVal Negozio As String) As String
        
        ''' <summary>
        ''' A Begin/End pair is one operation to WCF. It must keep the same Action as the
        ''' synchronous method, and the End method carries no attribute.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/NuovoFile", ReplyAction:="*")>  _
        Function BeginNuovoFile(ByVal token As String, ByVal Negozio As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pairs with BeginNuovoFile by the End prefix and the shared operation name. It must
        ''' receive the IAsyncResult that BeginNuovoFile returned, and it yields the same String the
        ''' synchronous call would. A fault from the server is raised here, not in Begin.
        ''' </summary>
        Function EndNuovoFile(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Takes and returns wrapper message types instead of plain parameters.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/RiceviBlocco", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function RiceviBlocco(ByVal request As RiceviBloccoRequest) As RiceviBloccoResponse
        
        ''' <summary>
        ''' Takes the same RiceviBloccoRequest wrapper as the synchronous method, so both forms send
        ''' an identical message body for the one operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/RiceviBlocco", ReplyAction:="*")>  _
        Function BeginRiceviBlocco(ByVal request As RiceviBloccoRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the RiceviBloccoResponse wrapper unchanged, so the caller unwraps it exactly as
        ''' after a synchronous RiceviBlocco.
        ''' </summary>
        Function EndRiceviBlocco(ByVal result As System.IAsyncResult) As RiceviBloccoResponse
        
        ''' <summary>
        ''' Dimensione is a Long, so sizes above the Integer range pass through.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/TermineInvio", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function TermineInvio(ByVal token As String, ByVal IDfile As String, ByVal NomeFile As String, ByVal Dimensione As Long) As Boolean
        
        ''' <summary>
        ''' The four data parameters keep the order and names of TermineInvio. The trailing callback
        ''' and asyncState are local to the client and are never written into the message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/TermineInvio", ReplyAction:="*")>  _
        Function BeginTermineInvio(ByVal token As String, ByVal IDfile As String, ByVal NomeFile As String, ByVal Dimensione As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' If the call has not finished yet, this blocks until the Boolean reply arrives. Any
        ''' transport error or SOAP fault from the operation is thrown here.
        ''' </summary>
        Function EndTermineInvio(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Only the token travels in the request. The Long reply is read back as a 64-bit value,
        ''' matching the Long used for Dimensione in TermineInvio.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetDimensioneBlocco", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetDimensioneBlocco(ByVal token As String) As Long
        
        ''' <summary>
        ''' Carries only the token, plus the local callback and state, so this async form sends the
        ''' same request as GetDimensioneBlocco.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/GetDimensioneBlocco", ReplyAction:="*")>  _
        Function BeginGetDimensioneBlocco(ByVal token As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Gives back the same Long as the synchronous call, once the pending operation has
        ''' completed.
        ''' </summary>
        Function EndGetDimensioneBlocco(ByVal result As System.IAsyncResult) As Long
        
        ''' <summary>
        ''' Uses wrapper message types like RiceviBlocco. The element layout of both request and
        ''' reply is therefore set by GetBloccoRequest and GetBloccoResponse, not by a parameter
        ''' name here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetBlocco", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetBlocco(ByVal request As GetBloccoRequest) As GetBloccoResponse
        
        ''' <summary>
        ''' Sends the same GetBloccoRequest instance that the synchronous method would send, so
        ''' request-building code can serve both forms.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/GetBlocco", ReplyAction:="*")>  _
        Function BeginGetBlocco(ByVal request As GetBloccoRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Yields the GetBloccoResponse wrapper. The caller extracts the payload from it just as
        ''' after the synchronous call.
        ''' </summary>
        Function EndGetBlocco(ByVal result As System.IAsyncResult) As GetBloccoResponse
        
        ''' <summary>
        ''' This operation uses the lowercase name nome, while TermineInvio uses NomeFile. Each name
        ''' must match the schema of its own operation, so the two cannot be unified.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/DownloadCompletato", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function DownloadCompletato(ByVal token As String, ByVal nome As String) As Boolean
        
        ''' <summary>
        ''' Mirrors DownloadCompletato's two string parameters in order. Only token and nome reach
        ''' the message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/DownloadCompletato", ReplyAction:="*")>  _
        Function BeginDownloadCompletato(ByVal token As String, ByVal nome As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Boolean reply once the operation completes, and surfaces any fault raised
        ''' during the call.
        ''' </summary>
        Function EndDownloadCompletato(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Registers DispatcherObject as a known type so the serializer accepts it in this
        ''' operation's messages.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/NomeProssimoFile", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(DispatcherObject))>  _
        Function NomeProssimoFile(ByVal token As String, ByVal negozio As String) As FileDaStampare
        
        ''' <summary>
        ''' Shares the action of NomeProssimoFile, so the client issues the same operation whether
        ''' the caller uses the synchronous or the async form.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/NomeProssimoFile", ReplyAction:="*")>  _
        Function BeginNomeProssimoFile(ByVal token As String, ByVal negozio As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns a single FileDaStampare deserialized from the reply, the same type the
        ''' synchronous NomeProssimoFile yields.
        ''' </summary>
        Function EndNomeProssimoFile(ByVal result As System.IAsyncResult) As FileDaStampare
        
        ''' <summary>
        ''' Takes the same parameters as NomeProssimoFile, but the reply is an array. Every
        ''' FileDaStampare in it is deserialized from this one response message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CodaRicezione", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(DispatcherObject))>  _
        Function CodaRicezione(ByVal token As String, ByVal negozio As String) As FileDaStampare()
        
        ''' <summary>
        ''' The async form takes the same token and negozio strings, followed only by the local
        ''' callback and state.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CodaRicezione", ReplyAction:="*")>  _
        Function BeginCodaRicezione(ByVal token As String, ByVal negozio As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Delivers the full FileDaStampare array at once when the operation ends. It never returns
        ''' the items one by one.
        ''' </summary>
        Function EndCodaRicezione(ByVal result As System.IAsyncResult) As FileDaStampare()
        
        ''' <summary>
        ''' Util.NuovaVersioneSprint expects this string as four dot-separated numbers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/VersioneAttualeSprint", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(DispatcherObject))>  _
        Function VersioneAttualeSprint() As String
        
        ''' <summary>
        ''' Has no data parameters. Apart from the operation wrapper the request body is empty, and
        ''' callback and asyncState are the only arguments.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/VersioneAttualeSprint", ReplyAction:="*")>  _
        Function BeginVersioneAttualeSprint(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the version string unparsed. Checking its four-part format is left to whoever
        ''' consumes it.
        ''' </summary>
        Function EndVersioneAttualeSprint(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Read by Util.UrlPubblicazioneSprint.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UrlDownloadSprint", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(DispatcherObject))>  _
        Function UrlDownloadSprint() As String
        
        ''' <summary>
        ''' Like VersioneAttualeSprint, this sends an empty request and differs only in its action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/UrlDownloadSprint", ReplyAction:="*")>  _
        Function BeginUrlDownloadSprint(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the URL as a plain String. No validation happens at the contract level.
        ''' </summary>
        Function EndUrlDownloadSprint(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' The server time arrives as a String rather than a DateTime. Any parsing, and the formats
        ''' it accepts, is therefore the caller's job.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OraServer", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(DispatcherObject))>  _
        Function OraServer() As String
        
        ''' <summary>
        ''' An empty request like the other parameterless operations. Only the action string selects
        ''' OraServer on the server.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OraServer", ReplyAction:="*")>  _
        Function BeginOraServer(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the raw time string once the call completes, and rethrows any fault from the
        ''' server.
        ''' </summary>
        Function EndOraServer(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' XmlSerializer writes the array PS as repeated ProfiloStampa elements. IdC is an Integer,
        ''' so it is limited to the 32-bit range, unlike the Long Dimensione.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SP2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(DispatcherObject))>  _
        Function SP2(ByVal Token As String, ByVal PS() As ProfiloStampa, ByVal IdC As Integer) As String
        
        ''' <summary>
        ''' Passes Token, the array and IdC in the same order as SP2. A change to that signature
        ''' must be mirrored here, because the pair describes one operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SP2", ReplyAction:="*")>  _
        Function BeginSP2(ByVal Token As String, ByVal PS() As ProfiloStampa, ByVal IdC As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the String reply of SP2 once the operation completes. A server fault is thrown
        ''' from here.
        ''' </summary>
        Function EndSP2(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Util.ProssimoIdFile calls this with "PlotterModel" and treats a reply beginning with
        ''' "error" as failure.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ID2", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(DispatcherObject))>  _
        Function ID2(ByVal Codice As String) As String
        
        ''' <summary>
        ''' Sends only the Codice string. The reply, including any text that begins with "error",
        ''' comes back through EndID2.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ID2", ReplyAction:="*")>  _
        Function BeginID2(ByVal Codice As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The reply is passed back untouched. Telling a successful value from one beginning with
        ''' "error" is left to the caller.
        ''' </summary>
        Function EndID2(ByVal result As System.IAsyncResult) As String
    End Interface
    
    ''' <summary>
    ''' XmlSerializer writes enum members by name, so the names, not the numbers, must match the
    ''' service schema.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum Visibility
        
        ''' <summary>
        ''' The number 0 exists only inside the program. On the wire this member appears as the text
        ''' Visible.
        ''' </summary>
        Visible = 0
        
        ''' <summary>
        ''' Serialized as Hidden. Reordering the numbers would not change the XML, but renaming the
        ''' member would.
        ''' </summary>
        Hidden = 1
        
        ''' <summary>
        ''' A value with no named member, such as 3 cast to Visibility, has no text for
        ''' XmlSerializer to write. Serializing it therefore fails with an
        ''' InvalidOperationException.
        ''' </summary>
        Collapsed = 2
    End Enum
End Namespace
