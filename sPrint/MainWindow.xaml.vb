Imports System.IO
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Net
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Media.Animation
Imports OggettiCondivisi
Imports scambioSoapClient = OggettiCondivisi.WsScambio.scambioSoapClient
Imports VersioneAttualeSprintCompletedEventArgs = OggettiCondivisi.WsScambio.VersioneAttualeSprintCompletedEventArgs

''' <summary>
''' Logica di interazione per MainWindow.xaml
''' </summary>
Partial Public Class MainWindow
    'costanti utilizzate per la creazione di file .vallera
    Private Const Pass1 = "PASSWORD_PLACEHOLDER_1"
    ''' <summary>
    ''' Pass1 to Pass5 form a set of five archive passwords. GeneraPassword returns one of them for
    ''' the index 1 to 5 drawn in ZipInBack, and ApriFinestraInvioRemoto hands all five to the
    ''' remote-send window.
    ''' </summary>
    Private Const Pass2 = "PASSWORD_PLACEHOLDER_2"
    Private Const Pass3 = "PASSWORD_PLACEHOLDER_3"
    Private Const Pass4 = "PASSWORD_PLACEHOLDER_4"
    Private Const Pass5 = "PASSWORD_PLACEHOLDER_5"

    ''' <summary>
    ''' Carattere utilizzato per separare diverse informazioni sul singolo file nel nome del file.
    ''' </summary>
    Public Const SeparaUtente = "§"

    'dichiarazione variabili generiche
    Private WithEvents _wsValleRa As scambioSoapClient = Nothing
    ''' <summary>
    ''' Gets the SOAP client from Util.WsScambio on first use and reuses it afterwards. Because the
    ''' backing field is declared WithEvents, the VersioneAttualeSprintCompleted handler is attached
    ''' to whichever client is stored in it.
    ''' </summary>
    Public ReadOnly Property wsValleRa As scambioSoapClient
        Get
            If _wsValleRa Is Nothing Then _wsValleRa = Util.WsScambio
            Return _wsValleRa
        End Get
    End Property 'web service

    'variabili generiche
    Private TastoIndice As Integer 'pulsante rapido selezionato dal contesto
    ''' <summary>
    ''' FileNonDrop, FileNonIdonei, FileNonStampabili, FileDwg and FileDoc are per-batch counters.
    ''' Both file-adding paths reset them to zero, increment them per rejected or flagged file, and
    ''' then show one message for each counter that is not zero.
    ''' </summary>
    Private FileNonDrop As Integer 'file non inseriti dal drop che sono di un formato non consentito
    Private N As Integer 'variabile di servizio 
    Private FileNonIdonei As Integer 'file non ideonei presenti in lista
    Private FileNonStampabili As Integer
    Private FileDwg As Integer 'file di tipo dwg inseriti
    Private FileDoc As Integer 'file di tipo .doc
    ''' <summary>
    ''' AggiornaLista and SvuotaFileLista reset this to False every time the list is rebuilt or
    ''' emptied.
    ''' </summary>
    Public TuttiProfiliSelezionati As Boolean 'vero se tutti i file in lista hanno un profilo stampa assegnato
    Public TastoAbilitato As Boolean
    Public ConfigCliccata As String
    Public VersioneSPQR As String
    Public NomeSelezionatoFinestra As String 'variabile sul cui valore esci la ffinestra dopo il click sulla lista dei nomi cliente
    Public FileSt(5, 200) As String
    Public NomeCompletoFileLog As String 'file dove vengono scritti i log 
    ''' <summary>
    ''' Source is the in-memory list behind ListaFile, and each item's ID must equal its index,
    ''' because RimuoviFileLista removes items with Source.RemoveAt(ID). AggiungiFile assigns ID =
    ''' Source.Count and AggiornaIDSource renumbers after removals to keep that rule.
    ''' </summary>
    Private Source As List(Of FileDaStampareCaricati) 'datasource della lista file inseriti
    ''' <summary>
    ''' Filled once in the constructor from the web, a configured file or an embedded resource. It
    ''' is then read by the quick buttons, the context menus and the shortcut handlers, some of
    ''' which address it by fixed index.
    ''' </summary>
    Public ListaProfiliStampa As List(Of ProfiloStampa) 'tipi di profili stampa
    ''' <summary>
    ''' Rebuilt by InvioCliente_Click for each job and passed as argument to the zip worker. Its
    ''' first element also carries SourceXML, the list of all files written into DatiFile.xml.
    ''' </summary>
    Public DettagliFileProntiStampa As List(Of DettagliFileProntoStampa)
    Public Selezionati As List(Of Integer)
    ''' <summary>
    ''' Shrinks ListaFile by 20 units in 150 ms and auto-reverses, giving a short bounce each time a
    ''' batch of files has been processed.
    ''' </summary>
    Public AnimazioneDrop As DoubleAnimation
    ''' <summary>
    ''' Builds the .ValleRa archive off the UI thread. InvioCliente_Click refuses to start another
    ''' job while IsBusy is True.
    ''' </summary>
    Public ZipFileEInviaAHFBGW1 As BackgroundWorker
    Public objApp As Object = CreateObject("Shell.Application")

    ''' <summary>
    ''' Fires 6 seconds after an archive is completed and, through Handler and AggiornaLabelWIP1,
    ''' clears the status label and resets the progress bar. AggiornaLabelWIP1 then disables it, so
    ''' it acts once per job.
    ''' </summary>
    Private _timer As System.Timers.Timer
    Private FinestraDiProgresso As FinestraProgresso

    ''' <summary>
    ''' Used by the zip worker and the timer, which both run off the UI thread, to marshal status
    ''' text to AggiornaLabelWIP1 through Dispatcher.Invoke.
    ''' </summary>
    Public Delegate Sub AggiornaLabelWIPDelegate(ByVal Messaggio As String)

    ''' <summary>
    ''' Holds the values 1 to 20, added in the constructor.
    ''' </summary>
    Public PossibiliCopie As New List(Of Integer) 'elenco dei possibili valori delle copie

    ''' <summary>
    ''' Starts as Normale. The constructor raises it to ValleRa when the saved setting says so, and
    ''' ButtonAltriProfili_Click can raise it to Avanzato or ValleRa. AbilitaFunzioniPerUtente tests
    ''' it with greater-than Normale, so the order of the enum values matters.
    ''' </summary>
    Public LivelloUtente As LivelliUtente = LivelliUtente.Normale
    ''' <summary>
    ''' Set to True once the user answers No to the non-standard file name warning, so that warning
    ''' appears at most once per session.
    ''' </summary>
    Protected AvvertimentoNomeFile As Boolean = False
    ''' <summary>
    ''' Selects the naming of entries inside the per-profile zips in ZipInBack. True gives a
    ''' tag-prefixed cleaned name; False gives the separator-based scheme built from profile, user
    ''' and original name.
    ''' </summary>
    Public UsaIdFile As Boolean = True

    Public Sub New()

        ' Records the startup stage reached, so the final catch can log which stage failed before
        ' shutting the application down.
        Dim Step1 As String = "inizio"
        Try
            'primo tentativo di conservare la lista dei nomi utente
            If My.Settings.UpgradeRequired Then
                ' Upgrade copies the settings saved by the previously installed version, so client
                ' names and folders survive an update. The flag is then cleared and saved so the
                ' copy is not repeated on the next start.
                My.Settings.Upgrade()
                My.Settings.UpgradeRequired = False
                My.Settings.Save()
            End If


            ' The lists, the animation and the worker are created before InitializeComponent and
            ' the steps below, which use them directly.
            Source = New List(Of FileDaStampareCaricati)
            ListaProfiliStampa = New List(Of ProfiloStampa)
            DettagliFileProntiStampa = New List(Of DettagliFileProntoStampa)
            Selezionati = New List(Of Integer)
            AnimazioneDrop = New DoubleAnimation
            ZipFileEInviaAHFBGW1 = New BackgroundWorker

            objApp = CreateObject("Shell.Application")

            _timer = New System.Timers.Timer(6000)
            FinestraDiProgresso = New FinestraProgresso

            ' FinestraInizio is shown as a splash window while the log path is prepared, and is
            ' closed after the wait loop.
            Dim t As New FinestraInizio
            Dim Partenza As DateTime = Now
            InChiusura = False
            t.Show()

            ' A user saved as ValleRa starts at that level. StatoUtente and
            ' AbilitaFunzioniPerUtente later apply it to the title, menus and buttons.
            If My.Settings.UtenteValleRa Then LivelloUtente = LivelliUtente.ValleRa

            ' Logs go to one file per day in a Log folder under the user's application data:
            ' "SPQR", the date as yyyyMMdd, then ".log". ScriviLog appends to it, so several
            ' sessions on the same day share one file.
            PercorsoCartellaLog = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\Log\"
            If Not Directory.Exists(PercorsoCartellaLog) Then Directory.CreateDirectory(PercorsoCartellaLog)
            Dim Data As String = Now.ToString("yyyyMMdd")
            NomeCompletoFileLog = PercorsoCartellaLog & "SPQR" & Data & ".log"


            ' Pumps Windows Forms messages with DoEvents until the Seconds component of the
            ' elapsed time exceeds 2. This keeps the splash window responsive and visible for
            ' about three seconds.
            Do Until (Now - Partenza).Seconds > 2
                System.Windows.Forms.Application.DoEvents()
            Loop
            t.Close()

            ' InitializeComponent has to run before the command bindings, the animation and the
            ' profile buttons below, which all reference XAML controls such as ListaFile.
            Step1 = "inizializzazione componenenti"
            'Chiamata richiesta dalla finestra di progettazione.
            InitializeComponent()

            Step1 = "registrazione shortcut"
            '*************************************************
            'registro shortcut
            'shortcut scelta file
            Dim commandBinding As New System.Windows.Input.CommandBinding
            ' Each shortcut in CustomCommands is bound to its handler through a CommandBinding on
            ' the window, so it works wherever focus is inside the window.
            commandBinding.Command = CustomCommands.SCApriExp
            AddHandler commandBinding.Executed, AddressOf ApriExp
            Me.CommandBindings.Add(commandBinding)
            'shortcut assegnazione profili
            Dim commandBinding80BN As New System.Windows.Input.CommandBinding
            commandBinding80BN.Command = CustomCommands.SC80BN
            AddHandler commandBinding80BN.Executed, AddressOf AssegnaProfilo80BN
            Me.CommandBindings.Add(commandBinding80BN)
            Dim commandBinding80Col As New System.Windows.Input.CommandBinding
            commandBinding80Col.Command = CustomCommands.SC80Col
            AddHandler commandBinding80Col.Executed, AddressOf AssegnaProfilo80Col
            Me.CommandBindings.Add(commandBinding80Col)
            Dim commandBinding120 As New System.Windows.Input.CommandBinding
            commandBinding120.Command = CustomCommands.SC120
            AddHandler commandBinding120.Executed, AddressOf AssegnaProfilo120
            Me.CommandBindings.Add(commandBinding120)
            'eliminazione file
            Dim commandBindingCanc As New System.Windows.Input.CommandBinding
            commandBindingCanc.Command = CustomCommands.SCCanc
            AddHandler commandBindingCanc.Executed, AddressOf RimuoviFileLista
            Me.CommandBindings.Add(commandBindingCanc)
            Dim commandBindingCancTutto As New System.Windows.Input.CommandBinding
            commandBindingCancTutto.Command = CustomCommands.SCCancTutto
            AddHandler commandBindingCancTutto.Executed, AddressOf SvuotaFileLista
            Me.CommandBindings.Add(commandBindingCancTutto)
            'commandBinding che avvisa l'utente il quantitativo di pagine presenti nei file selezionati
            Dim commandBindingPagine As New System.Windows.Input.CommandBinding
            commandBindingPagine.Command = CustomCommands.SCPagine
            AddHandler commandBindingPagine.Executed, AddressOf ContaPagineSelezionati
            Me.CommandBindings.Add(commandBindingPagine)
            'CommandBinding esporta cartella log
            Dim commandBindingLog As New System.Windows.Input.CommandBinding
            commandBindingLog.Command = CustomCommands.SCLog
            AddHandler commandBindingLog.Executed, AddressOf EsportaCartellaLog
            Me.CommandBindings.Add(commandBindingLog)


            'variabili generiche
            'animazione pulsante
            AnimazioneDrop.From = ListaFile.Height
            ' From and To use the list height read here once, so the bounce always goes 20 units
            ' below that starting height.
            AnimazioneDrop.To = ListaFile.Height - 20
            AnimazioneDrop.Duration = New System.Windows.Duration(New TimeSpan(0, 0, 0, 0, 150))
            AnimazioneDrop.AutoReverse = True
            'creazione file .vallera
            ZipFileEInviaAHFBGW1.WorkerReportsProgress = True
            ZipFileEInviaAHFBGW1.WorkerSupportsCancellation = True
            ' The worker is wired by hand because the field is not declared WithEvents. DoWork
            ' builds the archive and ProgressChanged moves the two progress bars.
            AddHandler ZipFileEInviaAHFBGW1.DoWork, New System.ComponentModel.DoWorkEventHandler(AddressOf ZipFileEInviaAHFBGW1_DoWork)
            AddHandler ZipFileEInviaAHFBGW1.ProgressChanged, New System.ComponentModel.ProgressChangedEventHandler(AddressOf ZipFileEInviaAHFBGW1_ProgressChanged)

            ' The entry assembly's version becomes VersioneSPQR. It is shown in the title, written
            ' to the log, and compared with UltimaVersioneUsata to decide whether the disclaimer
            ' is shown.
            Dim ass As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly
            Dim Assemblyname As System.Reflection.AssemblyName = ass.GetName
            Dim Version As Version = Assemblyname.Version

            'leggo versione e disclaimer
            Step1 = "aggiornamento sprint"
            ' AggiornaSprint can download and start an installer and close the window. Its own
            ' errors are caught and shown as a non-blocking warning, so startup continues.
            AggiornaSprint()

            Step1 = "test versione"
            VersioneSPQR = Version.ToString

            ' The disclaimer appears on the first run of each new version, and the drop folder is
            ' reset to Documents at that point. Refusing shuts the application down without saving
            ' the version, so the disclaimer returns at the next start.
            If Not VersioneSPQR = My.Settings.UltimaVersioneUsata Then
                'Disclaimer
                My.Settings.CartellaDrop = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
                Dim ApriDisclaimer As New Agreement
                ApriDisclaimer.ShowDialog()
                If ApriDisclaimer.Accettazione = False Then
                    ScriviLog("Annulla da disclaimer")
                    ApriDisclaimer.Close()
                    System.Windows.Application.Current.Shutdown()
                    Exit Sub
                End If
                My.Settings.UltimaVersioneUsata = VersioneSPQR
                My.Settings.Save()
                ApriDisclaimer.Close()
            End If

            ' The centre is always the one identified by Util.IdCentroFirenze. Its details are
            ' loaded into CentroSelezionato and its ID is saved, and later steps such as the
            ' profile URL, the title and remote sending read this centre.
            Step1 = "centro"
            'imposto il centro stampa
            FunzioniCondivise.FornitoreDettagliCentroStampa(CentroSelezionato, Util.IdCentroFirenze)
            My.Settings.CentroSelezionato = CentroSelezionato.ID
            ScriviLog("Centro Selezionato " & My.Settings.CentroSelezionato)
            My.Settings.Save()


            ' These are the copy counts offered to the user, 1 to 20.
            For Q As Integer = 1 To 20
                PossibiliCopie.Add(Q)
            Next


            ' legge le tabelle dei profili
            Step1 = "profili"

            ' Profiles are first read from the web for the selected centre. A failure only warns,
            ' and Deserialize finishes before AddRange, so a failed read adds nothing and the
            ' fallbacks below take over.
            Try
                LeggiProfiliDaWeb()
            Catch exWeb As Exception
                System.Windows.MessageBox.Show("Errore nell'accedere al file dei profili on-line. Sarà utilizzato il file interno." & Environment.NewLine & exWeb.Message, "File profili non accessibile")
            End Try


            'se non è stata letta una tabella esterna, utilizza quella interna
            If ListaProfiliStampa.Count > 0 Then
                'file esterno caricato
                ButtonAltriProfili.ToolTip = "Origine profili remota"
            Else
                'file esterno non caricato. cerco FileConfigurato o interno
                Dim ProfiliDaCaricare As System.Array = Nothing
                ' Fallback order is a profiles file set in the settings if it exists, otherwise
                ' the embedded resource named by the centre's FileProfiloAssociato. Any value
                ' other than "Profili_Roma" gives My.Resources.Profili. The tooltip of
                ' ButtonAltriProfili records which source was used.
                If File.Exists(My.Settings.PercorsoFileProfili) Then ProfiliDaCaricare = File.ReadAllBytes(My.Settings.PercorsoFileProfili)
                If ProfiliDaCaricare Is Nothing Then
                    Dim confcentro As String = CentroSelezionato.FileProfiloAssociato
                    Select Case confcentro
                        Case "Profili_Roma"
                            ProfiliDaCaricare = My.Resources.Profili_Roma
                        Case "Profili"
                            ProfiliDaCaricare = My.Resources.Profili
                        Case "Else"
                            ProfiliDaCaricare = My.Resources.Profili
                        Case Else
                            ProfiliDaCaricare = My.Resources.Profili
                    End Select
                    ButtonAltriProfili.ToolTip = "Origine profili: risorsa interna"
                Else
                    ButtonAltriProfili.ToolTip = "Origine profili: file configurato"
                End If

                'leggo file Profili
                Try
                    ' Every source holds an XML-serialized List(Of ProfiloStampa). A parse error
                    ' only shows a message and leaves the list empty, and Profilo then hides every
                    ' quick button.
                    Dim serializer As XmlSerializer
                    serializer = New XmlSerializer(GetType(List(Of ProfiloStampa)))
                    Dim stream As New MemoryStream(ProfiliDaCaricare)
                    ListaProfiliStampa.AddRange(serializer.Deserialize(stream))
                    stream.Close()
                Catch ex As Exception
                    System.Windows.MessageBox.Show("Errore nella interpretazione del file dei profili " & ex.Message)
                End Try
            End If


            'cerco la versione dell'utente
            Step1 = "funzioni utente"
            ' Runs before the Profilo calls, so buttons without a profile end up hidden even for
            ' advanced users at startup. Only a later level change through the password or the
            ' menu makes them all visible again. Column "G" feeds ButtonHF01 to ButtonHF11 and
            ' column "P" feeds ButtonHF51 to ButtonHF61, each matched on button number 1 to 11.
            AbilitaFunzioniPerUtente()


            'carico il menu contestuale sui pulsanti rapidi
            Profilo(ButtonHF01, "G", 1)
            Profilo(ButtonHF02, "G", 2)
            Profilo(ButtonHF03, "G", 3)
            Profilo(ButtonHF04, "G", 4)
            Profilo(ButtonHF05, "G", 5)
            Profilo(ButtonHF06, "G", 6)
            Profilo(ButtonHF07, "G", 7)
            Profilo(ButtonHF08, "G", 8)
            Profilo(ButtonHF09, "G", 9)
            Profilo(ButtonHF10, "G", 10)
            Profilo(ButtonHF11, "G", 11)

            'carico i profili del 2 pannello
            Profilo(ButtonHF51, "P", 1)
            Profilo(ButtonHF52, "P", 2)
            Profilo(ButtonHF53, "P", 3)
            Profilo(ButtonHF54, "P", 4)
            Profilo(ButtonHF55, "P", 5)
            Profilo(ButtonHF56, "P", 6)
            Profilo(ButtonHF57, "P", 7)
            Profilo(ButtonHF58, "P", 8)
            Profilo(ButtonHF59, "P", 9)
            Profilo(ButtonHF60, "P", 10)
            Profilo(ButtonHF61, "P", 11)


            Step1 = "lista profili"
            ' Hands the same list object to Variabili.ModuloListaProfiliStampa, so it sees exactly
            ' the profiles loaded above.
            Variabili.ModuloListaProfiliStampa = ListaProfiliStampa

            ScriviLog("SPQR avviato - versione " & VersioneSPQR)

            'verifca se richiamato aprendo un file
            Step1 = "apri file"
            ' When the program is started with a file argument, such as a .ValleRa file opened
            ' from the shell, that file goes straight to the size check and, if accepted, to the
            ' remote-send window.
            If Environment.GetCommandLineArgs.Count > 1 Then
                ScriviLog("Avviato aprendo " & Environment.GetCommandLineArgs(1))
                ControlloDimensionePrimaInvioFileRemoto(Environment.GetCommandLineArgs(1))
            End If

            Step1 = "fine init"


        Catch ex As Exception
            ' Any startup failure is logged with the method name and the stage in Step1, shown as
            ' an error popup by ScriviLog, and ends the application.
            ScriviLog(MethodBase.GetCurrentMethod.Name & " - " & Step1 & " - " & ex.Message, True)
            System.Windows.Application.Current.Shutdown()
        End Try

    End Sub 'new

    ''' <summary>
    ''' Downloads the profile list for the selected centre from Util.UrlFileProfili and appends it
    ''' to ListaProfiliStampa. It has no error handling of its own, so network and XML errors reach
    ''' the caller in the constructor.
    ''' </summary>
    Protected Sub LeggiProfiliDaWeb()

        Dim myWebRequest As HttpWebRequest
        Dim serializer As XmlSerializer
        Dim myHttpWebResponse As HttpWebResponse

        ' The URL depends on Variabili.CentroSelezionato, so the constructor calls this only after
        ' the centre has been loaded.
        Dim url As String = Util.UrlFileProfili(Variabili.CentroSelezionato.ID)
        'Creo WebRequest 
        myWebRequest = CType(WebRequest.Create(url), HttpWebRequest)

        'Leggiamo la risposta HTTP all'oggetto WebResponse 
        myHttpWebResponse = CType(myWebRequest.GetResponse(), HttpWebResponse)
        'Leggiamo dalla risorsa utilizzando l'oggetto WebResponse 
        Dim streamResponse As Stream = myHttpWebResponse.GetResponseStream()
        ' The response body must be an XML List(Of ProfiloStampa), the same format as the local
        ' file and the embedded resources.
        serializer = New XmlSerializer(GetType(List(Of ProfiloStampa)))

        ListaProfiliStampa.AddRange(serializer.Deserialize(streamResponse))
        streamResponse.Close()

    End Sub 'LeggiProfiliDaWeb

    '*****************************************************************************************************
    'Controllo degli stati dell'utente
    '*****************************************************************************************************

    Protected Sub StatoUtente()
        ' The menu check mark and the title both follow LivelloUtente. At ValleRa level the title
        ' ends with " USO INTERNO".
        MNUI_UtenteValleRa.IsChecked = LivelloUtente = LivelliUtente.ValleRa
        Title = "sPrint " + VersioneSPQR & " - " & Variabili.CentroSelezionato.Descrizione & IIf(LivelloUtente = LivelliUtente.ValleRa, " USO INTERNO", "")
    End Sub


    ''' <summary>
    ''' Binds a quick button to a profile of the given column and button number and, when such
    ''' profiles have context menus, builds that menu. The button's DataContext prefers, in order,
    ''' the first profile marked as default menu entry, the first profile without a context menu,
    ''' then any first match. A button with no matching profile is hidden.
    ''' </summary>
    Protected Sub Profilo(btn As Button, colonna As String, numeropulsantesprint As String)

        'recupero la definizione del profilo assegnato al pulsante
        Dim ProfiloBtn As ProfiloStampa = Nothing
        ' And evaluates every condition, but the ProfiloBtn Is Nothing test still makes the first
        ' qualifying profile win.
        If (EsisteSottoMenu(colonna, numeropulsantesprint)) Then
            For Each prof As ProfiloStampa In ListaProfiliStampa
                If ProfiloBtn Is Nothing And prof.ColonnaSprint = colonna And
                            prof.NumeroPulsanteSprint = numeropulsantesprint And
                            prof.EsisteMenuContestuale And
                            prof.DefaultMenuContestuale Then
                    ProfiloBtn = prof
                End If
            Next
            btn.ContextMenu = New ContextMenu
            ' Items are added by PosizioneMenuContestuale from 1 to 11, so menu order follows that
            ' field rather than list order. Profiles at positions 3, 1, 2 in the list appear as 1,
            ' 2, 3, and a position outside 1 to 11 gets no item.
            For PosMenu = 1 To 11
                For Each prof As ProfiloStampa In ListaProfiliStampa
                    'cerco tutti i profili che appartengono al pulsante
                    If prof.ColonnaSprint = colonna And
                            prof.NumeroPulsanteSprint = numeropulsantesprint And
                            prof.PosizioneMenuContestuale = PosMenu Then
                        'per ogni profilo associato al tasto inserisco un menuItem all'interno del menucontextual
                        Dim itemMenu As New MenuItem
                        ' The header falls back to DecrizioneBreve when the menu description is
                        ' empty. The profile travels in DataContext, where
                        ' ClickAssegnaProfiloMenuContestuale reads it back.
                        Dim Appoggio As String = prof.DescrizioneMenuContestuale
                        If String.IsNullOrEmpty(Appoggio) Then Appoggio = prof.DecrizioneBreve
                        itemMenu.Header = Appoggio
                        'associo il profilo al singolo bottone (datacontext) e aggiungo l'handler di selezione del tasto
                        itemMenu.DataContext = prof
                        AddHandler itemMenu.Click, AddressOf ClickAssegnaProfiloMenuContestuale
                        'aggiungo il singolo menuitem nel menu contestuale dedicato
                        btn.ContextMenu.Items.Add(itemMenu)

                    End If
                Next

            Next

        End If

        ' These two passes change nothing when the default-entry search already found a profile,
        ' since each tests ProfiloBtn Is Nothing.
        For Each prof As ProfiloStampa In ListaProfiliStampa
            If ProfiloBtn Is Nothing And prof.ColonnaSprint = colonna And
                 prof.NumeroPulsanteSprint = numeropulsantesprint And
                 prof.EsisteMenuContestuale = False Then
                ProfiloBtn = prof
            End If
        Next

        For Each prof As ProfiloStampa In ListaProfiliStampa
            If ProfiloBtn Is Nothing And prof.ColonnaSprint = colonna And
                 prof.NumeroPulsanteSprint = numeropulsantesprint Then
                ProfiloBtn = prof
            End If
        Next

        ' Hidden, unlike Collapsed, keeps the button's layout space, so the other quick buttons do
        ' not move.
        If ProfiloBtn Is Nothing Then
            'nascondo il bottone se non trovo il profilo che lo gestisce
            btn.Visibility = Visibility.Hidden
        Else
            'associtamo il profilo al pulsante e informiazmo l'utente sulle azioni di default effettuabili su di esso con il suo tooltip
            btn.DataContext = ProfiloBtn
        End If

    End Sub


    ''' <summary>
    ''' Returns True at the first profile of this column and button number that has
    ''' EsisteMenuContestuale set. Profilo uses it to decide whether to build a context menu.
    ''' </summary>
    Protected Function EsisteSottoMenu(colonna As String, numeropulsantesprint As String) As Boolean
        'verifca se esiste uno o più profili associati al pulsante che hanno un menu contestuale

        For Each profilo As ProfiloStampa In ListaProfiliStampa
            If profilo.ColonnaSprint = colonna And
                    profilo.NumeroPulsanteSprint = numeropulsantesprint And profilo.EsisteMenuContestuale Then
                Return True
            End If
        Next
        Return False

    End Function

    '*****************************************************************************************************
    'Controlli relativi alla gestione dei file e alla connessione allo stampatore
    '*****************************************************************************************************

    Private Sub ApriExp(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Opens a multi-select dialog filtered on the print formats plus an all-files option. Each
        ' chosen file is passed to AggiungiFile, and a single warning follows if any had a
        ' problem.
        Try
            'Apro  la finestra explore. Passo un flage per la multi selezione
            Dim dlg As New Microsoft.Win32.OpenFileDialog
            FileNonIdonei = 0
            With dlg
                .Multiselect = True
                .Filter = "PDF, PLT, PRN, JPG, TIFF, DWF|*.pdf; *.plt; *.prn; *.jpg; *.tiff; *.tif; *.dwf|Tutti i file |*.*"
                .Title = "S.P.Q.R. - Selezionare i file da stampare"
                Dim result = .ShowDialog()
                If result = True Then
                    ' Open document
                    For Each File As String In .FileNames
                        ' AggiungiFile returns the file's problem level, so this sums levels
                        ' rather than counting files. One file at 1 and one at 2 give 3, and any
                        ' non-zero sum triggers the one warning below.
                        FileNonIdonei = FileNonIdonei + AggiungiFile(File)
                    Next
                End If
            End With
            If FileNonIdonei > 0 Then
                MsgBox("Attenzione! Uno o più file possono essere non idonei alla stampa. Contatta un consulente per maggiori informazioni.")
            End If
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try
    End Sub 'apriexp

    ' ''' <summary>
    ' ''' distrugge l'oggetto Application
    ' ''' </summary>
    Private Sub EsciSPQR(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        ' Ends the whole application, not only this window.
        System.Windows.Application.Current.Shutdown()

    End Sub 'EsciSPQR

    ' ''' <summary>
    ' ''' Rimuove un file dalla source della ListFile e aggiorna la griglia
    ' ''' </summary>

    Sub RimuoviFileLista()
        ' Removes the selected files: it collects their IDs, removes by index, then renumbers.
        Try
            'costruisco un array contenente gli indici dei file da cancellare
            Selezionati.Clear()
            For Each File As FileDaStampareCaricati In ListaFile.SelectedItems
                Selezionati.Add(File.ID)
                ScriviLog("Rimosso il file " & File.NomeFile)
            Next
            ' Sorting and then removing from the highest ID down keeps the indices still to remove
            ' valid. With IDs 1 and 3 in a list of 5, index 3 goes first and then index 1,
            ' dropping exactly those two items.
            Selezionati.Sort()
            Dim Q, i, N As Integer
            N = Selezionati.Count - 1
            For Q = N To 0 Step -1
                i = Selezionati(Q)
                Source.RemoveAt(i)
            Next
            ' Restores ID = index for the items left, which the next removal relies on, and
            ' rebuilds the view.
            AggiornaIDSource()
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try
    End Sub 'rimuovifile

    ''' <summary>
    ''' Rimuove tutti i file dalla lista
    ''' </summary>
    ''' <remarks></remarks>
    Sub SvuotaFileLista()
        Try
            ' With Source empty and ItemsSource detached, AggiornaLista finds zero items and the
            ' summary reads "Nessun file nella lista".
            Source.Clear()
            ListaFile.ItemsSource = Nothing
            TuttiProfiliSelezionati = False
            ScriviLog("Svuota tutta lista file caricati")
            AggiornaLista()
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try
    End Sub

    Public Sub SelezionaTuttiFile(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ListaFile.SelectAll()
    End Sub

    ' ''' <summary>
    ' ''' Associa un profilo preconfigurato ad uno o più file selezionati
    ' ''' </summary>
    Private Sub ClickBottoneHF(sender As Object, e As RoutedEventArgs)
        ' Receives clicks bubbling up from the button panel. Only elements whose name starts with
        ' "ButtonHF" are treated as quick buttons, and their DataContext, set by Profilo, supplies
        ' the profile.
        Try
            'recupera l'oggetto richiesto
            Dim orig As FrameworkElement = e.OriginalSource
            If Microsoft.VisualBasic.Left(orig.Name, 8) = "ButtonHF" Then
                'recupero il profilo associato al pulsante
                Dim profilo As ProfiloStampa = orig.DataContext
                'assegno il profilo alle lavorazioni con profilo abilitato che sono già presenti nella lista
                AssegnaProfilo(profilo.Nome, profilo.Formato, profilo.FormatoDiStampa, profilo.DecrizioneBreve)
            End If
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try
    End Sub 'ClickBottoneHF

    ''' <summary>
    ''' Assegna ai file caricati il profilo selezionato nel momento in cui l'utente fa 
    ''' click su un pulsante rapido associato ai menu contestuals
    ''' </summary>
    Public Sub ClickAssegnaProfiloMenuContestuale(sender As Object, e As RoutedEventArgs)
        ' The MenuItem built in Profilo carries its profile in DataContext. Its name, machine
        ' format, print format and short description are passed to AssegnaProfilo.
        Try
            'recupero correttamente l'oggetto originiante l'evento
            Dim btn As MenuItem = e.OriginalSource
            'estrapolo da esso il profilo originale da assegnare ai file in lista
            Dim profilo As ProfiloStampa = btn.DataContext
            'assegno il profilo
            AssegnaProfilo(profilo.Nome, profilo.Formato, profilo.FormatoDiStampa, profilo.DecrizioneBreve)
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Assegna ai file selezionati il profilo scelto dal menu contestuale della lista.
    ''' </summary>
    Public Sub ClickAssegnaProfilo(sender As Object, e As RoutedEventArgs)
        Try
            Dim TorTxt As String
            Dim ProfiloBtn As New ProfiloStampa
            ' Known menu headers are translated to profile names, for example "A3 BN" to "A3BNN".
            ' Any other header is taken as the profile name itself.
            Select Case sender.header
                Case "Plotter BN Bozza"
                    TorTxt = "80BNN"
                Case "Plotter Colore Bozza"
                    TorTxt = "80BZZ"
                Case "Plotter Cartoncino 120"
                    TorTxt = "120Co"
                Case "A4 BN"
                    TorTxt = "A4BNN"
                Case "A3 BN"
                    TorTxt = "A3BNN"
                Case "A4 Colori"
                    TorTxt = "A4Col"
                Case "A3 Colori"
                    TorTxt = "A3Col"
                Case Else
                    TorTxt = sender.header
            End Select
            ' The loop has no early exit, so the last profile with that name wins. If none
            ' matches, the empty ProfiloStampa created above is passed on with its default values.
            For Each profilo As ProfiloStampa In ListaProfiliStampa
                If profilo.Nome = TorTxt Then
                    ProfiloBtn = profilo
                End If
            Next
            'trasmetto gli elementi otteunti al metodo chiamato
            AssegnaProfilo(ProfiloBtn.Nome, ProfiloBtn.Formato, ProfiloBtn.FormatoDiStampa, ProfiloBtn.DecrizioneBreve)
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try
    End Sub 'ClickAssegnaProfilo

    Private Sub AssegnaProfilo80BN()
        ' These shortcut handlers pick profiles by fixed position in ListaProfiliStampa (0, 1 and
        ' 3), so the result depends on the order of the loaded profile file. A list shorter than
        ' the index raises an out-of-range error.
        AssegnaProfilo(ListaProfiliStampa(0).Nome, ListaProfiliStampa(0).Formato, ListaProfiliStampa(0).FormatoDiStampa, ListaProfiliStampa(0).DecrizioneBreve)
    End Sub

    Private Sub AssegnaProfilo80Col()
        AssegnaProfilo(ListaProfiliStampa(1).Nome, ListaProfiliStampa(1).Formato, ListaProfiliStampa(1).FormatoDiStampa, ListaProfiliStampa(1).DecrizioneBreve)
    End Sub

    Private Sub AssegnaProfilo120()
        AssegnaProfilo(ListaProfiliStampa(3).Nome, ListaProfiliStampa(3).Formato, ListaProfiliStampa(3).FormatoDiStampa, ListaProfiliStampa(3).DecrizioneBreve)
    End Sub

    ''' <summary>
    ''' Associa ai file selezionati il profilo passato come parametro, dopo averne verificato
    ''' dimensione ed estensione rispetto al formato della macchina. I file non stampabili
    ''' non vengono modificati.
    ''' </summary>
    ''' <param name="ProfiloAss"></param>
    Public Sub AssegnaProfilo(ProfiloAss As String, FormatoAss As String, FormatoDiStampa As String, DescrizioneBreveProfilo As String)
        ' Checks each selected file against the requested machine format and then sets its
        ' profile, machine format, short description and print format.
        Try
            'Verifico prima di tutto se ci sono dei file selezionati nella lista. Se presenti assegno la tipologia di profilo.
            If Not (ListaFile.SelectedItems.Count > 0) Then
                ' Nothing changes without a selection.
                MsgBox("E' necessario selezionare almeno un file dalla lista.", vbExclamation)
                Exit Sub
            End If

            ' One GiudizioFormatoFile instance is reused for every file. GiudicaFormatoFile
            ' refills it from each file's original format and extension before it is read.
            Dim GiudizioSuFormato As New GiudizioFormatoFile

            For Each Singolo As FileDaStampareCaricati In ListaFile.SelectedItems
                Dim OkSelezione As Boolean

                ' controllo percorsi file
                OkSelezione = Singolo.Profilo <> "NonSt"
                ' Files marked "NonSt" when they were loaded are skipped and keep that profile.
                If OkSelezione Then
                    FunzioniCondivise.GiudicaFormatoFile(Singolo.FormatoOriginale, LCase(Path.GetExtension(Singolo.NomeFile)), GiudizioSuFormato)
                    ' Only "Grande" and "Piccolo" trigger the size and extension checks; any other
                    ' FormatoAss assigns the profile without them. A failed check shows a message
                    ' and leaves that file unchanged, and the loop moves on to the next file.
                    Select Case FormatoAss
                        Case "Grande"
                            If Not GiudizioSuFormato.DimensioneTavolaGrande Then
                                MsgBox("Attenzione il file - " & Singolo.NomeFile & " - ha delle dimensioni che non ne permettono la stampa perchè pari a " & Singolo.FormatoOriginale & " mm")
                                OkSelezione = False
                            End If
                            If Not GiudizioSuFormato.EstensioneFileGrande Then
                                MsgBox("Attenzione il file - " & Singolo.NomeFile & " - ha un formato file non valido")
                                OkSelezione = False
                            End If
                        Case "Piccolo"
                            If Not GiudizioSuFormato.DimensioneTavolaPiccolo Then
                                MsgBox("Attenzione il file - " & Singolo.NomeFile & " - ha delle dimensioni che non ne permettono la stampa perchè pari a " & Singolo.FormatoOriginale & " mm")
                                OkSelezione = False
                            End If
                            If Not GiudizioSuFormato.EstensioneFilePiccolo Then
                                MsgBox("Attenzione il file - " & Singolo.NomeFile & " - ha un formato file non valido")
                                OkSelezione = False
                            End If
                    End Select
                End If

                If OkSelezione Then
                    ' A mismatch with the recommended machine format only warns; the profile is
                    ' still assigned.
                    If Not GiudizioSuFormato.FormatoMacchinaConsigliato = FormatoAss Then
                        MsgBox("Attenzione per il file - " & Singolo.NomeFile & " - è stato selezionato un profilo di " & FormatoAss & " formato, mentre ne è consigliato uno di " & GiudizioSuFormato.FormatoMacchinaConsigliato)
                    End If
                    Singolo.Profilo = ProfiloAss
                    Singolo.FormatoMacchina = FormatoAss
                    Singolo.DescrizioneBreve = DescrizioneBreveProfilo
                    'il formato di stampa richiesto può essere diverso da quello originale
                    If FormatoDiStampa = "Stesso" Then
                        ' "Stesso" keeps the file's original format as the print format. Any other
                        ' value is copied from the profile.
                        Singolo.FormatoStampa = Singolo.FormatoOriginale
                    Else
                        Singolo.FormatoStampa = FormatoDiStampa

                    End If
                    ScriviLog("File " & Singolo.NomeFile & " assegnato profilo " & ProfiloAss)
                End If

            Next

            ' Rebuilds the grouped view, which also clears the selection, so the user has to
            ' reselect before assigning another profile.
            AggiornaLista()
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try

    End Sub 'AssegnaProfilo

    ''' <summary>
    ''' Aggiunge un file alla ListFile, nelle forme di una istanza di FileDaStampareCaricati, 
    ''' la cui creazione è resa possibile dal Loader
    ''' </summary>
    ''' <param name="PercCompletoFile">Percorso completo del file da stampare.</param>
    ''' <returns>Classificazione del file aggiunto</returns>
    ''' <remarks>In fase di caricamento viene verificato il file selezionato, mediante l'uso della 
    ''' classe Loader.
    ''' </remarks>
    Public Function AggiungiFile(PercCompletoFile As String) As Integer
        Try
            ' The full path goes into NomeFile, Formato, Pagine and Percorso of the loader. The
            ' values the loader then exposes, along with Problemi and Alert, are copied into the
            ' new list item.
            Dim loader As New FileDaStampare
            With loader
                'Verifico l'idonietà del file
                .ID = Source.Count
                .NomeFile = PercCompletoFile
                .Formato = PercCompletoFile
                .Pagine = PercCompletoFile
                .Percorso = PercCompletoFile
                ' Problemi = 2 marks the file unprintable: profile and machine format become
                ' "NonSt", which AssegnaProfilo skips and TraduttoreSintesi reports. Other levels
                ' leave the profile empty until the user assigns one.
                If .Problemi = 2 Then
                    .Profilo = "NonSt"
                    .FormatoMacchina = "NonSt"
                Else
                    .Profilo = ""
                End If
            End With

            ' Clears the summary; AggiornaLista rewrites it through TraduttoreSintesi.
            Sintesi.Text = ""

            'Aggiungo il file  alla lista dei file da stampare
            Source.Add(New FileDaStampareCaricati With {.ID = loader.ID,
                                       .NomeFile = loader.NomeFile,
                                       .FormatoOriginale = loader.Formato,
                                       .Pagine = loader.Pagine,
                                       .Profilo = loader.Profilo,
                                       .Percorso = loader.Percorso,
                                       .Copie = 1,
                                       .Alert = loader.Alert,
                                       .FormatoMacchina = loader.FormatoMacchina,
                                       .Problemi = loader.Problemi})

            ScriviLog("Aggiunto file " & loader.NomeFile)

            AggiornaLista()

            ' Callers read 1 as not fully suitable and 2 as unprintable.
            Return loader.Problemi

        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try

        ' Reached only after an exception has been logged. False converts to 0, so callers treat
        ' that file like a file without problems.
        Return False

    End Function 'AggiungiFile

    ''' <summary>
    ''' Renumbers every item so that ID equals index again, rebuilds the view and clears the stored
    ''' selection indices.
    ''' </summary>
    Sub AggiornaIDSource()
        'aggiornamento dell'ID
        Dim NumeroUltimoFile As Integer = Source.Count - 1
        For Q As Integer = 0 To NumeroUltimoFile
            Source.ElementAt(Q).ID = Q
        Next
        AggiornaLista()
        Selezionati.Clear()
    End Sub

    ''' <summary>
    ''' Aggiunta dello stato dell’immagine del cursore durante il DragEnter
    ''' </summary>
    Private Sub Canvas1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.DragEventArgs) Handles Canvas1.DragEnter
        ' Only drags that carry files get the link cursor and the thick border. DragLeave and Drop
        ' restore the 1-unit border.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'visualizza lo stato dell'immagine del cursore di trascinamento corrente
            e.Effects = DragDropEffects.Link
            'modifica stile
            ListaFile.BorderThickness = New Windows.Thickness(5)

        End If
    End Sub

    ''' <summary>
    ''' Gestiore evento di dismissione DRAG
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Canvas1_DragLeave(ByVal sender As Object, ByVal e As System.Windows.DragEventArgs) Handles Canvas1.DragLeave
        'modifica stile
        ListaFile.BorderThickness = New Windows.Thickness(1)
    End Sub


    Private Sub Canvas1_Drop(ByVal sender As Object, ByVal e As System.Windows.DragEventArgs) Handles Canvas1.Drop
        ' The border is restored first, whatever the drop contains.
        ListaFile.BorderThickness = New Windows.Thickness(1)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'inizializzazione dei messaggi di errore in chiamata
            FileNonIdonei = 0
            FileNonStampabili = 0
            FileDoc = 0
            FileDwg = 0
            ' Recupero la lista dei file droppati in una variabile locale MyFiles
            Dim MyFiles() As String

            ' Recupero la lista dei file droppati in una variabile locale MyFiles
            MyFiles = e.Data.GetData(DataFormats.FileDrop)
            FileNonDrop = 0
            ' Trasferisco i MyFiles trascinati nella lista
            Dim I As Integer
            ' Only .pdf, .plt, .prn, .jpg, .tiff and .tif are added, compared in lower case.
            ' Word-processor files and .dwg are counted for their own messages, and anything else
            ' is counted as rejected. This path does not run the file-name check in
            ' AggiungiFile(String()).
            For I = 0 To MyFiles.Length - 1
                Select Case LCase(Path.GetExtension(MyFiles(I)))
                    Case ".pdf", ".plt", ".prn", ".jpg", ".tiff", ".tif"
                        Select Case AggiungiFile(MyFiles(I))
                            Case 1
                                'File non idoneo 
                                FileNonIdonei = FileNonIdonei + 1
                            Case 2
                                'File non Stampabile
                                FileNonStampabili = FileNonStampabili + 1
                        End Select
                    Case ".doc", ".docx", ".odt"
                        FileDoc = FileDoc + 1
                    Case ".dwg"
                        FileDwg = FileDwg + 1
                    Case Else
                        FileNonDrop = FileNonDrop + 1
                End Select
            Next
        End If
        ' The bounce runs after every drop, even when nothing was added.
        ListaFile.BeginAnimation(Windows.FrameworkElement.HeightProperty, AnimazioneDrop)


        ' One message per non-zero counter, shown after the whole batch.
        If FileNonDrop > 0 Then
            MsgBox("ATTENZIONE " & FileNonDrop.ToString & " File non aggiunto/i" & vbLf & " sono ammessi solo: .pdf, .plt, .prn, .jpg, .tiff, .tif", MsgBoxStyle.Critical)
        End If
        If FileDoc > 0 Then MsgBox("Attenzione! I file .doc, .docx e .odt devono essere salvati in pdf prima della stampa.", MsgBoxStyle.Critical)
        If FileDwg > 0 Then MsgBox("Attenzione! I file .dwg devono essere salvati in pdf o plt prima della stampa.", MsgBoxStyle.Critical)
        If FileNonStampabili > 0 Then MsgBox("Attenzione! Uno o più file sono stati aggiunti alla lista ma non potranno essere stampati. Per avere maggiori informazioni fare click sui file indicati come 'non stampabili'", MsgBoxStyle.Exclamation)
        If FileNonIdonei > 0 Then MsgBox("Attenzione! Uno o più file possono essere non perfettamente idonei alla stampa. Per avere maggiori informazioni fare click sui file che riportano l'indicazione di un problema.", MsgBoxStyle.Exclamation)


    End Sub


    ''' <summary>
    ''' Classifies files like Canvas1_Drop, with a file-name check first. The "add file" menu item
    ''' uses it.
    ''' </summary>
    Protected Sub AggiungiFile(ByVal MyFiles As String())

        ListaFile.BorderThickness = New Windows.Thickness(1)

        FileNonIdonei = 0
        FileNonStampabili = 0
        FileDoc = 0
        FileDwg = 0

        'verifco la validità dei file
        FileNonDrop = 0
        Dim I As Integer
        Dim NomePulito, NomeOriginale As String
        For I = 0 To MyFiles.Length - 1
            NomeOriginale = Path.GetFileName(MyFiles(I))
            ' PulisciNomeFile gives the name used when sending, limited to
            ' LunghezzaNomeFileOriginale characters. If it differs from the original and the user
            ' has not yet declined, a Yes/No dialog offers to rename manually.
            NomePulito = Util.PulisciNomeFile(NomeOriginale, FunzioniCondivise.LunghezzaNomeFileOriginale)
            If Not NomeOriginale = NomePulito And Not AvvertimentoNomeFile Then
                ' Yes exits the whole batch: earlier files stay in the list, while this file and
                ' later ones are not added. No sets AvvertimentoNomeFile, so the warning is not
                ' shown again this session.
                If MessageBox.Show("Attenzione: i file saranno rinominati prima di essere inviati alla stampa, ed esempio:" & Environment.NewLine &
                                   "   ->  " & NomeOriginale & Environment.NewLine &
                                   "        diventerà" & Environment.NewLine &
                                   "  ->   " & NomePulito & Environment.NewLine &
                                   Environment.NewLine &
                                   "Per migliorare la gestione, ti consigliamo di rinominare i file prima di caricarli in Sprint, secondo i seguenti criteri:" & Environment.NewLine &
                                   " - ok caratteri alfabetici standard (a-z)" & Environment.NewLine &
                                   " - ok numeri (0-9) " & Environment.NewLine &
                                   " - ok trattino alto ""-"" e basso ""_""" & Environment.NewLine &
                                   " - lunghezza massima " & FunzioniCondivise.LunghezzaNomeFileOriginale.ToString & " caratteri più l'estensione " & Environment.NewLine &
                                   Environment.NewLine &
                                   "Vuoi rinominare manualmente i file prima di caricarli in Sprint? (se rispondi NO, saranno trasmessi con il nome originale e poi rinominati per l'invio in stampa)" & Environment.NewLine &
                                   "Questo avviso non sarà ripetuto nella corrente sessione di Sprint.", "Nome file non standard",
                                           MessageBoxButton.YesNo, MessageBoxImage.Exclamation) = MessageBoxResult.Yes Then Exit Sub Else AvvertimentoNomeFile = True
            End If

            Select Case LCase(Path.GetExtension(MyFiles(I)))
                Case ".pdf", ".plt", ".prn", ".jpg", ".tiff", ".tif"
                    Select Case AggiungiFile(MyFiles(I))
                        Case 1
                            'File non idoneo 
                            FileNonIdonei = FileNonIdonei + 1
                        Case 2
                            'File non Stampabile
                            FileNonStampabili = FileNonStampabili + 1
                    End Select
                Case ".doc", ".docx", ".odt"
                    FileDoc = FileDoc + 1
                Case ".dwg"
                    FileDwg = FileDwg + 1
                Case Else
                    FileNonDrop = FileNonDrop + 1
            End Select
        Next
        ' As in Canvas1_Drop, the bounce and the messages follow the whole batch.
        ListaFile.BeginAnimation(Windows.FrameworkElement.HeightProperty, AnimazioneDrop)


        If FileNonDrop > 0 Then
            MsgBox("ATTENZIONE " & FileNonDrop.ToString & " File non aggiunto/i" & vbLf & " sono ammessi solo: .pdf, .plt, .prn, .jpg, .tiff, .tif", MsgBoxStyle.Critical)
        End If
        If FileDoc > 0 Then MsgBox("Attenzione! I file .doc, .docx e .odt devono essere salvati in pdf prima della stampa.", MsgBoxStyle.Critical)
        If FileDwg > 0 Then MsgBox("Attenzione! I file .dwg devono essere salvati in pdf o plt prima della stampa.", MsgBoxStyle.Critical)
        If FileNonStampabili > 0 Then MsgBox("Attenzione! Uno o più file sono stati aggiunti alla lista ma non potranno essere stampati. Per avere maggiori informazioni fare click sui file indicati come 'non stampabili'", MsgBoxStyle.Exclamation)
        If FileNonIdonei > 0 Then MsgBox("Attenzione! Uno o più file possono essere non perfettamente idonei alla stampa. Per avere maggiori informazioni fare click sui file che riportano l'indicazione di un problema.", MsgBoxStyle.Exclamation)


    End Sub

    Private Sub AggiornaLista()
        ' Rebuilds the grid from Source and recomputes the send-button state and the worst problem
        ' level, then refreshes the summary.
        Try
            Dim viewSource As ListCollectionView
            'Aggiornamento della list.box e della listview
            TuttiProfiliSelezionati = False
            ' ButtonInvioAbilitato ends True only when every file has a profile and at least one
            ' profile is not "NonSt". For example, profiles "80BNN" and "NonSt" give True, "" and
            ' "80BNN" give False, and "NonSt" alone gives False.
            ButtonInvioAbilitato = False
            ProblemaLista = 0
            If Source.Count = 0 Then
                ListaFile.ItemsSource = Nothing
            Else
                Dim I As Integer
                'Verifico per la presenza anche di un solo file privo di profilo
                For I = 0 To Source.Count - 1
                    If Source.ElementAt(I).Profilo = "" Then GoTo FineControlloProfili
                Next
                'Controllo della variabile Globale in base allo stato della lista
                ButtonInvioAbilitato = True

                For I = 0 To Source.Count - 1
                    If Not Source.ElementAt(I).Profilo = "NonSt" Then GoTo FineControlloProfili
                Next
                ButtonInvioAbilitato = False
FineControlloProfili:
                ListaFile.ItemsSource = Nothing
                'verifica stato più grave nella lista
                ProblemaLista = 0
                ' ProblemaLista becomes the highest Problemi in the list: levels 0, 2, 1 give 2.
                ' ButtonInvio_Click blocks at 2 and asks at 1.
                For I = 0 To Source.Count - 1
                    ProblemaLista = System.Math.Max(Source.ElementAt(I).Problemi, ProblemaLista)
                Next

                ' A new view grouped by Profilo replaces the old one each time, so the groups
                ' reflect profile changes made to the items.
                viewSource = New ListCollectionView(Source)
                viewSource.GroupDescriptions.Add(New PropertyGroupDescription("Profilo"))
                ListaFile.ItemsSource = viewSource
                ListaFile.SelectedItems.Clear()
            End If

            ' Runs for an empty list too, so the summary always matches Source.
            TraduttoreSintesi()

        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try

    End Sub


    '*****************************************************************************************************
    'Gestione dell'invio a ValleRa
    '*****************************************************************************************************

    Private Sub MostraFinestraNome()


        'Dati portati sul pannello
        InputPercorsoDrop.Text = My.Settings.CartellaDrop
        ' Fills the send panel from the saved drop folder, shared names folder, phone and email,
        ' clears the note, and shows the panel.
        InputNomeClienti.Text = My.Settings.CartellaNomeClienti
        InputTelefono.Text = My.Settings.Telefono
        InputEmail.Text = My.Settings.Email
        InputNote.Text = ""
        AbilitaCondivisioneNomi.IsChecked = My.Settings.AbilitaCartellaNomeClienti

        'Visualizzazione pannello
        PannelloBiancoSfondo.Visibility = Windows.Visibility.Visible

    End Sub

    Private Sub NascondiFinestraNome()
        PannelloBiancoSfondo.Visibility = Windows.Visibility.Hidden
    End Sub

    Private Sub InvioCliente_Click(sender As Object, e As RoutedEventArgs) Handles InvioCliente.Click
        Dim Step1 As String = "INIZIO"
        ' Confirms a job in this order: worker idle, existing drop folder, non-empty client name,
        ' name history saved, Source converted into DettagliFileProntiStampa, zip worker started.
        ' The method then waits on the progress window and offers remote sending.
        Try
            ScriviLog("Click bottone invio cliente")
            'se la creazione precedente è ancora in corso i file restano in lista
            If ZipFileEInviaAHFBGW1.IsBusy Then
                ScriviLog("Invio processo remoto di creazione ValleRa, ma sistema occupato")
                MsgBox("Attendere la conclusione dell'eleaborazione")
                Exit Sub
            End If
            ' Reopens the folder browser until an existing drop folder is set. Cancelling ends the
            ' send and leaves the list as it is.
            While Directory.Exists(My.Settings.CartellaDrop.ToString) = False
                'la cartella drop non è stata ancora inserita.
                ScriviLog("Non esiste cartella drop")
                If Not SfogliaPerDrop() Then
                    Exit Sub
                End If
            End While
            ScriviLog("Cartella drop esiste")
            'deve esistere il nome cliente altrimenti non posso procedere con l'invio
            NomeSelezionato = ListaNomiClienti.Text
            ' An empty name returns silently, with the panel still open.
            If String.IsNullOrEmpty(NomeSelezionato) Then
                ScriviLog("nome selezionato vuoto")
                Exit Sub
            End If

            ScriviLog("Invio in stampa, nome selezionato " & NomeSelezionato)


            'memorizzo nella lista il cliente se non è presente nella lista
            Step1 = "salva rubrica"
            ' A new name is appended and the history is capped at 20 by dropping the oldest, at
            ' index 0. The shared-folder option, email and phone are saved to settings only on
            ' this branch.
            If Not NomiClienti.Contains(NomeSelezionato) Then
                NomiClienti.Add(NomeSelezionato)
                If NomiClienti.Count > 20 Then NomiClienti.RemoveAt(0)
                My.Settings.CartellaNomeClienti = InputNomeClienti.Text
                My.Settings.AbilitaCartellaNomeClienti = AbilitaCondivisioneNomi.IsChecked.Value
                My.Settings.Email = InputEmail.Text
                My.Settings.Telefono = InputTelefono.Text
                My.Settings.Save()
            End If
            ScriviLog("rubrica salvata")

            'creazione di un file temporaneo all'interno della cartella utente che conserva i nomi 
            Step1 = "serializzazione"
            ' The whole history is written as an XML List(Of String) to PercorsoNomiClienti, which
            ' ButtonInvio_Click reads back next time.
            Dim serializer As New XmlSerializer(GetType(List(Of String)))
            Dim FileNomiClienti As String = PercorsoNomiClienti()

            'serializzo
            Step1 = "crea stream"
            Dim stream As FileStream = File.Create(FileNomiClienti)
            Dim writer As New StreamWriter(stream)
            serializer.Serialize(writer, NomiClienti)
            writer.Close()

            'cambio stato pannello
            Step1 = "dettagli file"
            NascondiFinestraNome()
            DettagliFileProntiStampa.Clear()


            Dim PercorsoCorrenteHF As String = ""

            'imposto il tag
            Dim SecondaLettura As Boolean = False
            Dim i As Integer
            'tagggo tutti i file
            Step1 = "legge tag"
            ' Each file gets a fresh TAG from Util.ProssimoIdFile before the loop. When UsaIdFile
            ' is True, ZipInBack puts it into the entry name.
            For Each ProntoStampa As FileDaStampareCaricati In Source
                ProntoStampa.TAG = Util.ProssimoIdFile
            Next

            Step1 = "ciclo file"
            ' The loop always works on index 0. After each item is copied it is removed,
            ' AggiornaIDSource renumbers, and i drops to -1 so that Next brings it back to 0. It
            ' exits when Count - 1 equals -1, that is when Source is empty; 3 files take three
            ' passes, in their original order.
            For i = 0 To Source.Count - 1 'ciclo su tutti i file in source
                Step1 = "ciclo file i=" & i.ToString
                Dim NeroSeppia As Boolean
                ' Only the profiles "80BNN" and "SemBN" set SeBN.
                Select Case Source(i).Profilo
                    Case "80BNN"
                        NeroSeppia = True
                    Case "SemBN"
                        NeroSeppia = True
                    Case Else
                        NeroSeppia = False
                End Select
                Step1 = "dettagli file i=" & i.ToString
                ' NomeUtente joins client name and birth day with "_". DestinazioneFinale is the
                ' drop folder, the current time without "/" and ":", the same name and day, and
                ' ".ValleRa". ZipInBack saves the archive to the first item's DestinazioneFinale.
                DettagliFileProntiStampa.Add(New DettagliFileProntoStampa _
                                                          With {.FoderOrigine = Source(i).Percorso,
                                                          .FileOrigine = Source(i).NomeFile,
                                                          .PercorsoHF = PercorsoCorrenteHF,
                                                          .SeBN = NeroSeppia,
                                                          .Copie = Source(i).Copie,
                                                          .NomeUtente = NomeSelezionato & "_" & ListaGiornoNascita.Text,
                                                          .NomeProfilo = Source(i).Profilo,
                                                          .Formato = Source(i).FormatoMacchina,
                                                          .Telefono = InputTelefono.Text,
                                                          .EMail = InputEmail.Text,
                                                          .Note = InputNote.Text,
                                                          .TAG = Source(i).TAG,
                                                          .DestinazioneFinale = FunzioniCondivise.AssicuraPercorsoBarra(My.Settings.CartellaDrop.ToString) &
                                                                Replace(Replace(Now.ToString, "/", ""), ":", "") & " " &
                                                                NomeSelezionato & "_" & ListaGiornoNascita.Text & ".ValleRa"
                                                          })

                ' SourceXML of the first item is filled only in the first pass, before any
                ' removal, so it holds every file that was listed.
                Step1 = "ciclo dettaglifilrprontistampa"
                'creazione lista xml 
                If Not SecondaLettura Then
                    For k As Integer = 0 To Source.Count - 1
                        DettagliFileProntiStampa(0).SourceXML.Add(Source(k))
                    Next k
                End If
                SecondaLettura = True

                Step1 = "elimina da coda"
                Source.RemoveAt(i)
                Step1 = "aggiorna id"
                AggiornaIDSource()
                i = i - 1
                If Source.Count - 1 = i Then Exit For
            Next i

            Step1 = "Preparazione zip"
            'zippo in background
            'il processo non è occupato: lo verifica l'inizio del metodo
            'invio i dati al processo remoto
            ZipFileEInviaAHFBGW1.RunWorkerAsync(DettagliFileProntiStampa)
            ScriviLog("Invio processo remoto di creazione ValleRa")
            ' The grid empties at once, while the archive is still being built from the copied
            ' details.
            SvuotaFileLista() 'dopo aver inviato il processo remoto svuoto la lista
            FinestraDiProgresso.Title = "Generazione file ValleRa"
            FinestraDiProgresso.TestoPrincipale.Text = "Attendere la conclusione del processo prima di rimuovere eventuali memorie USB"
            FinestraDiProgresso.ButtonAnnulla.Visibility = Windows.Visibility.Hidden 'non serve annullare lnvio!!!

            Step1 = "FINE"

            'svuoto le liste
            ListaNomiClienti.Text = ""
            ListaGiornoNascita.Text = ""

            ' Other users get the modal progress window. After it closes, an existing archive goes
            ' through the size check and on to remote sending. ValleRa users skip both.
            If LivelloUtente <> LivelliUtente.ValleRa Then 'non mostro la barra in modalità vallera
                Step1 = "finestra di progresso"
                FinestraDiProgresso.ShowDialog()
                Step1 = "controlla dimensioni prima invio file remoto"
                'controllo dimensioni prima dell'invio remoto
                If File.Exists(DettagliFileProntiStampa(0).DestinazioneFinale) Then ControlloDimensionePrimaInvioFileRemoto(DettagliFileProntiStampa(0).DestinazioneFinale)
            End If

        Catch ex As Exception
            ' The failing stage from Step1 is shown to the user and also logged.
            MessageBox.Show("Errore durante la fase di invio del file:" & Environment.NewLine &
                            Environment.NewLine & "Punto: " & Step1 & Environment.NewLine &
                            "Errore: " & ex.Message, "Errore", MessageBoxButton.OK, MessageBoxImage.Error)
            ScriviLog(MethodBase.GetCurrentMethod.Name & " - " & Step1 & " -" & ex.Message, True)
        End Try

    End Sub

    Private Sub AnnullaInvio_Click(sender As Object, e As RoutedEventArgs) Handles AnnullaInvio.Click

        'svuoto il testo. Al primo invio successivo, il testo sarà copiato sul pannello
        ListaNomiClienti.Text = ""
        ' Clearing the name above means the next send starts with an empty name; the files stay in
        ' the list.
        NascondiFinestraNome()


    End Sub

    Private Sub ZipFileEInviaAHFBGW1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ' Runs on the worker thread. The argument's items are copied into a local list before
        ' ZipInBack.
        Dim DettagliFileProntiStampaBack As New List(Of DettagliFileProntoStampa)
        DettagliFileProntiStampaBack.AddRange(e.Argument)
        ZipInBack(ZipFileEInviaAHFBGW1, DettagliFileProntiStampaBack)

    End Sub

    Private Sub ZipInBack(ByVal Progress As System.ComponentModel.BackgroundWorker, ArgoPass As List(Of DettagliFileProntoStampa))
        ' Sorts files by profile and writes one uncompressed zip per profile into a random temp
        ' folder. It then adds DatiFile.xml, DatiCommessa.xml and an empty numbered entry, packs
        ' everything into a password-protected outer zip at the first item's DestinazioneFinale,
        ' and deletes the temp files. Progress runs 10, up to 80 over files, up to 90 over outer
        ' entries, then 100.
        Try

            ' Without the drop folder it shows a message and returns without an archive.
            If Directory.Exists(My.Settings.CartellaDrop.ToString) = False Then
                MsgBox("Cartella Drop non impostata correttamente")
                Exit Sub
                'Cartella non corretta
            End If

            Dim Ran As New Random

            'creo il nome del file Vallera 
            Dim NomeFileValleRa As String = My.Settings.CartellaDrop.ToString & "\job" & Ran.Next(1000) & ".ValleRa"

            'creazione file zip
            Dim PosOrg, i As Integer
            Dim NomeZip, NomeProfilo, NomeFileZip, NomeZipProfilo, NomeFinaleZip As String
            Dim ListaFileDaCopiare As New List(Of FileZipProfiloDaCopiare)
            'lista che conserva i file da zippare
            Dim DatiDaZippare As New List(Of FileDaZippare)
            Dim LstHotfolder As New List(Of InfoCommessa)
            Dim Percorso As String
            Dim CartellaUtenti As String
            ' A random subfolder of the system temp folder holds the intermediate zips and XML
            ' files.
            CartellaUtenti = Path.GetFullPath(Path.GetTempPath)
            CartellaUtenti = FunzioniCondivise.AssicuraPercorsoBarra(CartellaUtenti) & FunzioniCondivise.AssicuraPercorsoBarra(Path.GetRandomFileName)
            If Not Directory.Exists(CartellaUtenti) Then Directory.CreateDirectory(CartellaUtenti)

            'creo una lista dell'array di profili
            Dim ArrayArgo(ArgoPass.Count - 1) As String
            Dim j, m As Integer
            For j = 0 To ArgoPass.Count - 1
                ArrayArgo(j) = ArgoPass(j).NomeProfilo
            Next
            ' Sorting the profile names puts files of the same profile next to each other, so each
            ' profile's zip can be closed as soon as the name changes.
            Array.Sort(ArrayArgo)

            ' 10 % marks the start, before any file is added.
            Progress.ReportProgress(10)


            For i = 0 To ArrayArgo.Count - 1
                NomeProfilo = ArrayArgo(i)
                ' Names can repeat, so j scans ArgoPass from PosOrg for the next file with that
                ' profile, PosOrg then moves past it, and PosOrg is reset to 0 after each
                ' profile's zip. Example: B, A, B sort to A, B, B. i=0 finds index 1 and the A zip
                ' resets PosOrg; i=1 finds index 0; i=2 scans from 1 and finds index 2.
                j = PosOrg
                Do Until ArgoPass(j).NomeProfilo = ArrayArgo(i) : j = j + 1
                Loop
                PosOrg = j + 1
                ' m counts processed files. Progress after each is 80 / count * m, so 4 files give
                ' 20, 40, 60, 80.
                m = m + 1
                'ottengo il percorso completo del file  da zippare
                Percorso = ArgoPass(j).FoderOrigine + ArgoPass(j).FileOrigine

                ' The entry name is PrefissoTag, the TAG, "_" and the cleaned name; the "_" is
                ' dropped when the cleaned name starts with ".".
                If UsaIdFile Then
                    NomeFileZip = Util.PulisciNomeFile(ArgoPass(j).FileOrigine, FunzioniCondivise.LunghezzaNomeFileOriginale)
                    NomeFileZip = FunzioniCondivise.PrefissoTag & ArgoPass(j).TAG & IIf(NomeFileZip.StartsWith("."), "", "_") & NomeFileZip
                    NomeZip = NomeFileZip
                Else
                    ''ottengo il nome del file da inserire nello zip
                    NomeFileZip = ArgoPass(j).NomeProfilo & SeparaUtente & "1" & SeparaUtente & ArgoPass(j).NomeUtente & SeparaUtente & "2" & SeparaUtente & ArgoPass(j).FileOrigine
                    ' Here the name is profile, "1", user, "2" and original file name, joined by
                    ' SeparaUtente. If it matches an earlier entry from the first separator on,
                    ' per NomiFileUguali, the first two characters of Rnd() * 100 are inserted
                    ' before the file name.
                    NomeZip = ""

                    If DatiDaZippare.Count = 0 Then
                        NomeZip = NomeFileZip
                    End If

                    ' The loop keeps the altered name only when Exit For is reached. Otherwise
                    ' each comparison sets the plain name, so with no collision the plain name
                    ' stands.
                    For Each FileDaZippare As FileDaZippare In DatiDaZippare
                        If NomiFileUguali(NomeFileZip, FileDaZippare.Destinazione) Then
                            ' i nomi file sono uguali, modifico il nome del corrente file
                            NomeZip = ArgoPass(j).NomeProfilo & SeparaUtente & "1" & SeparaUtente & ArgoPass(j).NomeUtente & SeparaUtente & "2" & SeparaUtente & Microsoft.VisualBasic.Left(Rnd() * 100, 2) & ArgoPass(j).FileOrigine
                            Exit For
                        Else
                            NomeZip = NomeFileZip
                        End If
                    Next
                End If

                'TACCAGNO un eventuale secondo giro di zip. Cambio il nome finale del file f.

                If Right(NomeZip, 2) = "ff" Then NomeZip = Microsoft.VisualBasic.Left(NomeZip, Len(NomeZip) - 1)


                ' The name recorded here has already had a final "ff" cut to "f", so ".tiff"
                ' becomes ".tif".
                DatiDaZippare.Add(New FileDaZippare With {.Originale = Percorso, .Destinazione = NomeZip})
                'creare lo zip quando cambia il profilo o quando è l' ultimo profilo
                NomeZip = ""
                NomeZipProfilo = ""


                ' A profile's zip is written when this is the last name or the next sorted name
                ' differs. OrElse stops ArrayArgo(i + 1) from being read past the end.
                If i = ArrayArgo.Count - 1 OrElse Not ArrayArgo(i) = ArrayArgo(i + 1) Then
                    'Creo un file .zip
                    Using ZipFile As New Ionic.Zip.ZipFile
                        ' No compression. UseUnicodeAsNecessary keeps non-ASCII entry names.
                        ZipFile.CompressionLevel = Ionic.Zlib.CompressionLevel.None


                        ZipFile.UseUnicodeAsNecessary = True
                        'ora inserisco tutti i file dentro lo zip
                        For Each FileDaZippare As FileDaZippare In DatiDaZippare
                            ' Each file goes to the zip root (empty directory) and is renamed to
                            ' its computed entry name.
                            ZipFile.AddFile(FileDaZippare.Originale, "").FileName = FileDaZippare.Destinazione
                        Next
                        'svuoto la zip
                        DatiDaZippare.Clear()

                        ' The temporary zip is named after the loop index, for example "3.zip". It
                        ' is unique because each index closes at most one zip.
                        NomeZipProfilo = CartellaUtenti & i & ".zip"
                        'scrivo la zip
                        Me.Dispatcher.Invoke(New AggiornaLabelWIPDelegate(AddressOf AggiornaLabelWIP1), _
                                                            System.Windows.Threading.DispatcherPriority.Normal, _
                                                            "Salva " & ArgoPass(j).NomeProfilo)

                        ' The status update above goes through Dispatcher.Invoke because this code
                        ' runs on the worker thread.
                        ZipFile.Save(NomeZipProfilo)

                        'nome con cui la zip del profilo entra nel file .ValleRa
                        NomeFinaleZip = ArgoPass(j).NomeProfilo & "_" & ArgoPass(j).NomeUtente & ".zip"

                        'una volta zippato elimino tutti i file di quel profilo che ho messo nella zip 
                        PosOrg = 0
                        'elimino le entry
                        ZipFile.RemoveEntries(ZipFile.SelectEntries("*.*"))
                        'memorizzo le informazioni nella lista
                        ListaFileDaCopiare.Add(New FileZipProfiloDaCopiare With {.NomeFinale = NomeFinaleZip,
                                    .StreamZip = NomeZipProfilo})
                    End Using

                End If

                'aggiorno la progress bar quando aggiungo un file da zippare
                ZipFileEInviaAHFBGW1.ReportProgress(80 / ArgoPass.Count * m)

            Next

            'Fine for sui profili che ha portato alla creazione della lista dei file da copiare nello zip finale!


            'creo il file  DatiFile.XML inserisco nella zip i dati estrapolati dalla listview e il file che identifica tutti i profili 

            'La lista che conserva le informazioni statistiche di questa lavorazione
            Dim serializer As New XmlSerializer(GetType(List(Of FileDaStampareCaricati)))
            ' DatiFile.xml is the XML of every listed file, taken from SourceXML of the first
            ' item.
            Dim stream As FileStream = File.Create(CartellaUtenti & "DatiFile.tmp")
            Dim writer As New StreamWriter(stream)
            serializer.Serialize(writer, ArgoPass(0).SourceXML)
            writer.Close()
            ListaFileDaCopiare.Add(New FileZipProfiloDaCopiare With {.NomeFinale = "DatiFile.xml",
                   .StreamZip = CartellaUtenti & "DatiFile.tmp"})

            ' These counts of "Grande" and "Piccolo" items go into DatiCommessa.xml.
            Dim NumeroGrandi, NumeroPiccoli As Integer
            For Each item In ArgoPass
                If item.Formato = "Grande" Then NumeroGrandi = NumeroGrandi + 1
                If item.Formato = "Piccolo" Then NumeroPiccoli = NumeroPiccoli + 1
            Next

            ' A single InfoCommessa carries version, client, counts and contact data, with every
            ' date set to now in short general format and status "Compilato".
            LstHotfolder.Add(New InfoCommessa With {.Versione = VersioneSPQR, .ID = 0,
                                                            .Coda = 1,
                                                            .Alert = False,
                                                            .NomeCliente = ArgoPass(0).NomeUtente,
                                                            .NomeConto = "",
                                                            .Piccolo = NumeroPiccoli,
                                                            .Grande = NumeroGrandi,
                                                            .MinRichiesti = 0,
                                                            .DataCrea = Now.ToString("g"),
                                                            .DataLettura = Now.ToString("g"),
                                                            .DataFineRichiesta = Now.ToString("g"),
                                                            .DataFinePrevista = Now.ToString("g"),
                                                            .StatoCommessa = "Compilato",
                                                            .Prenotato = False,
                                                            .Telefono = ArgoPass(0).Telefono,
                                                            .Email = ArgoPass(0).EMail,
                                                            .Note = ArgoPass(0).Note})

            Dim serializerc As New XmlSerializer(GetType(List(Of InfoCommessa)))
            Dim streamc As FileStream = File.Create(CartellaUtenti & "DatiCommessa.tmp")
            Dim writerc As New StreamWriter(streamc)
            serializerc.Serialize(writerc, LstHotfolder)
            writerc.Close()
            ListaFileDaCopiare.Add(New FileZipProfiloDaCopiare With {.NomeFinale = "DatiCommessa.xml",
                                                                .StreamZip = CartellaUtenti & "DatiCommessa.tmp"})

            'Inseriti anche i dati sul carattere casuale
            Dim CarCas As Integer = Int(Rnd() * 5 + 1)
            ' Int(Rnd() * 5 + 1) gives 1 to 5. An empty entry named with that number plus ".tmp"
            ' goes into the outer zip, and the same number selects the password through
            ' GeneraPassword.
            File.Create(CartellaUtenti & CarCas & ".tmp").Dispose()
            ListaFileDaCopiare.Add(New FileZipProfiloDaCopiare With {.NomeFinale = CarCas & ".tmp",
                                                                .StreamZip = CartellaUtenti & CarCas & ".tmp"})

            'estraggo le informazioni da creare nella zip etichettata Vallera
            Dim TagIterations As Integer = 0

            'creo lo zip finale inserendo all'interno tutti gli zip singoli
            Using ZipFile As New Ionic.Zip.ZipFile
                'setto i parametri dello zip
                ZipFile.CompressionLevel = Ionic.Zlib.CompressionLevel.None
                ZipFile.UseUnicodeAsNecessary = True
                ' The outer zip holds the per-profile zips and the two XML files, uncompressed and
                ' protected by the chosen password.
                ZipFile.Password = GeneraPassword(CarCas)
                'inseriso tutti gli zip e i singoli file
                For Each item As FileZipProfiloDaCopiare In ListaFileDaCopiare
                    ZipFile.AddFile(item.StreamZip, "").FileName = item.NomeFinale
                    TagIterations += 1
                    ' Progress is 80 + 10 / count * k, rounded to Integer. With 4 entries this
                    ' gives about 82, 85, 88, 90.
                    ZipFileEInviaAHFBGW1.ReportProgress(80 + (10 / ListaFileDaCopiare.Count * TagIterations))
                Next
                ' The target path is replaced here by the one computed in InvioCliente_Click.
                NomeFileValleRa = ArgoPass(0).DestinazioneFinale

                Me.Dispatcher.Invoke(New AggiornaLabelWIPDelegate(AddressOf AggiornaLabelWIP1), _
                                                            System.Windows.Threading.DispatcherPriority.Normal, _
                                                            "Salvataggio file .ValleRa")

                ZipFile.Save(NomeFileValleRa)

            End Using

            'cancello tutti i file del tmp
            For Each Dadelete In Directory.GetFiles(CartellaUtenti)
                ' Intermediate files and the temp folder are removed once the outer archive is
                ' saved.
                File.Delete(Dadelete)
            Next
            Directory.Delete(CartellaUtenti)

            Me.Dispatcher.Invoke(New AggiornaLabelWIPDelegate(AddressOf AggiornaLabelWIP1), _
                                                        System.Windows.Threading.DispatcherPriority.Normal, _
                                                        "File ValleRa Completato")
            ZipFileEInviaAHFBGW1.ReportProgress(100)
            'allo scadere del timer cancello il messaggio
            RemoveHandler _timer.Elapsed, AddressOf Me.Handler
            AddHandler _timer.Elapsed, AddressOf Me.Handler
            ' The 6-second interval was set in the constructor.
            _timer.Enabled = True

        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try


    End Sub

    ''' <summary>
    ''' Maps index 1 to 5, the range drawn in ZipInBack, to Pass1 to Pass5.
    ''' </summary>
    Public Function GeneraPassword(ByVal I As Integer) As String
        Select Case I
            Case 1
                Return Pass1
            Case 2
                Return Pass2
            Case 3
                Return Pass3
            Case 4
                Return Pass4
            Case 5
                Return Pass5
        End Select
        Return ""
    End Function

    Public Sub Handler(sender As Object, e As Timers.ElapsedEventArgs)
        ' Runs on a timer thread, hence Dispatcher.Invoke. The empty message makes
        ' AggiornaLabelWIP1 reset the bar and stop the timer.
        Me.Dispatcher.Invoke(New AggiornaLabelWIPDelegate(AddressOf AggiornaLabelWIP1), _
                                                            System.Windows.Threading.DispatcherPriority.Normal, _
                                                            "")

    End Sub

    ''' <summary>
    ''' Writes status text to the main label and to the progress window.
    ''' </summary>
    Public Sub AggiornaLabelWIP1(Messaggio As String)
        TextWIPSupporto.Text = Messaggio
        FinestraDiProgresso.TestoAvanzamento.Text = Messaggio
        ' An empty message marks the end of a job's display: the bar goes back to 0 and the timer
        ' stops.
        If Messaggio = "" Then
            ProgressBarSupporto.Value = 0
            _timer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Compares both names from just after the first SeparaUtente in StrOrig, ignoring the profile
    ''' part before it. "A§1§u§2§x.pdf" and "B§1§u§2§x.pdf" match, because both read "1§u§2§x.pdf"
    ''' from position 3.
    ''' </summary>
    Public Function NomiFileUguali(StrOrig As String, StrInZip As String) As Boolean
        Dim pos As Integer = InStr(StrOrig, SeparaUtente)
        ' With no separator InStr gives 0, so both strings are compared whole.
        If Mid(StrOrig, pos + 1) = Mid(StrInZip, pos + 1) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Raised on the thread that started the worker, so both bars can be set directly.
    ''' </summary>
    Private Sub ZipFileEInviaAHFBGW1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        ProgressBarSupporto.Value = e.ProgressPercentage
        FinestraDiProgresso.BarraFinestraProgresso.Value = e.ProgressPercentage
    End Sub

    Private Sub ButtonInvio_Click(sender As Object, e As RoutedEventArgs) Handles ButtonInvio.Click
        Try
            ScriviLog("Click bottone stampa")
            ' Level 2 blocks the send; level 1 asks for confirmation and stops on No.
            Select Case ProblemaLista
                Case 2
                    MsgBox("Alcuni file nella lista non consentono l'invio in stampa. Per favore rimuovili, correggi i problemi indicati e inseriscili nuovamente in lista.", MsgBoxStyle.Critical)
                    ScriviLog("File non stampabili in lista")
                    Exit Sub
                Case 1
                    If MsgBox("I parametri selezionati al momento del salvataggio di alcuni file presenti nella lista non garantiscono una qualità di stampa ottimale. Proseguire comunque?", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        ScriviLog("Invio in stampa nonostante file non idonei")
                        Exit Sub
                    End If
            End Select

            'carico la listadei nomigiorni
            Dim ListaGiorni As New List(Of Integer)
            ' The day list holds 1 to 31 with "1" preselected. InvioCliente_Click appends the
            ' chosen day to the client name.
            For I As Integer = 1 To 31
                ListaGiorni.Add(I)
            Next
            ListaGiornoNascita.ItemsSource = ListaGiorni
            ListaGiornoNascita.Text = "1"

            'carico la lista dei nomi 
            NomiClienti.Clear()
            ' A missing or unreadable history file only warns, and the name list starts empty.
            Try
                Dim FileNomiClienti As String = PercorsoNomiClienti()
                If File.Exists(FileNomiClienti) Then
                    Dim serializer As New XmlSerializer(GetType(List(Of String)))
                    Using fstream As New StreamReader(FileNomiClienti)
                        NomiClienti.AddRange(serializer.Deserialize(fstream))
                    End Using
                End If
            Catch ex As Exception
                MessageBox.Show("Errore caricamento storico nome cliente: " & ex.Message, "Errore non bloccante", MessageBoxButton.OK, MessageBoxImage.Warning)
            End Try
            ' Setting ItemsSource to Nothing first makes the combo re-read the list, since the
            ' same List instance is assigned again.
            ListaNomiClienti.ItemsSource = Nothing
            ListaNomiClienti.ItemsSource = NomiClienti


            MostraFinestraNome()

        Catch ex As Exception
            ScriviLog("Errore invio:" & Environment.NewLine & ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' File dello storico dei nomi cliente: nella cartella condivisa, se abilitata ed esistente,
    ''' altrimenti nella cartella dati dell'utente.
    ''' </summary>
    Private Function PercorsoNomiClienti() As String
        Dim CartellaUtenti As String
        ' The shared folder is used only when the option is on and the folder exists at call time.
        ' Otherwise the file sits in the user's application data.
        If My.Settings.AbilitaCartellaNomeClienti And Directory.Exists(My.Settings.CartellaNomeClienti.ToString) Then
            CartellaUtenti = FunzioniCondivise.AssicuraPercorsoBarra(My.Settings.CartellaNomeClienti.ToString)
        Else
            CartellaUtenti = FunzioniCondivise.AssicuraPercorsoBarra(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData)
        End If
        Return CartellaUtenti & "NomeUtenti.tmp"
    End Function

    '*****************************************************************************************************
    'Messaggi informativi
    '*****************************************************************************************************

    Public Sub TraduttoreSintesi()
        Try
            Dim MessaggioSintetico As String
            Dim Tot, Piccoli, Grandi, NonSt As Integer
            Dim Alert As Boolean
            ' Counts files per machine format and builds the one-line summary shown under the
            ' list.
            Tot = 0 : Piccoli = 0 : Grandi = 0 : NonSt = 0 : Alert = False
            Tot = Source.Count : Alert = False
            For Each item As FileDaStampareCaricati In Source
                ' Files whose machine format is neither "Grande", "Piccolo" nor "NonSt" count as
                ' without profile. A single "NonSt" file jumps straight to the unprintable
                ' message.
                Select Case item.FormatoMacchina
                    Case "Grande"
                        Grandi = Grandi + 1
                    Case "Piccolo"
                        Piccoli = Piccoli + 1
                    Case "NonSt"
                        MessaggioSintetico = "Sono stati inseriti dei file che non possono essere stampati, rimuoverli prima di procedere"
                        GoTo MostraSintesi
                    Case Else
                        NonSt = NonSt + 1
                End Select
                If item.Alert <> "" Then Alert = True
            Next
            Select Case Tot
                Case 0
                    MessaggioSintetico = "Nessun file nella lista"
                    GoTo MostraSintesi
                Case 1
                    MessaggioSintetico = "1 file inserito "
                    If Grandi > 0 Then
                        MessaggioSintetico = MessaggioSintetico & "di grande formato"
                    ElseIf Piccoli > 0 Then
                        MessaggioSintetico = MessaggioSintetico & "di piccolo formato"
                    ElseIf NonSt > 0 Then
                        MessaggioSintetico = MessaggioSintetico & "a cui non è stato associato un profilo di stampa"
                    End If
                Case Else
                    ' With 3 files, 2 "Piccolo" and 1 "Grande", this builds "3 file inseriti di
                    ' cui: 2 di piccolo formato 1 di grande formato ". The trailing space is then
                    ' cut and a period added.
                    MessaggioSintetico = Tot & " file inseriti di cui: "

                    If Piccoli > 0 Then MessaggioSintetico = MessaggioSintetico & Piccoli & " di piccolo formato "

                    If Grandi > 0 Then MessaggioSintetico = MessaggioSintetico & Grandi & " di grande formato "

                    If NonSt > 0 Then MessaggioSintetico = MessaggioSintetico & NonSt & " senza un profilo selezionato "
                    ' Removes the trailing space left by the last added part.
                    MessaggioSintetico = Mid(MessaggioSintetico, 1, Len(MessaggioSintetico) - 1)

            End Select
            MessaggioSintetico = MessaggioSintetico & "."
            ' The alert sentence is added when any item scanned has a non-empty Alert.
            If Alert Then
                MessaggioSintetico = MessaggioSintetico & " Ci sono inoltre alcuni file che hanno caratteristiche non perfettamente idonee alla stampa."
            End If

MostraSintesi:
            Sintesi.Text = MessaggioSintetico
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try

    End Sub


    '*****************************************************************************************************
    'GESTIONE DELLE CARTELLE
    '*****************************************************************************************************

    ''' <summary>
    ''' Pulsante che apre la Browse Folder per la cartella dei file .ValleRa
    ''' </summary>
    Private Sub SfogliaDrop_Click(sender As Object, e As RoutedEventArgs) Handles SfogliaDrop.Click

        SfogliaPerDrop()

    End Sub

    ''' <summary>
    ''' Returns True only when a folder is chosen. It writes the text box and the setting without
    ''' calling Save, and InvioCliente_Click calls it in a loop until the folder exists.
    ''' </summary>
    Public Function SfogliaPerDrop() As Boolean
        Try
            Dim dlg As New System.Windows.Forms.FolderBrowserDialog
            dlg.Description = "Selezionare la cartella di default in cui creare i file pronti per la stampa .ValleRa"
            Dim Result As System.Windows.Forms.DialogResult = dlg.ShowDialog()
            If Result = Forms.DialogResult.OK Then
                InputPercorsoDrop.Text = dlg.SelectedPath
                My.Settings.CartellaDrop = dlg.SelectedPath
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Pulsante che apre la Browse Folder per la cartella condivisa dei nomi clienti
    ''' </summary>
    Private Sub SfogliaNomeClienti_Click(sender As Object, e As RoutedEventArgs) Handles SfogliaNomeClienti.Click

        ' The chosen folder only goes into the text box. InvioCliente_Click copies it to the
        ' settings when it saves a new client name.
        Try
            Dim dlg As New System.Windows.Forms.FolderBrowserDialog
            dlg.Description = "Selezionare la cartella in cui condividere i Nomi dei Clienti inseriti"
            Dim Result As System.Windows.Forms.DialogResult = dlg.ShowDialog()
            If Result = Forms.DialogResult.OK Then
                InputNomeClienti.Text = dlg.SelectedPath
            End If
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)

        End Try

    End Sub

    ''' <summary>
    ''' Routine che scrive nel logFile il messaggio passato come parametro
    ''' </summary>
    ''' <remarks>Se richiesto, il messaggio viene anche mostrato all'utente</remarks>
    Public Sub ScriviLog(ByVal Frase As String)
        ScriviLog(Frase, False)
    End Sub

    ''' <summary>
    ''' Each call opens the log, appends one timestamped line and closes it, and any write error is
    ''' ignored. With Popup True the text also appears in an error box, even when writing failed.
    ''' </summary>
    Public Sub ScriviLog(ByVal Frase As String, Popup As Boolean)
        Try

            Dim objWriter As System.IO.StreamWriter
            objWriter = System.IO.File.AppendText(NomeCompletoFileLog)
            'Scrive all'interno del file
            objWriter.WriteLine(Now & " " & Frase)
            objWriter.Close()
        Catch

        End Try
        ' Shown after the write attempt, so the log line exists before the modal box blocks.
        If Popup = True Then System.Windows.MessageBox.Show(Frase, "ERRORE", MessageBoxButton.OK, MessageBoxImage.Error)
    End Sub


    '****************************************************************************************************
    'METODI PER LA GESTIONE DEI PROFILI E DEI FILE
    '****************************************************************************************************

    ''' <summary>
    ''' Aggiunta di file corrispondenti in cui sono necessarie delle impostazioni di default
    ''' </summary>
    Private Sub MNUI_NomeFile_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MNUI_NomeFile.Click

        ' Unlike ApriExp, this dialog has no filter. The whole batch goes through the file-name
        ' check and the extension classification.
        Dim dlg As New Microsoft.Win32.OpenFileDialog
        With dlg
            .Multiselect = True
            Dim result = dlg.ShowDialog()
            If result = True Then
                AggiungiFile(.FileNames)
            End If
        End With

    End Sub 'MNUI_NomeFile_Click 

    'Gestore eventi riguardante al conta numero di pagine quando è selezionato CTRL+P
    Public Sub ContaPagineSelezionati()
        ' Adds Pagine only for selected files where it is numeric; the others add nothing.
        Dim nr As Integer
        Try
            nr = 0
            For Each Singolo As FileDaStampareCaricati In ListaFile.SelectedItems
                If IsNumeric(Singolo.Pagine) Then
                    nr = nr + Singolo.Pagine
                End If
            Next
            MsgBox("Numero pagine selezionate " & nr)
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try

    End Sub 'ContaPagineSelezionati

    Private Sub MainWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' InChiusura is set before the progress window is closed and the exit is logged.
        InChiusura = True
        FinestraDiProgresso.Close()
        ScriviLog("Chiusura SPQR")
        Me.Close()
    End Sub

    Protected Sub TuttiPulsantiVisibili()
        ' Undoes the Hidden set by Profilo on every quick button and hides ButtonAltriProfili,
        ' since the level has already been raised.
        ButtonHF01.Visibility = Visibility.Visible
        ButtonHF02.Visibility = Visibility.Visible
        ButtonHF03.Visibility = Visibility.Visible
        ButtonHF04.Visibility = Visibility.Visible
        ButtonHF05.Visibility = Visibility.Visible
        ButtonHF06.Visibility = Visibility.Visible
        ButtonHF07.Visibility = Visibility.Visible
        ButtonHF08.Visibility = Visibility.Visible
        ButtonHF09.Visibility = Visibility.Visible
        ButtonHF10.Visibility = Visibility.Visible
        ButtonHF11.Visibility = Visibility.Visible
        ButtonHF51.Visibility = Visibility.Visible
        ButtonHF52.Visibility = Visibility.Visible
        ButtonHF53.Visibility = Visibility.Visible
        ButtonHF54.Visibility = Visibility.Visible
        ButtonHF55.Visibility = Visibility.Visible
        ButtonHF56.Visibility = Visibility.Visible
        ButtonHF57.Visibility = Visibility.Visible
        ButtonHF58.Visibility = Visibility.Visible
        ButtonHF59.Visibility = Visibility.Visible
        ButtonHF60.Visibility = Visibility.Visible
        ButtonHF61.Visibility = Visibility.Visible
        ButtonAltriProfili.Visibility = Visibility.Hidden
    End Sub

    Protected Sub AbilitaFunzioniPerUtente()

        StatoUtente()

        ' Both Avanzato and ValleRa pass this test. Going back to Normale does not hide the
        ' buttons again, because nothing here sets them Hidden.
        If LivelloUtente > LivelliUtente.Normale Then
            'Rendo visibili TUTTI i pulsanti anche se utente non completamente avanzato
            TuttiPulsantiVisibili()
        End If
        ' The admin menu and its separator are visible only at ValleRa level, and collapsed
        ' otherwise.
        MNU_Admin.Visibility = IIf(LivelloUtente = LivelliUtente.ValleRa, Visibility.Visible, Visibility.Collapsed)
        SEP_Menu_Amministrativo.Visibility = MNU_Admin.Visibility

    End Sub


    Private Sub ButtonAltriProfili_Click(sender As Object, e As RoutedEventArgs) Handles ButtonAltriProfili.Click
        Try
            ' The input is hashed as UTF-8 bytes with SHA-256 and written as uppercase hex without
            ' dashes, then compared with the two fingerprints in the settings.
            Dim Psw As String = InputBox("Inserire la password per attivare i profili di stampa avanzati")
            'le password sono confrontate tramite la loro impronta SHA-256, conservata nelle impostazioni
            Dim Impronta As String = BitConverter.ToString(System.Security.Cryptography.SHA256.Create.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Psw))).Replace("-", "")
            ' The ValleRa level is saved to settings and persists. The Avanzato level lasts only
            ' for this session.
            If Impronta = My.Settings.ImprontaPswAvanzato Or Impronta = My.Settings.ImprontaPswValleRa Then
                If Impronta = My.Settings.ImprontaPswValleRa Then
                    My.Settings.UtenteValleRa = True
                    My.Settings.Save()
                    LivelloUtente = LivelliUtente.ValleRa
                    ChkUtenteValleRa.IsChecked = True
                    AbilitaFunzioniPerUtente()
                    MsgBox("Profilo utente ValleRa inserito. Si ricorda che la psw da fornire al cliente per passare a utente avanzatonon è quella appena inserita, bensì quella per utente avanzato")
                Else
                    LivelloUtente = LivelliUtente.Avanzato
                    AbilitaFunzioniPerUtente()
                End If
            Else
                MsgBox("La password inserita è errata")
            End If
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try
    End Sub
    Private Sub MNUI_SelezionaFileProfili_Click(sender As Object, e As RoutedEventArgs) Handles MNUI_SetFileProfili.Click
        ' Stores and saves the path. Profiles are read only in the constructor, hence the offer to
        ' close.
        Dim dlg As New Microsoft.Win32.OpenFileDialog
        dlg.Filter = "File dati vallera|*.dati|Tutti i file|*.*"
        Dim result = dlg.ShowDialog()
        If result = True Then
            My.Settings.PercorsoFileProfili = dlg.FileName
            My.Settings.Save()
            Dim AzioneDaFare As MessageBoxResult = MessageBox.Show("Percorso file profili impostato a:" & Environment.NewLine &
                                                  Environment.NewLine & My.Settings.PercorsoFileProfili &
                                                  Environment.NewLine & Environment.NewLine &
                                                  "Il file sarà letto alla prossima esecuzione di Sprint. Chiudo l'applicazione?",
                                                   "Modificata impostazione", MessageBoxButton.YesNo, MessageBoxImage.Warning)
            If AzioneDaFare = MessageBoxResult.Yes Then Close()
        End If

    End Sub

    Private Sub MNUI_DeSelezionaFileProfili_Click(sender As Object, e As RoutedEventArgs) Handles MNUI_UnSetFileProfili.Click
        ' Clearing the path makes the next start fall back to the embedded resource when the web
        ' read fails.
        If My.Settings.PercorsoFileProfili = "" Then
            MessageBox.Show("Non è impostato alcun percorso esterno per il file dei profili", "Profili")
            Exit Sub
        End If
        Dim AzioneDaFare As MessageBoxResult = MessageBox.Show("Percorso file profili impostato a:" & Environment.NewLine &
                                                  Environment.NewLine & My.Settings.PercorsoFileProfili &
                                                  Environment.NewLine & Environment.NewLine &
                                                  "Vuoi azzerare questa impostazione?",
                                                   "Passa a profilo interno", MessageBoxButton.YesNo, MessageBoxImage.Question)
        If AzioneDaFare = MessageBoxResult.Yes Then
            My.Settings.PercorsoFileProfili = ""
            My.Settings.Save()
            AzioneDaFare = MessageBox.Show("Percorso file profili esterno azzerato" & Environment.NewLine &
                                                  Environment.NewLine &
                                                  "I profili interni sarnno letto alla prossima esecuzione di Sprint. Chiudo l'applicazione?",
                                                   "Modificata impostazione", MessageBoxButton.YesNo, MessageBoxImage.Warning)
            If AzioneDaFare = MessageBoxResult.Yes Then Close()
        End If
    End Sub



    Private Sub ButtonGomma_Click(sender As Object, e As RoutedEventArgs) Handles ButtonGomma.Click
        ' Same action as the delete shortcut.
        RimuoviFileLista()
    End Sub



    Public Sub ControlloDimensionePrimaInvioFileRemoto(FileValleRa As String)
        'recupiamo la dimensione del file vallera chiuso
        Dim File1 As New IO.FileInfo(FileValleRa)
        ' Length divided by 1024 * 1024 gives the size in MB as a Double.
        Dim FileLen = File1.Length / (1024 * 1024)

        ' Below 20 MB the file goes straight to the send window, from 20 up to 500 MB the user is
        ' asked first, and 500 MB or more is only refused. A 30 MB file asks.
        If FileLen < 20 Then
            'invio automatico
            ApriFinestraInvioRemoto(FileValleRa)
        ElseIf FileLen < 500 Then
            'avviso ed invio automatico
            If MsgBox("L'ordine di stampa è stato creato ma sembra essere molto grande. Procedere comunque con l'invio online? L'operazione potrebbe richiedere molto tempo.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then ApriFinestraInvioRemoto(FileValleRa)
        Else
            MsgBox("L'ordine di stampa generato ha delle dimensioni che non ne consentono l'invio online." &
                   "Si prega di consegnarlo direttamente al centro stampa.")
        End If

    End Sub
    '*****************************************************************************************************
    'Gestione dell'invio del file .VALLERA al centro stampa
    '*****************************************************************************************************
    Protected WithEvents invio As InvioFile = Nothing
    ''' <summary>
    ''' Runs the upload. Being WithEvents, its DoWork, ProgressChanged and RunWorkerCompleted are
    ''' handled through Handles clauses below.
    ''' </summary>
    Protected WithEvents ModuloInvio As New BackgroundWorker
    ''' <summary>
    ''' Passes the path from ApriFinestraInvioRemoto to ModuloInvio_DoWork, which clears it when
    ''' done.
    ''' </summary>
    Protected FileDaInviare As String = ""
    Public Sub ApriFinestraInvioRemoto(PercorsoFileValleRa As String)

        Try
            ' ReportProgress needs WorkerReportsProgress; the invio.Avanzamento handler and DoWork
            ' both call it.
            ModuloInvio.WorkerReportsProgress = True
            'Creo e Mostro la finestra di invio al centro stampa
            Dim FinestraInvio As New FinestraInvioRemoto
            ScriviLog("Apertura Invio remoto")
            'specifico dati 
            FinestraInvio.FileValleRa = PercorsoFileValleRa
            FinestraInvio.Pass1 = Pass1
            FinestraInvio.Pass2 = Pass2
            FinestraInvio.Pass3 = Pass3
            FinestraInvio.Pass4 = Pass4
            FinestraInvio.Pass5 = Pass5
            ' ShowDialog blocks until the window closes; RichiestaInvio is read afterwards.
            FinestraInvio.ShowDialog()
            FinestraInvio.Close()
            'verifica se è richiesto invio
            If FinestraInvio.RichiestaInvio Then
                'imposta e verifica connessione
                If invio Is Nothing Then invio = New InvioFile
                ' One InvioFile is kept for all sends, and the connection is checked before each
                ' upload.
                If invio.VerificaConnessione Then
                    'invio il file su thread separato
                    FileDaInviare = PercorsoFileValleRa
                    'avvio il backgroundworker che invia in rete il file prodotto
                    ModuloInvio.RunWorkerAsync()
                    ' The modal window opens after the worker starts. ModuloInvio_ProgressChanged
                    ' closes it at 100 %, and Esito False is treated as user cancellation, which
                    ' sets invio.Interrompi.
                    With FinestraDiProgresso
                        .Title = "Invio del file ValleRa al Centro Stampa"
                        .TestoPrincipale.Text = "Invio del file ValleRa in corso"
                        .TestoAvanzamento.Text = ""
                        .BarraFinestraProgresso.Value = 0
                        .ButtonAnnulla.Visibility = Visibility.Visible
                        .ShowDialog()
                        'verifica se l'utente ha annullato il processo remoto
                        If .Esito = False Then
                            'invio annullato. devo notificare che tutto il file .vallera va cancellato
                            invio.Interrompi = True
                            MsgBox("Invio del file annullato", MsgBoxStyle.Exclamation, "sPrint")
                        Else
                            'processo completato con successo informo l'utente e predispogo pagina finale
                            Dim FI As New FinestraFineInvio
                            ' Each link of the end window is set only when the centre provides
                            ' that value.
                            If CentroSelezionato.CollegamentoFBK <> "" Then FI.LinkFBK.NavigateUri = New Uri(CentroSelezionato.CollegamentoFBK)
                            If CentroSelezionato.CollegamentoGOOGLE <> "" Then FI.LinkGoogle.NavigateUri = New Uri(CentroSelezionato.CollegamentoGOOGLE)
                            If CentroSelezionato.IndirizzoMail <> "" Then FI.LinkMail.NavigateUri = New Uri(CentroSelezionato.IndirizzoMail)
                            If CentroSelezionato.NumeroTelefono <> "" Then FI.LinkTelefono.NavigateUri = New Uri(CentroSelezionato.NumeroTelefono)
                            FI.ShowDialog()
                        End If
                    End With
                Else
                    MessageBox.Show("Impossibile inizializzare l'invio: " & invio.errore, "Impossibile inviare", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ScriviLog("Errore Invio remoto " & ex.Message)
        End Try

    End Sub

    Private Sub ModuloInvio_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles ModuloInvio.DoWork
        ' Runs on the worker thread. The start time feeds the remaining-time estimate, and a
        ' successful invia reports 100 %, which closes the progress window.
        InizioInvio = Now
        If invio.invia(FileDaInviare, CentroSelezionato.Codice) Then
            ModuloInvio.ReportProgress(100)
        Else
            MessageBox.Show("Terminato con errore """ & invio.errore & """")
        End If
        FileDaInviare = ""
    End Sub

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Protected InizioInvio As DateTime

    Private Sub ModuloInvio_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles ModuloInvio.ProgressChanged
        Dim tempoImpegato As TimeSpan = Now - InizioInvio
        Dim perc As Double = e.ProgressPercentage / 100.0
        ' Total time is estimated as elapsed time divided by the completed fraction, floored at
        ' 0.01. At 25 % after 30 s the total is 120 s, shown as "00:01:30" remaining.
        Dim tempoTotalePreviso As TimeSpan = New TimeSpan(tempoImpegato.Ticks / If(perc < 0.01, 0.01, perc))

        FinestraDiProgresso.TestoAvanzamento.Text = e.ProgressPercentage.ToString & " % - rimanente " & (tempoTotalePreviso - tempoImpegato).ToString("hh\:mm\:ss")
        FinestraDiProgresso.BarraFinestraProgresso.Value = e.ProgressPercentage

        If e.ProgressPercentage >= 100 Then
            ' The title check keeps this from closing the window while it shows the
            ' archive-building phase.
            If FinestraDiProgresso.Title = "Invio del file ValleRa al Centro Stampa" Then FinestraDiProgresso.Close()
        End If
    End Sub

    Private Sub ModuloInvio_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles ModuloInvio.RunWorkerCompleted
        FinestraDiProgresso.TestoAvanzamento.Text = "Upload finished."
        ' Any error left in invio is shown once the worker ends.
        If invio.errore <> "" Then MessageBox.Show("Invio non terminato: " & invio.errore, "Non terminato", MessageBoxButton.OK, MessageBoxImage.Warning)
    End Sub

    '*****************************************************************************************************
    'GESTIONE DELL'AGGIORNAMENTO AUTOMATICO
    '*****************************************************************************************************

    Protected Sub EliminaSetupScaricato()
        ' Removes an earlier download, so DownloadFile writes a fresh installer.
        If My.Computer.FileSystem.FileExists(PercorsoSetupTemp) Then My.Computer.FileSystem.DeleteFile(PercorsoSetupTemp)
    End Sub
    ''' <summary>
    ''' testing della connessione internet: verifica connessione internet e validità del METODO remoto.
    ''' </summary>
    Private Sub MNUI_TestConnessione_Click(sender As Object, e As RoutedEventArgs)
        Dim Messaggio As String = "Questo test serve per verificare che funzioni correttamente la connessione con il servizio remoto di ValleRa." &
                                  Environment.NewLine & Environment.NewLine &
                                  "Premendo il pulsante OK sarà effettuata una connessione al servizio remoto: eventuali errori o timeout potrebbero essere dovuti, tra le altre possibili cause, a problemi di connessione internet, al firewall, all'antivirus "

        If MessageBox.Show(Messaggio, "Test connessione", MessageBoxButton.OKCancel, MessageBoxImage.Information) = MessageBoxResult.OK Then
            'l'utente ha deciso di proseguire con il test
            Try
                ScriviLog("Inizo test ora")
                ' A reply starting with "OK" counts as success and the rest, trimmed, is the
                ' server time. Any other reply is shown as a remote error.
                Dim Risultato As String = wsValleRa.OraServer
                ScriviLog("Test ora: " & Risultato)
                If Risultato.StartsWith("OK") Then
                    MessageBox.Show("Test OK, l'orario del server è:" & Environment.NewLine & Environment.NewLine & Risultato.Remove(0, 2).Trim, "Test connessione", MessageBoxButton.OK, MessageBoxImage.Information)
                Else
                    MessageBox.Show("Servizio remoto contattatto con successo, ma ha fornito il seguente errore:" & Environment.NewLine & Environment.NewLine & Risultato & Environment.NewLine & Environment.NewLine & "Segnalare il problema a ValleRa", "Test connessione", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            Catch ex As Exception
                MessageBox.Show("Errore nel contattare il servizio remoto:" & Environment.NewLine & Environment.NewLine & ex.Message & Environment.NewLine & Environment.NewLine & "Segnalare il problema a ValleRa", "Test connessione", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If

    End Sub

    Private Sub MNUI_CartellaLog_Click(sender As Object, e As RoutedEventArgs)
        If MessageBox.Show("Clicca OK per aprire la cartella che contiene il file di log:" & Environment.NewLine & Environment.NewLine & NomeCompletoFileLog, "Cartella log", MessageBoxButton.OKCancel, MessageBoxImage.Information) = MessageBoxResult.OK Then
            ' Process.Start on a folder path opens it in the shell's file browser.
            Dim percorso As String = IO.Path.GetDirectoryName(NomeCompletoFileLog)
            Process.Start(percorso)
        End If
    End Sub


    Private Sub Button_Click_1(sender As Object, e As RoutedEventArgs)

    End Sub


    '*****************************************************************************************************
    'GESTIONE DELL'AGGIORNAMENTO AUTOMATICO
    '*****************************************************************************************************

    Protected Function PercorsoSetupTemp() As String
        ' The installer always goes to the same file name in the temp folder, so each update
        ' overwrites the last.
        Return My.Computer.FileSystem.SpecialDirectories.Temp & "\sprintsetup.msi"
    End Function

    Protected Sub AggiornaSprint()
        Try

            ' The local version is compared with the one the web service reports.
            Dim versioneAttuale As Version = Reflection.Assembly.GetEntryAssembly().GetName().Version

            Dim versioneServer As String = wsValleRa.VersioneAttualeSprint

            ' The server string is parsed by Version. A malformed value throws and ends up in the
            ' non-blocking warning below.
            Dim VersioneOnLine As New Version(versioneServer)

            If VersioneOnLine > versioneAttuale Then
                Dim Messaggio As String = "Disponibile una nuova versione di sPrint" & Environment.NewLine &
                                          Environment.NewLine & "     versione corrente: " & versioneAttuale.ToString &
                                          Environment.NewLine & "     versione disponibile: " & VersioneOnLine.ToString &
                                          Environment.NewLine & Environment.NewLine & "Vuoi procedere con l'aggiornamento?"
                If MessageBox.Show(Messaggio, "Nuova versione disponibile", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                    'cancello il setup se presente sulla cartella temporanea
                    EliminaSetupScaricato()
                    'scaricamento del setup nella cartella temporanea
                    Dim myWebClient As New WebClient
                    ' After downloading, the installer is started and the window closed, so the
                    ' update can replace the program.
                    myWebClient.DownloadFile(wsValleRa.UrlDownloadSprint, PercorsoSetupTemp)

                    If My.Computer.FileSystem.FileExists(PercorsoSetupTemp) Then
                        Process.Start(PercorsoSetupTemp)
                    End If
                    Close()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Verifica disponbilità nuovi aggironamenti: errore (non bloccante):" & Environment.NewLine & Environment.NewLine & ex.Message, "Aggiornamento automatico", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

    End Sub

    Private Sub ButtonFAQ_Click(sender As Object, e As RoutedEventArgs) Handles ButtonFAQ.Click
        Try
            MessageBox.Show(Util.ProssimoIdFile)
            ' The FAQ is sprintfaq.pdf in the application folder, opened with the program
            ' associated with PDF files.
            Dim nomefile As String = FunzioniCondivise.AssicuraPercorsoBarra(System.AppDomain.CurrentDomain.BaseDirectory) & "sprintfaq.pdf"

            Dim myProcess As New System.Diagnostics.Process()
            myProcess.StartInfo = New System.Diagnostics.ProcessStartInfo(nomefile)
            myProcess.Start()

        Catch ex As Exception
            MsgBox("Impossibile aprire il file pdf", MsgBoxStyle.Exclamation)
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)

        End Try
    End Sub

    Public Sub EsportaCartellaLog()
        Try
            Dim dlg As New System.Windows.Forms.FolderBrowserDialog
            dlg.Description = "Selezionare la cartella in cui esportare i file di log"
            Dim Result As System.Windows.Forms.DialogResult = dlg.ShowDialog()

            If Result = Forms.DialogResult.OK Then
                ScriviLog("Esportazione log " & dlg.SelectedPath)
                ' The whole log folder is copied into a LogSprint subfolder of the chosen folder.
                FileIO.FileSystem.CopyDirectory(PercorsoCartellaLog, FunzioniCondivise.AssicuraPercorsoBarra(dlg.SelectedPath) & "LogSprint")
            End If
        Catch ex As Exception
            ScriviLog(MethodBase.GetCurrentMethod.Name & Environment.NewLine & ex.Message, True)
        End Try

    End Sub

    Private Sub invio_Avanzamento(percentuale As Integer) Handles invio.Avanzamento
        ' Forwards upload progress through ReportProgress, so ModuloInvio_ProgressChanged updates
        ' the window on the UI thread.
        ModuloInvio.ReportProgress(percentuale)
    End Sub

    Private Sub ws_VersioneAttualeSprintCompleted(sender As Object, e As VersioneAttualeSprintCompletedEventArgs) Handles _wsValleRa.VersioneAttualeSprintCompleted
        ' Handles the asynchronous version reply of the SOAP client, if that call is made.
        MessageBox.Show("Versione attuale sprint: " & e.Result)
    End Sub

    Private Sub MNUI_UtenteValleRa_Click(sender As Object, e As RoutedEventArgs) Handles MNUI_UtenteValleRa.Click

        ' Flips the check mark, saves it, and sets the level to ValleRa or Normale, never
        ' Avanzato, then applies it.
        MNUI_UtenteValleRa.IsChecked = Not MNUI_UtenteValleRa.IsChecked
        My.Settings.UtenteValleRa = MNUI_UtenteValleRa.IsChecked
        My.Settings.Save()
        If My.Settings.UtenteValleRa Then
            LivelloUtente = LivelliUtente.ValleRa
        Else
            LivelloUtente = LivelliUtente.Normale
        End If
        MessageBox.Show("L'applicazione si avvierà in modo utente " & IIf(My.Settings.UtenteValleRa, "ValleRa", "normale"))
        AbilitaFunzioniPerUtente()

    End Sub

    Private Sub MNUI_CartellaDrop_Click(sender As Object, e As RoutedEventArgs) Handles MNUI_CartellaDrop.Click
        Dim folderBrowser As New System.Windows.Forms.FolderBrowserDialog
        Try
            ' Preselects the saved folder; any error doing so is ignored.
            folderBrowser.SelectedPath = My.Settings.CartellaDrop
        Catch
        End Try
        If folderBrowser.ShowDialog() = Forms.DialogResult.OK Then
            My.Settings.CartellaDrop = folderBrowser.SelectedPath
            My.Settings.Save()
        End If
    End Sub

    Protected Sub BtnPiuCopie_Click(sender As Object, e As RoutedEventArgs)
        CambiaCopie(sender, 1)
    End Sub

    Protected Sub BtnMenoCopie_Click(sender As Object, e As RoutedEventArgs)
        CambiaCopie(sender, -1)
    End Sub

    Protected Sub BtnScriviCopie_Click(sender As Object, e As RoutedEventArgs)
        CambiaCopie(sender)
    End Sub

    ''' <summary>
    ''' The row comes from the button's Tag. With Incremento the copies change by that amount;
    ''' without it the user types a value, and non-numeric input is ignored.
    ''' </summary>
    Protected Sub CambiaCopie(btn As Button, Optional Incremento As Integer? = Nothing)
        Dim riga As DataGridRow = DirectCast(btn.Tag, DataGridRow)
        If Not riga Is Nothing Then
            Dim fileDaStampare As FileDaStampareCaricati = riga.Item
            If Incremento.HasValue Then
                fileDaStampare.Copie += Incremento
            Else
                Try
                    Dim nuovValore As String = InputBox("Inserisci il numero di copie:", "Numero copie", fileDaStampare.Copie.ToString)
                    If Not nuovValore = "" Then fileDaStampare.Copie = CInt(nuovValore)
                Catch ex As Exception
                End Try
            End If
            ' Copies never go below 1: pressing minus at 1 gives 0, which is set back to 1.
            If fileDaStampare.Copie < 1 Then fileDaStampare.Copie = 1
            ListaFile.Items.Refresh()
        End If
    End Sub

End Class 'MAINWINDOW
