''' <summary>
''' Pairs a StreamZip string with the NomeFinale name to give it. The class is marked Serializable
''' so instances can pass through .NET runtime serialization, and its untyped fields hold Object.
''' </summary>
<Serializable()>
Public Class FileZipProfiloDaCopiare
    Private _StreamZip
    Private _NomeFinale

    Property StreamZip As String
        Get
            Return _StreamZip
        End Get
        Set(value As String)
            _StreamZip = value
        End Set
    End Property

    Property NomeFinale As String
        Get
            Return _NomeFinale
        End Get
        Set(value As String)
            _NomeFinale = value
        End Set
    End Property
End Class
