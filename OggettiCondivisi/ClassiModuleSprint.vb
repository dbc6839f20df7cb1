''' <summary>
''' Shared data classes for print jobs and menu buttons. TipoPulsanteSprint turns a button code such
''' as "A3:2d" into a format letter, a menu number, an optional submenu number and a default-item
''' flag. FileStampatoOriginale records one printed file and sorts by print date. ProfiloDaStampare
''' merges several entries for the same profile: it combines their states and adds up pages and
''' remaining time from "Letto" entries only. CentroStampa derives a short code from its box folder
''' name; the other classes only hold values.
''' </summary>
Public Class TipoPulsanteSprint
    Public Property Formato As String
    Public Property NumeroMenu As Integer = 0
    Public Property NumeroSottoMenu As Integer = 0
    Public Property VoceDiDefault As Boolean = False
    ''' <summary>
    ''' True only when a positive submenu number was parsed; a missing or unparsable submenu leaves
    ''' it 0, so this returns False.
    ''' </summary>
    Public ReadOnly Property EsisteSottomenu
        Get
            Return NumeroSottoMenu > 0
        End Get
    End Property

    ''' <summary>
    ''' Trace for "A3:2d": Menu is "A3" and SottoMenu is "2d", so Formato is "A" and NumeroMenu is
    ''' 3. The trailing d is stripped, which sets VoceDiDefault, and NumeroSottoMenu becomes 2.
    ''' Codes shorter than two characters leave every property at its default.
    ''' </summary>
    Sub New(CodicePulsante As String)
        If CodicePulsante.Length >= 2 Then
            Dim Menu As String
            Dim SottoMenu As String
            If CodicePulsante.Contains(":") Then
                Menu = CodicePulsante.Substring(0, CodicePulsante.IndexOf(":"))
                ' Keeps everything after the first colon, so in "A3:2:1" the text "2:1" later
                ' fails to parse and the submenu stays 0.
                SottoMenu = CodicePulsante.Remove(0, CodicePulsante.IndexOf(":") + 1)
            Else
                Menu = CodicePulsante
                SottoMenu = ""
            End If

            ' The format letter is set before the menu number is parsed, so it survives even when
            ' the constructor exits early below.
            Me.Formato = CodicePulsante.Substring(0, 1).ToUpper
            Try
                ' Drops the format letter and parses the rest, so "B12" gives 12. If the rest is
                ' not numeric, the constructor returns here, so NumeroMenu stays 0 and any submenu
                ' part is ignored.
                Me.NumeroMenu = CInt(Menu.Remove(0, 1))
            Catch exc As Exception
                Exit Sub
            End Try
            If SottoMenu <> "" Then
                ' Compares the last character without regard to case. For "A3:d", SottoMenu
                ' becomes empty: the default flag is still set, but the parse below fails and the
                ' submenu stays 0.
                If SottoMenu.Remove(0, SottoMenu.Length - 1).ToLower = "d" Then
                    SottoMenu = SottoMenu.Substring(0, SottoMenu.Length - 1)
                    Me.VoceDiDefault = True
                End If
                Try
                    ' A failed parse is swallowed, leaving NumeroSottoMenu at 0 and
                    ' EsisteSottomenu False.
                    Me.NumeroSottoMenu = CInt(SottoMenu)
                Catch exc As Exception

                End Try
            End If
        End If
    End Sub

End Class

Public Class ProfiloStampaDaSelezionare
    Public Property Profilo As String
    Public Property FormatoMacchina As String
End Class

Public Class FasceConsumi
    Public Property Macchina As String
    Public Property Livello As String
    Public Property ValoreClassi As FasceClassi
End Class

Public Class FasceClassi
End Class

Public Class PrezzoProfiloStampa
    Public Property NomeProfilo As String
    Public Property PrA As Double
    Public Property PrB As Double
    Public Property PrC As Double
    Public Property PrATessera As Double
    Public Property PrBTessera As Double
    Public Property PrCTessera As Double
End Class

Public Class CentroStampa
    Public Property ID As Integer
    Public Property Descrizione As String
    Public Property FileProfiloAssociato As String
    Public Property CartellaBox As String
    Public Property NumeroTelefono As String
    Public Property CollegamentoFBK As String
    Public Property CollegamentoGOOGLE As String
    Public Property IndirizzoMail As String
    Public ReadOnly Property Codice As String
        Get
            ' ToUpper makes the match case-insensitive, so "pisa" gives "PI01". Every other folder
            ' name falls through to "ALTR".
            Select Case CartellaBox.ToUpper
                Case "FIRENZE"
                    Return "FI01"
                Case "PISA"
                    Return "PI01"
            End Select
            Return "ALTR"

        End Get
    End Property
End Class


Public Class FileStampatoOriginale
    Implements IComparable(Of FileStampatoOriginale)

    Private _Utente, _Account, _NomeFile, _TipoCarta, _NomeStampante As String
    Private _Larg, _Lung, _Pagine, _Copie As Integer
    Private _Area As Double
    Private _mlInk As Double
    Private _DataStampa As Date
    Public Property NomeFileReport As String = Nothing
    Public Property FormatoStampa As String

    Public Property NomeStampante As String
        Get
            Return _NomeStampante
        End Get
        Set(value As String)
            _NomeStampante = value
        End Set
    End Property
    Public Property Utente As String
        Get
            Return _Utente
        End Get
        Set(value As String)
            _Utente = value
        End Set
    End Property
    Public Property Account As String
        Get
            Return _Account
        End Get
        Set(value As String)
            _Account = value
        End Set
    End Property
    Public Property NomeFile As String
        Get
            Return _NomeFile
        End Get
        Set(value As String)
            _NomeFile = value
        End Set
    End Property
    Public Property TipoCarta As String
        Get
            Return _TipoCarta
        End Get
        Set(value As String)
            _TipoCarta = value
        End Set
    End Property
    Public Property Larg As Integer
        Get
            Return _Larg
        End Get
        Set(value As Integer)
            _Larg = value
        End Set
    End Property
    Public Property Lung As Integer
        Get
            Return _Lung
        End Get
        Set(value As Integer)
            _Lung = value
        End Set
    End Property
    Public Property Pagine As Integer
        Get
            Return _Pagine
        End Get
        Set(value As Integer)
            _Pagine = value
        End Set
    End Property
    Public Property Copie As Integer
        Get
            Return _Copie
        End Get
        Set(value As Integer)
            _Copie = value
        End Set
    End Property
    Public Property Area As Double
        Get
            Return _Area
        End Get
        Set(value As Double)
            _Area = value
        End Set
    End Property
    Public Property mlInk As Double
        Get
            Return _mlInk
        End Get
        Set(value As Double)
            _mlInk = value
        End Set
    End Property
    Public Property DataStampa As Date
        Get
            Return _DataStampa
        End Get
        Set(value As Date)
            _DataStampa = value
        End Set
    End Property

    ''' <summary>
    ''' Orders by DataStampa ascending, so sorting a list of these puts the oldest print first.
    ''' Equal dates compare as 0.
    ''' </summary>
    Public Function CompareTo(other As FileStampatoOriginale) As Integer Implements IComparable(Of FileStampatoOriginale).CompareTo
        Return Me.DataStampa.CompareTo(other.DataStampa)
    End Function
End Class

Public Class ProfiloDaStampare
    Public Property Profilo As String
    Public Property FormatoMacchina As String
    Public Property Stato As String
    Public Property PagineDaStampare As Integer = 0
    Public Property TempoMancante As Short?

    ''' <summary>
    ''' When the incoming state differs from the current one, Stato becomes "Parziale". Identical
    ''' states leave Stato unchanged, including two "Annullato" entries.
    ''' </summary>
    Public Sub Aggiungi(AltroStato As String, AltrePagine As Integer, AltroTempo As Short?)
        If AltroStato <> Me.Stato Then
            If (AltroStato <> "Annullato") Or (Me.Stato <> "Annullato") Then Me.Stato = "Parziale"
        End If

        ' Only "Letto" entries add work. Example: an entry built as "Letto" with 10 pages and time
        ' 5, followed by Aggiungi("Letto", 4, 3), gives 14 pages and time 8. A Nothing time adds
        ' nothing, and TempoMancante stays Nothing until the first value arrives.
        If AltroStato = "Letto" Then
            Me.PagineDaStampare += AltrePagine
            If AltroTempo.HasValue Then
                If Me.TempoMancante.HasValue Then
                    Me.TempoMancante += AltroTempo.Value
                Else
                    Me.TempoMancante = AltroTempo
                End If
            End If
        End If
    End Sub

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Mirrors Aggiungi: pages and time are taken only for "Letto". Any other state starts at 0
    ''' pages with no remaining time, while still recording the state for later merges.
    ''' </summary>
    Public Sub New(Profilo As String, FormatoMacchina As String, Stato As String, Pagine As Integer, Tempo As Short?)
        Me.Profilo = Profilo
        Me.FormatoMacchina = FormatoMacchina
        Me.Stato = Stato
        If Me.Stato = "Letto" Then
            Me.PagineDaStampare += Pagine
            Me.TempoMancante = Tempo
        End If

    End Sub
End Class
