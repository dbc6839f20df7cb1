''' <summary>
''' Carries the details of one ready-to-print job between parts of the program: source folder and
''' file, copies, black-and-white flag, user, profile, format, contact fields and the loaded
''' FileDaStampareCaricati rows in SourceXML. The backing fields are declared without a type, so
''' they hold Object and each typed property converts the value on read. An unset string field reads
''' as Nothing, SeBN reads as False and Copie reads as 0.
''' </summary>
Public Class DettagliFileProntoStampa

    Private _FoderOrigine
    Private _Copie
    Private _FileOrigine
    Private _TAG
    Private _PercorsoHF
    Private _SeBN
    Private _NomeUtente
    Private _NomeProfilo
    Private _Formato
    ''' <summary>
    ''' Starts as an empty list, so callers can add to SourceXML without assigning it first; the
    ''' setter stores the caller's list reference, it does not copy the list.
    ''' </summary>
    Private _SourceXML As New List(Of FileDaStampareCaricati)

    Property FoderOrigine As String
        Get
            Return _FoderOrigine
        End Get
        Set(value As String)
            _FoderOrigine = value
        End Set
    End Property

    Property FileOrigine As String
        Get
            Return _FileOrigine
        End Get
        Set(value As String)
            _FileOrigine = value
        End Set
    End Property

    Property PercorsoHF As String
        Get
            Return _PercorsoHF
        End Get
        Set(value As String)
            _PercorsoHF = value
        End Set
    End Property

    Property SeBN As Boolean
        Get
            Return _SeBN
        End Get
        Set(value As Boolean)
            _SeBN = value
        End Set
    End Property

    Property NomeUtente As String
        Get
            Return _NomeUtente
        End Get
        Set(value As String)
            _NomeUtente = value
        End Set
    End Property

    Property NomeProfilo As String
        Get
            Return _NomeProfilo
        End Get
        Set(value As String)
            _NomeProfilo = value
        End Set
    End Property

    Property Formato As String
        Get
            Return _Formato
        End Get
        Set(value As String)
            _Formato = value
        End Set
    End Property

    Property TAG As String
        Get
            Return _TAG
        End Get
        Set(value As String)
            _TAG = value
        End Set
    End Property

    Property Copie As Integer
        Get
            Return _Copie
        End Get
        Set(value As Integer)
            _Copie = value
        End Set
    End Property

    ''' <summary>
    ''' These auto-implemented properties have typed String storage and default to Nothing.
    ''' </summary>
    Property Telefono As String
    Property EMail As String
    Property Note As String

    Property DestinazioneFinale As String

    Property SourceXML As List(Of FileDaStampareCaricati)
        Get
            Return _SourceXML
        End Get
        Set(value As List(Of FileDaStampareCaricati))
            _SourceXML = value
        End Set
    End Property
End Class
