Imports System.Configuration
Imports System.Threading

''' <summary>
''' Starts the stand-in exchange server, as its own program, on the loopback port that App.config
''' names.
''' </summary>
Public Class ServerDiProva
    Implements IDisposable

    ''' <summary>
    ''' The server is started with this token, and the receive and queue calls below pass it. The
    ''' wrong tokens of other tests are checked against it.
    ''' </summary>
    Public Const Token As String = "YOUR_TOKEN"
    ''' <summary>
    ''' This is passed to the server as its data folder, and the report test reads the "uscita"
    ''' folder inside it.
    ''' </summary>
    Public ReadOnly CartellaDati As String = CartellaNuova()
    Private ReadOnly processo As Process

    Public Sub New()
        ' This file name is the one the publication URL test expects at the end of its address.
        Dim setup As String = Path.Combine(CartellaNuova(), "sprintsetup.msi")
        File.WriteAllText(setup, "setup")
        ' The public folder is this assembly's, which holds a copy of sPrint's Profili.xml.
        Dim cartella As String = AppDomain.CurrentDomain.BaseDirectory
        processo = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(cartella, "ServerScambio.exe")}"" --porta 18095 --dati ""{CartellaDati}"" --pubblica ""{cartella}"" --token {Token} --versione 4.1.2.1 --setup ""{setup}""") With {
                                 .UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadLine blocks until the server writes its first line, so no test runs before the
        ' server has started.
        processo.StandardOutput.ReadLine()
        ' Mono's settings provider reads the config of the entry assembly, which a test run lacks: the
        ' values of this assembly's App.config are put into the library's settings.
        Dim sezione = CType(ConfigurationManager.GetSection("applicationSettings/OggettiCondivisi.My.MySettings"), ClientSettingsSection)
        ' Each setting in the App.config section is copied by name into the library's settings
        ' object, using the text inside its value element.
        Dim impostazioni = CType(GetType(Util).Assembly.GetType("OggettiCondivisi.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        For Each voce As SettingElement In sezione.Settings
            impostazioni(voce.Name) = voce.Value.ValueXml.InnerText
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes a class fixture after the last test of the class, so the server lives for
        ' all of them. The temporary folders stay.
        processo.Kill()
    End Sub
End Class

''' <summary>
''' Upload, receive, ids, versions, profiles, the report and an Async form, against the stand-in server.
''' </summary>
Public Class ServizioTests
    Implements IClassFixture(Of ServerDiProva)

    ''' <summary>
    ''' xUnit creates one ServerDiProva for the whole class and passes it to the constructor for
    ''' each test.
    ''' </summary>
    Private ReadOnly server As ServerDiProva

    Public Sub New(fixture As ServerDiProva)
        server = fixture
    End Sub

    <Fact>
    Public Sub FileSentInBlocksArrivesWholeInTheShopsInbound()
        ' The upper bound makes 150001 bytes, and the fixed seed gives the same content on every
        ' run.
        Dim contenuto(150000) As Byte
        Call New Random(7).NextBytes(contenuto)
        Dim percorso As String = Path.Combine(CartellaNuova(), "ordine Rossi.ValleRa")
        File.WriteAllBytes(percorso, contenuto)

        Dim invio As New InvioFile
        Dim avanzamenti As New List(Of Integer)
        AddHandler invio.Avanzamento, Sub(p) avanzamenti.Add(p)
        Assert.True(invio.VerificaConnessione())
        Assert.True(invio.invia(percorso, "FI01"), invio.errore)
        ' Three reports ending at 100 mean the 150001 bytes went in three blocks.
        Assert.Equal({44, 87, 100}, avanzamenti)

        Dim arrivo As String = CartellaNuova()
        Dim ricevi As New InvioFile
        ' Receiving uses the same centre code as the send.
        Assert.True(ricevi.Ricevi(ServerDiProva.Token, "FI01", arrivo, True, False), ricevi.errore)
        Assert.Equal(contenuto, File.ReadAllBytes(Path.Combine(arrivo, "ordine Rossi.ValleRa")))
        ' After receiving, the centre's queue is empty, so receiving takes files off the queue.
        Assert.Empty(Util.WsScambio().CodaRicezione(ServerDiProva.Token, "FI01"))
    End Sub

    <Fact>
    Public Sub SendAfterACancelledOneArrives()
        Dim percorso As String = Path.Combine(CartellaNuova(), "dopo annullato.pdf")
        File.WriteAllText(percorso, "contenuto")
        ' Interrompi is already true before the send, and the send still succeeds and delivers the
        ' file.
        Dim invio As New InvioFile With {.Interrompi = True}
        Assert.True(invio.invia(percorso, "RM01"), invio.errore)
        Dim arrivo As String = CartellaNuova()
        Assert.True(New InvioFile().Ricevi(ServerDiProva.Token, "RM01", arrivo, True, False))
        Assert.Equal("contenuto", File.ReadAllText(Path.Combine(arrivo, "dopo annullato.pdf")))
    End Sub

    <Fact>
    Public Sub FileOpenForReadingElsewhereIsSent()
        Dim percorso As String = Path.Combine(CartellaNuova(), "aperto.pdf")
        File.WriteAllText(percorso, "contenuto")
        Dim invio As New InvioFile
        ' The other handle shares only reading, so the send succeeds only if it opens the file for
        ' reading alone.
        Using New FileStream(percorso, FileMode.Open, FileAccess.Read, FileShare.Read)
            Assert.True(invio.invia(percorso, "SI01"), invio.errore)
        End Using
        Dim arrivo As String = CartellaNuova()
        Assert.True(New InvioFile().Ricevi(ServerDiProva.Token, "SI01", arrivo, True, False))
        Assert.Equal("contenuto", File.ReadAllText(Path.Combine(arrivo, "aperto.pdf")))
    End Sub

    <Fact>
    Public Sub WrongTokenIsRefusedAndNothingIsSent()
        Dim percorso As String = Path.Combine(CartellaNuova(), "rifiutato.pdf")
        File.WriteAllText(percorso, "contenuto")
        ' Each sending test uses its own centre code, so this queue can only hold what this test
        ' might have sent.
        Dim invio As New InvioFile With {.token = "sbagliato"}
        Assert.False(invio.VerificaConnessione())
        Assert.Equal("token di comunicazione errato", invio.errore)
        ' The failed check above does not stop invia from being called, and invia fails on its own
        ' with an error text.
        Assert.False(invio.invia(percorso, "PI01"))
        Assert.NotEqual("", invio.errore)
        Assert.Empty(Util.WsScambio().CodaRicezione(ServerDiProva.Token, "PI01"))
    End Sub

    <Fact>
    Public Sub ReceiveWithAWrongTokenReportsTheError()
        Dim ricevi As New InvioFile
        Assert.False(ricevi.Ricevi("sbagliato", "FI01", CartellaNuova(), True, False))
        Assert.Contains("token non valido", ricevi.errore)
    End Sub

    <Fact>
    Public Sub ProssimoIdFileGivesANewIdEachCall()
        Dim primo As String = Util.ProssimoIdFile()
        Dim secondo As String = Util.ProssimoIdFile()
        Assert.NotNull(primo)
        ' Two calls in a row give numbers one apart.
        Assert.Equal(CLng(primo) + 1, CLng(secondo))
    End Sub

    <Fact>
    Public Sub NuovaVersioneSprintOnlyWhenThePublishedOneIsNewer()
        Assert.Equal(New Version(4, 1, 2, 1), Util.NuovaVersioneSprint(New Version(4, 0, 9, 0)))
        Assert.Equal(New Version(4, 1, 2, 1), Util.NuovaVersioneSprint(New Version(4, 1, 1, 5)))
        Assert.Null(Util.NuovaVersioneSprint(New Version(4, 1, 2, 1)))
        Assert.Null(Util.NuovaVersioneSprint(New Version(4, 1, 3, 0)))
        Assert.False(Util.EsisteNuovaVersioneSprint(New Version(5, 0, 0, 0)))
        ' The address is built from the loopback port and the name of the setup file.
        Assert.Equal("http://127.0.0.1:18095/public/sprintsetup.msi", Util.UrlPubblicazioneSprint())
    End Sub

    <Fact>
    Public Sub ProfilesAtUrlFileProfiliFitTheShortcutsMenusAndButtons()
        ' The centre id selects the profile file, and only its ProfiloStampa children are checked.
        Dim profili = XDocument.Load(Util.UrlFileProfili(Util.IdCentroFirenze)).Root.Elements("ProfiloStampa").ToList()
        Dim nomi = profili.Select(Function(p) CStr(p.Element("Nome"))).ToList()
        ' Ctrl+Q, Ctrl+W and Ctrl+E take the profiles 0, 1 and 3; the list's menu asks for the rest by name.
        Assert.Equal({"80BNN", "80BZZ", "120Co"}, {nomi(0), nomi(1), nomi(3)})
        ' Except leaves the names that were not found, so an empty result means all five are
        ' present.
        Assert.Empty({"A4BNN", "A3BNN", "A4Col", "A3Col", "SemBN"}.Except(nomi))
        For Each profilo In profili
            ' Every profile's button code has to parse to a G or P letter with a menu from 1 to
            ' 11.
            Dim pulsante As New TipoPulsanteSprint(CStr(profilo.Element("PulsanteSprint")))
            Assert.Contains(pulsante.Formato, {"G", "P"})
            Assert.InRange(pulsante.NumeroMenu, 1, 11)
            Assert.Contains(CStr(profilo.Element("Formato")), {"Grande", "Piccolo"})
        Next
    End Sub

    <Fact>
    Public Sub InvioReportProgrammaWritesTheReport()
        Assert.Equal("OK", FunzioniCondivise.InvioReportProgramma("sPrint", "4.1.0.0", "00-11-22-33-44-55"))
        ' Every file in the server's "uscita" folder is read, and any one holding the subject line
        ' is enough.
        Dim rapporti = Directory.GetFiles(Path.Combine(server.CartellaDati, "uscita")).Select(Function(f) File.ReadAllText(f))
        Assert.Contains(rapporti, Function(r) r.Contains("Oggetto: sPrint 4.1.0.0 avviato da 00-11-22-33-44-55"))
    End Sub

    <Fact>
    Public Sub AsyncFormRaisesItsCompletedEvent()
        Dim client = Util.WsScambio()
        Dim risposta As String = Nothing
        Using fatto As New ManualResetEventSlim()
            ' The handler is added before the call, so a quick completion cannot be missed.
            AddHandler client.VersioneAttualeSprintCompleted, Sub(s, e)
                                                                   risposta = e.Result
                                                                   fatto.Set()
                                                               End Sub
            client.VersioneAttualeSprintAsync()
            ' Wait returns true only after the handler's Set, so the result is read after it was
            ' written. After 10 seconds the assertion fails instead of the test hanging.
            Assert.True(fatto.Wait(10000))
        End Using
        Assert.Equal("4.1.2.1", risposta)
    End Sub
End Class
