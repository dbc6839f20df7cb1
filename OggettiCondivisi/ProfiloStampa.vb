' Describes one print profile: its WPF image, name, short and long descriptions, format, paper
' tray, machine, initial visibility, two code strings and a sprint-button code. The read-only
' properties at the end all take their values from PulsanteSprint by building a fresh
' TipoPulsanteSprint on each read. Nothing is cached, so a change to PulsanteSprint shows on the
' next read, and each read repeats the construction. The class is marked Serializable and uses WPF
' types for the image and the visibility.
Imports System.Xml.Serialization

<Serializable()>
Public Class ProfiloStampa

    Private _Immagine As System.Windows.Media.ImageSource 'Source immagine
    Private _Nome As String 'Nome
    Private _DecrizioneBreve As String 'Parte prima dell'a capo nella finestra profilo
    Private _DescrizioneLunga As String 'Parte opzionale dle profilo da scrivere direttamente nel testo della commessa
    Private _Formato As String 'Indica se il profilo e di Poster o Standard altro....
    Private _FormatoDiStampa As String 'Indica in quale cassetto mettere i fogli
    Private _SottoDecrizioneBreve As String
    Private _Macchina As String
    ''' <summary>
    ''' Until it is set, this holds Visibility.Visible, which is the enum's zero value.
    ''' </summary>
    Private _VisibilitaIniziale As System.Windows.Visibility

    Property Immagine As System.Windows.Media.ImageSource 'Source immagine
        Get
            Return Me._Immagine
        End Get
        Set(value As System.Windows.Media.ImageSource)
            Me._Immagine = value
        End Set
    End Property

    Property DecrizioneBreve As String 'Parte prima dell'a capo nella finestra profilo
        Get
            Return Me._DecrizioneBreve
        End Get
        Set(value As String)
            Me._DecrizioneBreve = value
        End Set
    End Property

    Property SottoDecrizioneBreve As String
        Get
            Return Me._SottoDecrizioneBreve
        End Get
        Set(value As String)
            Me._SottoDecrizioneBreve = value
        End Set
    End Property

    Property DescrizioneLunga As String 'Parte opzionale dle profilo da scrivere direttamente nel testo della commessa
        Get
            Return Me._DescrizioneLunga
        End Get
        Set(value As String)
            Me._DescrizioneLunga = value
        End Set
    End Property

    Property Formato As String 'Indica se il profilo e di Poster o Standard altro....
        Get
            Return Me._Formato
        End Get
        Set(value As String)
            Me._Formato = value
        End Set
    End Property

    Property FormatoDiStampa As String 'Indica in quale cassetto mettere i fogli
        Get
            Return Me._FormatoDiStampa
        End Get
        Set(value As String)
            Me._FormatoDiStampa = value
        End Set
    End Property

    Property Nome As String
        Get
            Return Me._Nome
        End Get
        Set(value As String)
            ' Underscores are stored as hyphens, so "Poster_A1" is kept as "Poster-A1". Assigning
            ' Nothing throws NullReferenceException, because Replace is called on the value.
            Me._Nome = value.Replace("_", "-")
        End Set
    End Property

    Property VisibilitaIniziale As System.Windows.Visibility
        Get
            Return Me._VisibilitaIniziale
        End Get
        Set(value As System.Windows.Visibility)
            Me._VisibilitaIniziale = value
        End Set
    End Property

    Property Macchina As String
        Get
            Return Me._Macchina
        End Get
        Set(value As String)
            Me._Macchina = value
        End Set
    End Property

    ''' <summary>
    ''' The auto-implemented properties from here on have typed storage.
    ''' ListaProfiliPlotterAssociati starts as Nothing and must be given a list before items are
    ''' added to it.
    ''' </summary>
    Property LivelloConsumo As String

    Property ListaProfiliPlotterAssociati As List(Of String)

    Public Property CodiceScontrino As String

    Public Property CodiceEasyFatt As String

    Public Property PulsanteSprint As String


    Public Property DescrizioneMenuContestuale As String

    ReadOnly Property ColonnaSprint As String
        Get
            ' Builds a TipoPulsanteSprint from the current PulsanteSprint string and returns its
            ' Formato; the derived properties below follow the same pattern, each returning a
            ' different member.
            Dim Sprint As New TipoPulsanteSprint(Me.PulsanteSprint)
            Return Sprint.Formato
        End Get
    End Property

    ReadOnly Property NumeroPulsanteSprint As Integer
        Get
            Dim Sprint As New TipoPulsanteSprint(Me.PulsanteSprint)
            Return Sprint.NumeroMenu
        End Get
    End Property

    ''' <summary>
    ''' This flag, PosizioneMenuContestuale and DefaultMenuContestuale come only from
    ''' PulsanteSprint. They are not linked to DescrizioneMenuContestuale, so the two can disagree.
    ''' </summary>
    ReadOnly Property EsisteMenuContestuale As Boolean
        Get
            Dim Sprint As New TipoPulsanteSprint(Me.PulsanteSprint)
            Return Sprint.EsisteSottomenu
        End Get
    End Property
    ReadOnly Property PosizioneMenuContestuale As Integer
        Get
            Dim Sprint As New TipoPulsanteSprint(Me.PulsanteSprint)
            Return Sprint.NumeroSottoMenu
        End Get
    End Property

    ReadOnly Property DefaultMenuContestuale As Boolean
        Get
            Dim Sprint As New TipoPulsanteSprint(Me.PulsanteSprint)
            Return Sprint.VoceDiDefault
        End Get
    End Property
End Class
