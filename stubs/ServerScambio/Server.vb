' Stand-in for the maker's exchange service scambio.asmx (SOAP 1.1 document/literal in
' http://tempuri.org/, the operations OggettiCondivisi calls), the static public/ folder served
' beside it, and the diagnostic service's RPC operation "send": one small HTTP server on 127.0.0.1.
' Uploads, the shops' queues, the id counters and the diagnostic reports are kept as files in the
' data folder.
Imports System.Net

Public Class Server
    Public Property Porta As Integer
    Public Property CartellaDati As String
    Public Property CartellaPubblica As String
    ''' <summary>The only token accepted.</summary>
    Public Property Token As String
    ''' <summary>The published version of sPrint, four numbers.</summary>
    Public Property Versione As String
    ''' <summary>The published setup file, served under /public/, or "".</summary>
    Public Property Setup As String = ""
    Public Property DimensioneBlocco As Integer = 65536

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly Tempuri As XNamespace = "http://tempuri.org/"
    Private ReadOnly ascoltatore As New HttpListener
    Private ReadOnly stato As New Object

    Public Sub Avvia()
        For Each sotto In {"caricamenti", "contatori", "uscita"}
            Directory.CreateDirectory(Path.Combine(CartellaDati, sotto))
        Next
        ascoltatore.Prefixes.Add("http://127.0.0.1:" & Porta & "/")
        ascoltatore.Start()
        Dim t As New Threading.Thread(AddressOf Ascolta) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Ascolta()
        While ascoltatore.IsListening
            Dim contesto As HttpListenerContext
            Try
                contesto = ascoltatore.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Threading.ThreadPool.QueueUserWorkItem(Sub() Rispondi(contesto))
        End While
    End Sub

    Private Sub Rispondi(c As HttpListenerContext)
        Dim percorso As String = c.Request.Url.AbsolutePath
        Try
            If c.Request.HttpMethod = "GET" AndAlso percorso.StartsWith("/public/") Then
                FilePubblico(c, Uri.UnescapeDataString(percorso.Substring("/public/".Length)))
            ElseIf c.Request.HttpMethod = "POST" Then
                Dim corpo As XElement
                Using lettore As New StreamReader(c.Request.InputStream, Text.Encoding.UTF8)
                    corpo = XDocument.Load(lettore).Root.Element(Soap + "Body").Elements().First()
                End Using
                Console.WriteLine(Now.ToString("HH:mm:ss") & " " & percorso & " " & corpo.Name.LocalName)
                If percorso.EndsWith("/scambio.asmx") Then
                    Busta(c, Nothing, Scambio(corpo))
                ElseIf percorso.EndsWith("/WebServiceSOAP/Generic.php") AndAlso corpo.Name.LocalName = "send" Then
                    Busta(c, "http://schemas.xmlsoap.org/soap/encoding/", Diagnostica(corpo))
                Else
                    c.Response.StatusCode = 404
                End If
            Else
                c.Response.StatusCode = 404
            End If
        Catch ex As Exception
            Console.WriteLine(Now.ToString("HH:mm:ss") & " " & percorso & " errore: " & ex.Message)
            c.Response.StatusCode = 500
            Busta(c, Nothing, New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", ex.Message)))
        Finally
            c.Response.Close()
        End Try
    End Sub

    Private Sub Busta(c As HttpListenerContext, codifica As String, contenuto As XElement)
        Dim corpo As New XElement(Soap + "Body", contenuto)
        If codifica IsNot Nothing Then corpo.Add(New XAttribute(Soap + "encodingStyle", codifica))
        Dim busta As New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap), corpo))
        Dim dati As Byte() = Text.Encoding.UTF8.GetBytes(busta.ToString(SaveOptions.DisableFormatting))
        c.Response.ContentType = "text/xml; charset=utf-8"
        c.Response.OutputStream.Write(dati, 0, dati.Length)
    End Sub

    Private Sub FilePubblico(c As HttpListenerContext, nome As String)
        Dim percorso As String = Path.Combine(CartellaPubblica, Path.GetFileName(nome))
        If Setup <> "" AndAlso nome = Path.GetFileName(Setup) Then percorso = Setup
        If Not File.Exists(percorso) Then
            c.Response.StatusCode = 404
            Return
        End If
        Dim dati As Byte() = File.ReadAllBytes(percorso)
        c.Response.ContentType = If(nome.EndsWith(".xml"), "text/xml", "application/octet-stream")
        c.Response.OutputStream.Write(dati, 0, dati.Length)
    End Sub

    ''' <summary>
    ''' One operation of scambio.asmx: the reply is the element "<operation>Response" holding
    ''' "<operation>Result".
    ''' </summary>
    Private Function Scambio(richiesta As XElement) As XElement
        Dim p = Function(nome As String) CStr(richiesta.Element(Tempuri + nome))
        Dim operazione As String = richiesta.Name.LocalName
        Dim risultato As Object
        SyncLock stato
            Select Case operazione
                Case "GetDimensioneBlocco"
                    risultato = If(p("token") = Token, DimensioneBlocco, 0)
                Case "NuovoFile"
                    risultato = NuovoFile(p("token"), p("Negozio"))
                Case "RiceviBlocco"
                    risultato = RiceviBlocco(p("token"), p("Idfile"), CInt(p("numero")), Convert.FromBase64String(p("dati")))
                Case "TermineInvio"
                    risultato = TermineInvio(p("token"), p("IDfile"), p("NomeFile"), CLng(p("Dimensione")))
                Case "CodaRicezione"
                    risultato = CodaRicezione(p("token"), p("negozio"))
                Case "GetBlocco"
                    risultato = Convert.ToBase64String(GetBlocco(p("token"), p("nome"), CInt(p("numero"))))
                Case "DownloadCompletato"
                    risultato = DownloadCompletato(p("token"), p("nome"))
                Case "ID2"
                    risultato = ID2(p("Codice"))
                Case "OraServer"
                    risultato = "OK " & Now.ToString("dd/MM/yyyy HH:mm:ss")
                Case "VersioneAttualeSprint"
                    risultato = Versione
                Case "UrlDownloadSprint"
                    risultato = If(Setup = "", "", "http://127.0.0.1:" & Porta & "/public/" & Uri.EscapeDataString(Path.GetFileName(Setup)))
                Case Else
                    Throw New NotSupportedException("operazione " & operazione & " non gestita")
            End Select
        End SyncLock
        Return New XElement(Tempuri + (operazione & "Response"), New XElement(Tempuri + (operazione & "Result"), risultato))
    End Function

    Private Function Caricamento(id As String) As String
        Return Path.Combine(CartellaDati, "caricamenti", Path.GetFileName(id))
    End Function

    Private Sub VerificaToken(valore As String)
        If valore <> Token Then Throw New UnauthorizedAccessException("token non valido")
    End Sub

    ''' <summary>
    ''' A new upload for a shop: its folder holds the shop's name and, one file each, the blocks.
    ''' </summary>
    Private Function NuovoFile(valore As String, negozio As String) As String
        If valore <> Token Then Return ""
        Dim id As String = Guid.NewGuid().ToString("N")
        Directory.CreateDirectory(Path.Combine(Caricamento(id), "blocchi"))
        File.WriteAllText(Path.Combine(Caricamento(id), "negozio"), negozio)
        Return id
    End Function

    Private Function RiceviBlocco(valore As String, id As String, numero As Integer, dati As Byte()) As Boolean
        If valore <> Token OrElse String.IsNullOrEmpty(id) OrElse Not Directory.Exists(Path.Combine(Caricamento(id), "blocchi")) Then Return False
        File.WriteAllBytes(Path.Combine(Caricamento(id), "blocchi", numero.ToString()), dati)
        Return True
    End Function

    ''' <summary>
    ''' Joins the blocks in their order into the file, which then is in the shop's queue, when every
    ''' block from 0 on is there and they add up to the declared size.
    ''' </summary>
    Private Function TermineInvio(valore As String, id As String, nome As String, dimensione As Long) As Boolean
        Dim cartellaBlocchi As String = Path.Combine(Caricamento(id), "blocchi")
        If valore <> Token OrElse String.IsNullOrEmpty(id) OrElse Not Directory.Exists(cartellaBlocchi) Then Return False
        Dim blocchi = Directory.GetFiles(cartellaBlocchi).Select(Function(f) CInt(Path.GetFileName(f))).OrderBy(Function(n) n).ToList()
        If Not blocchi.SequenceEqual(Enumerable.Range(0, blocchi.Count)) Then Return False
        If blocchi.Sum(Function(n) New FileInfo(Path.Combine(cartellaBlocchi, n.ToString())).Length) <> dimensione Then Return False
        Dim cartellaFile As String = Path.Combine(Caricamento(id), "file")
        Directory.CreateDirectory(cartellaFile)
        Using uscita As FileStream = File.Create(Path.Combine(cartellaFile, Path.GetFileName(nome)))
            For Each n In blocchi
                Dim dati As Byte() = File.ReadAllBytes(Path.Combine(cartellaBlocchi, n.ToString()))
                uscita.Write(dati, 0, dati.Length)
            Next
        End Using
        Directory.Delete(cartellaBlocchi, True)
        Return True
    End Function

    Private Function FileInCoda(id As String) As FileInfo
        Dim cartellaFile As String = Path.Combine(Caricamento(id), "file")
        If Not Directory.Exists(cartellaFile) Then Throw New FileNotFoundException("file " & id & " non in coda")
        Return New DirectoryInfo(cartellaFile).GetFiles().Single()
    End Function

    Private Function CodaRicezione(valore As String, negozio As String) As XElement()
        VerificaToken(valore)
        Dim coda As New List(Of XElement)
        For Each cartella In Directory.GetDirectories(Path.Combine(CartellaDati, "caricamenti")).OrderBy(Function(c) Directory.GetCreationTime(c))
            If File.ReadAllText(Path.Combine(cartella, "negozio")) <> negozio OrElse Not Directory.Exists(Path.Combine(cartella, "file")) Then Continue For
            Dim id As String = Path.GetFileName(cartella)
            Dim f As FileInfo = FileInCoda(id)
            coda.Add(New XElement(Tempuri + "FileDaStampare",
                                  New XElement(Tempuri + "NomeFileOriginale", f.Name),
                                  New XElement(Tempuri + "Nome", id),
                                  New XElement(Tempuri + "Dimensione", f.Length),
                                  New XElement(Tempuri + "NumeroBlocchi", CInt(Math.Ceiling(f.Length / DimensioneBlocco))),
                                  New XElement(Tempuri + "DataCaricamento", f.LastWriteTime),
                                  New XElement(Tempuri + "Stato", "Rich Stampa")))
        Next
        Return coda.ToArray()
    End Function

    Private Function GetBlocco(valore As String, id As String, numero As Integer) As Byte()
        VerificaToken(valore)
        Using flusso As FileStream = FileInCoda(id).OpenRead()
            Dim inizio As Long = CLng(numero) * DimensioneBlocco
            Dim dati(CInt(Math.Max(0, Math.Min(DimensioneBlocco, flusso.Length - inizio))) - 1) As Byte
            flusso.Position = inizio
            flusso.Read(dati, 0, dati.Length)
            Return dati
        End Using
    End Function

    Private Function DownloadCompletato(valore As String, id As String) As Boolean
        VerificaToken(valore)
        If String.IsNullOrEmpty(id) OrElse Not Directory.Exists(Caricamento(id)) Then Return False
        Directory.Delete(Caricamento(id), True)
        Return True
    End Function

    ''' <summary>
    ''' The next value of the counter kept for the code, eight digits long.
    ''' </summary>
    Private Function ID2(codice As String) As String
        Dim contatore As String = Path.Combine(CartellaDati, "contatori", Path.GetFileName(codice))
        Dim valore As Long = If(File.Exists(contatore), CLng(File.ReadAllText(contatore)), 0) + 1
        File.WriteAllText(contatore, valore.ToString())
        Return valore.ToString("00000000")
    End Function

    ''' <summary>
    ''' The diagnostic report is written to the outbox folder; the reply is the RPC "return" part.
    ''' </summary>
    Private Function Diagnostica(richiesta As XElement) As XElement
        Dim p = Function(nome As String) CStr(richiesta.Elements().FirstOrDefault(Function(e) e.Name.LocalName = nome))
        Dim rapporto As String = Path.Combine(CartellaDati, "uscita", Now.ToString("yyyyMMddHHmmssfff") & "_" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".txt")
        File.WriteAllText(rapporto, "Da: " & p("sender") & vbLf & "A: " & p("receiver") & vbLf & "Oggetto: " & p("subject") & vbLf & vbLf & p("body"))
        Return New XElement(richiesta.Name.Namespace + "sendResponse", New XElement("return", "OK"))
    End Function
End Class
