''' <summary>
''' Pairs an Originale string with a Destinazione string; the untyped backing fields hold Object and
''' are converted to String when read.
''' </summary>
Public Class FileDaZippare
    Private _Originale
    Private _Destinazione

    Property Originale As String
        Get
            Return _Originale
        End Get
        Set(value As String)
            _Originale = value
        End Set
    End Property

    Property Destinazione As String
        Get
            Return _Destinazione
        End Get
        Set(value As String)
            _Destinazione = value
        End Set
    End Property
End Class
