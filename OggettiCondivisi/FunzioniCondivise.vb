' Shared helpers used across programs. One sends a start-up report with the machine address and
' external IP to a web service, skipped while debugging. Two parse "AxB" size strings, ordering
' the two numbers into larger and smaller and testing them against fixed limits, to give either a
' length or a filled-in GiudizioFormatoFile. The rest pad strings and paths, look up a
' CentroStampa from a fixed table by ID, and cut a customer name out of a file name using the
' divider constants. FileStampato and ClienteStampato only carry data.
Imports System.Text.RegularExpressions
Imports System.Net

Public Module FunzioniCondivise
    ''' <summary>
    ''' The dividers are located with InStr in NomeClienteDaNomeFile; note that DivisoreTagFile has
    ''' the same text as DivisoreUtenteFile.
    ''' </summary>
    Public Const DivisoreProfiloUtente = "§1§"
    Public Const DivisoreUtenteFile = "§2§"
    Public Const DivisoreProfiloTag = "§I§"
    Public Const DivisoreTagFile = "§2§"
    Public Const DivisoreUtenteFileVecchioCruscotto = "§"

    Public Const PrefissoTag As String = "dpt"
    Public Const LunghezzaTag As Integer = 8
    Public Const LunghezzaNomeFileOriginale As Integer = 20

    ''' <summary>
    ''' True only while a debugger is attached to the process, whatever the build configuration.
    ''' </summary>
    Public ReadOnly Property ModalitaDebug() As Boolean
        Get
            Return Debugger.IsAttached
        End Get
    End Property

#Region "Funzioni Report errori"
    ''' <summary>
    ''' Returns "OK" when the report is sent or skipped under a debugger, otherwise the message of
    ''' the exception that stopped it, so callers can tell success only by comparing with "OK".
    ''' </summary>
    Public Function InvioReportProgramma(Programma As String, Versione As String, IndirizzoMAC As String) As String

        If Not ModalitaDebug Then
            Try
                Dim destinatario As String = "suite.log@centrostampa.example"
                Dim mittente As String = "suite.log@centrostampa.example"
                Dim Soggetto As String = Programma & " " & Versione & " avviato da " & IndirizzoMAC
                Dim Corpo As String = Programma & " " & Versione
                Corpo = Corpo & vbLf & Now()
                Corpo = Corpo & vbLf & IndirizzoMAC
                ' The body lines are separated by vbLf: name and version, current time, the
                ' address passed in, then the external IP, which is an empty line when the lookup
                ' fails.
                Corpo = Corpo & vbLf & GetExternalIp()

                Dim myService As New it.vallera.services.ValleRaDiagnostic
                myService.UseDefaultCredentials = True
                myService.PreAuthenticate = True

                ' Assigning explicit credentials here replaces the default credentials that
                ' UseDefaultCredentials put in place just above.
                myService.Credentials = New System.Net.NetworkCredential("<utente>", "<password>")
                myService.send(destinatario, mittente, Soggetto, Corpo)


            Catch ex As Exception
                Return ex.Message
            End Try
        End If

        Return "OK"

    End Function

#End Region

    ''' <summary>
    ''' Takes the first dotted group of 1 to 3 digits found in the downloaded page; any failure,
    ''' including a page with no match (indexing an empty match collection throws), gives "".
    ''' </summary>
    Private Function GetExternalIp() As String
        Try
            Dim extIP As String = (New WebClient()).DownloadString("http://checkip.dyndns.org/")
            extIP = (New Regex("\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}")).Matches(extIP)(0).ToString()
            Return extIP
        Catch
            Return ""
        End Try
    End Function


#Region "Funzioni di Supporto Processing"

    ''' <summary>
    ''' Orders the two sides so PrimaMisura is the larger, then returns the smaller side if the
    ''' larger fits within 914, else the larger side if the smaller fits, else 0. Examples:
    ''' "300x500" gives 300, "600x1200" gives 1200, "1000x1000" gives 0.
    ''' </summary>
    Public Function MisuraLineare(Misure As String) As Integer
        Dim PositizioneX As Integer = InStr(Misure, "x")
        Dim SecondaMisura, PrimaMisura As Integer

        ' Input must hold an "x" with an integer on each side; without one the substring length
        ' becomes negative or CInt fails, and the exception reaches the caller.
        If CInt(Mid(Misure, 1, PositizioneX - 1)) > CInt(Right(Misure, Len(Misure) - PositizioneX)) Then
            PrimaMisura = CInt(Mid(Misure, 1, PositizioneX - 1))
            SecondaMisura = CInt(Right(Misure, Len(Misure) - PositizioneX))
        Else
            SecondaMisura = CInt(Mid(Misure, 1, PositizioneX - 1))
            PrimaMisura = CInt(Right(Misure, Len(Misure) - PositizioneX))
        End If

        If PrimaMisura <= 914 Then
            Return SecondaMisura
        Else
            If SecondaMisura <= 914 Then
                Return PrimaMisura
            Else
                Return 0
            End If
        End If

    End Function

    ''' <summary>
    ''' The caller must pass an existing GiudizioFormatoFile, since only its properties are
    ''' assigned. The recommended format and the two size flags are decided independently from the
    ''' same ordered sides.
    ''' </summary>
    Public Sub GiudicaFormatoFile(Misure As String, EstensioneFile As String, ByRef Giudizio As GiudizioFormatoFile)
        Dim PositizioneX As Integer = InStr(Misure, "x")
        Dim SecondaMisura, PrimaMisura As Integer
        Dim LunghezzaMassimaTipoVaschetta As Integer = 914
        Dim LarghezzaMedia As Integer = 420
        Dim LunghezzaMedia As Integer = 297
        Dim LunghezzaMassimaPiccolo As Integer = 500
        Dim LarghezzaMassimaPiccolo As Integer = 500

        If CInt(Mid(Misure, 1, PositizioneX - 1)) > CInt(Right(Misure, Len(Misure) - PositizioneX)) Then
            PrimaMisura = CInt(Mid(Misure, 1, PositizioneX - 1))
            SecondaMisura = CInt(Right(Misure, Len(Misure) - PositizioneX))
        Else
            SecondaMisura = CInt(Mid(Misure, 1, PositizioneX - 1))
            PrimaMisura = CInt(Right(Misure, Len(Misure) - PositizioneX))
        End If

        ' Unprintable only when both sides reach 914; "914x914" is rejected while "913x2000" goes
        ' on to Grande.
        If PrimaMisura >= LunghezzaMassimaTipoVaschetta And SecondaMisura >= LunghezzaMassimaTipoVaschetta Then
            Giudizio.FormatoMacchinaConsigliato = "NonStampabile"
            Giudizio.DimensioneTavolaGrande = False
        Else
            Giudizio.DimensioneTavolaGrande = True
            ' The larger side is tested against 420 and the smaller against 297, so "297x420" and
            ' "420x297" both give Piccolo, while "300x300" gives Grande.
            If PrimaMisura <= LarghezzaMedia And SecondaMisura <= LunghezzaMedia Then
                Giudizio.FormatoMacchinaConsigliato = "Piccolo"
            Else
                Giudizio.FormatoMacchinaConsigliato = "Grande"
            End If
        End If

        ' Always true, whatever the extension; only the small flag depends on it.
        Giudizio.EstensioneFileGrande = True
        Select Case EstensioneFile
            ' Matching is on the extension string as given, including the leading dot.
            Case ".pdf", ".tiff", ".tif"
                Giudizio.EstensioneFilePiccolo = True
            Case Else
                Giudizio.EstensioneFilePiccolo = False
        End Select

        ' Both sides must be at most 500, so "500x500" qualifies and "501x100" does not.
        If PrimaMisura <= LarghezzaMassimaPiccolo And SecondaMisura <= LunghezzaMassimaPiccolo Then
            Giudizio.DimensioneTavolaPiccolo = True
        Else
            Giudizio.DimensioneTavolaPiccolo = False
        End If

    End Sub

#End Region


    ''' <summary>
    ''' An empty string yields "\"; "C:\dati" becomes "C:\dati\".
    ''' </summary>
    Public Function AssicuraPercorsoBarra(PercorsoOriginale As String) As String
        If Right(PercorsoOriginale, 1) <> "\" Then
            Return PercorsoOriginale & "\"
        Else
            Return PercorsoOriginale
        End If
    End Function
    ''' <summary>
    ''' Only a single character is padded: "7" gives "07", while "" and "123" come back unchanged.
    ''' </summary>
    Public Function MettiZeroSeNecessarioPerArrivareADueCifre(Numero As String) As String
        If Numero.Length = 1 Then
            Return "0" & Numero
        End If
        Return Numero
    End Function

    ''' <summary>
    ''' The table is rebuilt on each call and searched in order; the first matching ID replaces the
    ''' caller's value. With no match, only ID is set to 0 on what the caller passed and its other
    ''' fields stay as they were.
    ''' </summary>
    Public Sub FornitoreDettagliCentroStampa(ByRef DettagliCentroStampa As CentroStampa, IDrichiesto As Integer)
        Dim ListaCentriStampa As New List(Of CentroStampa)
        ListaCentriStampa.Add(New CentroStampa With {.ID = 1, .Descrizione = "Centro 1 - Via Esempio 1", .FileProfiloAssociato = "Profili", .CartellaBox = "PISA", .CollegamentoFBK = "https://www.facebook.com/groups/000000000", .CollegamentoGOOGLE = "", .IndirizzoMail = "mailto:info.centro1@centrostampa.example", .NumeroTelefono = "http://www.centrostampa.example/contatti.html"})
        ListaCentriStampa.Add(New CentroStampa With {.ID = 2, .Descrizione = "Centro 2 - Via Esempio 2", .FileProfiloAssociato = "Profili", .CartellaBox = "ROMA_VALLE_GIULIA", .CollegamentoFBK = "https://www.facebook.com/groups/000000000", .CollegamentoGOOGLE = "", .IndirizzoMail = "mailto:info.centro2@centrostampa.example", .NumeroTelefono = "http://www.centrostampa.example/contatti.html"})
        ListaCentriStampa.Add(New CentroStampa With {.ID = 3, .Descrizione = "Centro 3 - Via Esempio 3", .FileProfiloAssociato = "Profili", .CartellaBox = "ROMA_LQUARONI", .CollegamentoFBK = "https://www.facebook.com/groups/000000000", .CollegamentoGOOGLE = "", .IndirizzoMail = "mailto:info.centro3@centrostampa.example", .NumeroTelefono = "http://www.centrostampa.example/contatti.html"})
        ListaCentriStampa.Add(New CentroStampa With {.ID = 4, .Descrizione = "Centro 4 - Via Esempio 4", .FileProfiloAssociato = "Profili", .CartellaBox = "FIRENZE", .CollegamentoFBK = "https://www.facebook.com/groups/000000000", .CollegamentoGOOGLE = "", .IndirizzoMail = "mailto:info.centro4@centrostampa.example", .NumeroTelefono = "http://www.centrostampa.example/contatti.html"})
        For Each Elemento As CentroStampa In ListaCentriStampa
            If Elemento.ID = IDrichiesto Then
                DettagliCentroStampa = Elemento
                Exit Sub
            End If
        Next
        DettagliCentroStampa.ID = 0
    End Sub
    Public Function NomeClienteDaNomeFile(FileI As String) As String
        Dim PosizPrimaDivisoreProfilo As Integer = InStr(1, FileI, DivisoreProfiloUtente) - 1
        'TROVO LA POSIZIONE DI INIZIO DEL NOME CLIENTE, DOPO IL DIVISORE PROFILO-UTENTE
        Dim InizioNomeCliente As Integer = InStr(1, FileI, DivisoreProfiloUtente) + Len(DivisoreProfiloUtente)
        'TROVO LA POSIZIONE DEL DIVISORE UTENTE-FILE, CHE CHIUDE IL NOME CLIENTE
        Dim PosizDivisoreFile As Integer = InStr(1, FileI, DivisoreUtenteFile)
        'TROVO LA POSIZIONE DELL'ULTIMO CARATTERE DEL DIVISORE UTENTE-FILE
        Dim FineDivisoreFile As Integer = InStr(1, FileI, DivisoreUtenteFile) + Len(DivisoreUtenteFile) - 1
        ' The first test catches a missing profile divider (InStr gives 0, so the value is -1),
        ' and the third catches a missing or earlier user-file divider. Example
        ' "AB§1§CLI§2§x.pdf": the name starts at 6, the divider is at 9, so Mid takes 3
        ' characters, "CLI". When the divider follows right after the profile divider the result
        ' is "". Failing input returns the whole file name.
        If PosizPrimaDivisoreProfilo < 0 Or InizioNomeCliente = 0 Or PosizDivisoreFile < InizioNomeCliente Or FineDivisoreFile = 0 Then
            Return FileI
        Else
            Return Mid(FileI, InizioNomeCliente, PosizDivisoreFile - InizioNomeCliente)
        End If
    End Function

End Module

''' <summary>
''' Filled by GiudicaFormatoFile; FormatoMacchinaConsigliato is "NonStampabile", "Piccolo" or
''' "Grande".
''' </summary>
Public Class GiudizioFormatoFile
    Public Property FormatoMacchinaConsigliato As String
    Public Property EstensioneFilePiccolo As Boolean
    Public Property EstensioneFileGrande As Boolean
    Public Property DimensioneTavolaPiccolo As Boolean
    Public Property DimensioneTavolaGrande As Boolean
End Class

Public Class ClienteStampato
    Public Property NomeCliente As String
    Public Property TavoleGrandiMancanti As Integer
    Public Property TavoleGrandiInviate As Integer
    Public Property TavoleGrandiUscite As Integer
    Public Property TavolePiccoloInviate As Integer
    Public Property Prezzo As Double
    Public Property Pagato As Boolean
End Class


''' <summary>
''' Most properties simply wrap a private field. ClasseCalcolato and ClasseOttimo are exposed as
''' numbers but stored as text.
''' </summary>
Public Class FileStampato
    Private _Data As Date
    Private _NomeUtente As String
    Private _NomeFile As String
    Private _Supporto As String
    Private _Classe As String
    Private _ClasseCalcolato As String
    Private _ClasseOttimo As String
    Private _Larghezza As Integer
    Private _Lunghezza As Integer
    Private _MlInk As Double
    Private _PrezzoCalcolato As Double
    Private _AreaCalcolato As Double
    Private _PrezzoOttimo As Double
    Private _AreaOttimo As Double

    Public Property Data As Date
        Get
            Return Me._Data
        End Get
        Set(ByVal value As Date)
            Me._Data = value
        End Set
    End Property


    Public Property NomeUtente As String
        Get
            Return Me._NomeUtente
        End Get
        Set(ByVal value As String)
            Me._NomeUtente = value
        End Set
    End Property

    Public Property NomeFile As String
        Get
            Return Me._NomeFile
        End Get
        Set(ByVal value As String)
            Me._NomeFile = value
        End Set
    End Property

    Public Property Larghezza As Integer
        Get
            Return Me._Larghezza
        End Get
        Set(ByVal value As Integer)
            Me._Larghezza = value
        End Set
    End Property

    Public Property Lunghezza As Integer
        Get
            Return Me._Lunghezza
        End Get
        Set(ByVal value As Integer)
            Me._Lunghezza = value
        End Set
    End Property

    Public Property Supporto As String
        Get
            Return Me._Supporto
        End Get
        Set(ByVal value As String)
            Me._Supporto = value
        End Set
    End Property

    Public Property Classe As String
        Get
            Return Me._Classe
        End Get
        Set(ByVal value As String)
            Me._Classe = value
        End Set
    End Property

    Public Property MlInk As Double
        Get
            Return Me._MlInk
        End Get
        Set(ByVal value As Double)
            Me._MlInk = value
        End Set
    End Property

    Public Property PrezzoCalcolato As Double
        Get
            Return Me._PrezzoCalcolato
        End Get
        Set(ByVal value As Double)
            Me._PrezzoCalcolato = value
        End Set
    End Property

    Public Property AreaCalcolato As Double
        Get
            Return Me._AreaCalcolato
        End Get
        Set(ByVal value As Double)
            Me._AreaCalcolato = value
        End Set
    End Property

    ''' <summary>
    ''' The value is kept as text through CStr and turned back into a number with CDbl on each read,
    ''' separately from the string property Classe.
    ''' </summary>
    Public Property ClasseCalcolato As Double
        Get
            Return CDbl(Me._ClasseCalcolato)
        End Get
        Set(ByVal value As Double)
            Me._ClasseCalcolato = CStr(value)
        End Set
    End Property


    Public Property PrezzoOttimo As Double
        Get
            Return Me._PrezzoOttimo
        End Get
        Set(ByVal value As Double)
            Me._PrezzoOttimo = value
        End Set
    End Property


    Public Property AreaOttimo As Double
        Get
            Return Me._AreaOttimo
        End Get
        Set(ByVal value As Double)
            Me._AreaOttimo = value
        End Set
    End Property

    ''' <summary>
    ''' Same text round trip as ClasseCalcolato, on its own field.
    ''' </summary>
    Public Property ClasseOttimo As Double
        Get
            Return CDbl(Me._ClasseOttimo)
        End Get
        Set(ByVal value As Double)
            Me._ClasseOttimo = CStr(value)
        End Set
    End Property

End Class
