' Shared helpers for talking to a SOAP exchange service at a configured endpoint: checking for a
' newer Sprint version, fetching its download URL and getting a new file id. Each of these builds
' a fresh client through WsScambio and catches every exception, returning Nothing or "" instead of
' failing. The same endpoint URL is also used to build the address of the profiles file. The class
' also maps log levels to single letters and cleans file names.
Imports System.ComponentModel

Public Class Util
    Public Shared StatoRichiestaStampa As String = "Rich Stampa"
    Public Shared StatoLetto As String = "Letto"

    Public Shared Function NuovaVersioneSprint(VersioneAttuale As Version) As Version
        Try
            Dim sh As WsScambio.scambioSoapClient = WsScambio()
            Dim v As String = sh.VersioneAttualeSprint()
            ' A null reply equals "" here, so it also yields Nothing.
            If v <> "" Then
                Dim splittata() As String = Split(v, ".")
                If splittata.Length = 4 Then
                    ' Parts that do not convert to integers throw here, and the Catch below turns
                    ' that into Nothing.
                    Dim ver As New Version(splittata(0), splittata(1), splittata(2), splittata(3))
                    If ver > VersioneAttuale Then
                        Return ver
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Service failures and malformed replies count as False, the same as no newer version.
    ''' </summary>
    Public Shared Function EsisteNuovaVersioneSprint(VersioneAttuale As Version) As Boolean
        Return NuovaVersioneSprint(VersioneAttuale) IsNot Nothing
    End Function
    ''' <summary>
    ''' Callers must test for "", which is returned on any failure.
    ''' </summary>
    Public Shared Function UrlPubblicazioneSprint() As String
        Try
            Dim sh As WsScambio.scambioSoapClient = WsScambio()
            Return sh.UrlDownloadSprint()
        Catch ex As Exception

        End Try
        Return ""
    End Function
    Public Shared ReadOnly Property UrlEndPoint As String
        Get
            Return My.Settings.UrlEndPoint
        End Get
    End Property
    Public Shared ReadOnly Property CartellaInboundSito As String
        Get
            Return "public"
        End Get
    End Property

    ''' <summary>
    ''' Every call creates a new client, so nothing is shared between helpers.
    ''' </summary>
    Public Shared Function WsScambio() As WsScambio.scambioSoapClient
        Dim binding As New System.ServiceModel.BasicHttpBinding()
        ' Allows replies of up to 64,000,000 bytes.
        binding.MaxReceivedMessageSize = 64000000
        ' Transport security is switched on only for endpoints that start with "https".
        If UrlEndPoint.StartsWith("https") Then binding.Security.Mode = System.ServiceModel.BasicHttpSecurityMode.Transport

        Dim sh As New WsScambio.scambioSoapClient(binding, New System.ServiceModel.EndpointAddress(UrlEndPoint))
        Return sh
    End Function
    Public Shared Function ProssimoIdFile() As String
        Try
            Dim sh As WsScambio.scambioSoapClient = WsScambio()
            ' A reply that starts with "error", in any letter case, is treated as a failure, just
            ' like a null reply or an exception.
            Dim Id As String = sh.ID2("PlotterModel")
            If Id IsNot Nothing Then
                If Not Id.ToLower.StartsWith("error") Then
                    Return Id
                End If
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    Public Shared Function UrlFileProfili(IdCentro As Integer) As String
        Return UrlEndPoint.Substring(0, UrlEndPoint.LastIndexOf("/") + 1) & CartellaInboundSito & "/" & NomeFileProfili(IdCentro)
    End Function
    Public Shared Function NomeFileProfili(IdCentro As Integer) As String
        ' The same name is returned whatever IdCentro is.
        Return "Profili.xml"
    End Function
    Public Shared ReadOnly Property IdCentroFirenze As Integer
        Get
            Return 4
        End Get
    End Property
    Public Shared Function LetteraLog(livello As LogLevel) As String
        Select Case livello
            Case LogLevel.NoLog
                Return "."
            Case LogLevel.NonDeterminato
                Return "X"
            Case Else
                ' Uses the first letter of the enum name, so Debug gives "D", Info "I" and Errore
                ' "E"; an undefined value prints as its number and yields its first digit.
                Return livello.ToString.ToUpper.Substring(0, 1)
        End Select

    End Function

    ''' <summary>
    ''' Splits off the extension at the last dot, but only when that dot is not at index 0. It then
    ''' keeps ASCII letters, digits and hyphens, and turns each run of spaces or underscores into a
    ''' single underscore. For example, "Tavola 1 - copia (2).pdf" becomes "Tavola_1_-_copia_2" and
    ''' then "Tavola_1_copia_2.pdf". The extension is kept unchanged and does not count toward
    ''' MaxLenNomeFile.
    ''' </summary>
    Public Shared Function PulisciNomeFile(ByVal NomeFileOriginale As String, ByVal MaxLenNomeFile As Integer) As String
        Dim NomeFileLocale As String = ""
        Dim StringaEstensione As String = ""
        Dim PuntoNome As Integer = NomeFileOriginale.LastIndexOf(".")

        If PuntoNome > 0 Then
            StringaEstensione = NomeFileOriginale.Remove(0, PuntoNome)
            NomeFileOriginale = NomeFileOriginale.Substring(0, PuntoNome)
        End If

        For Each nomechar As Char In NomeFileOriginale
            If (nomechar = " ") Or (nomechar = "_") Then
                If Not NomeFileLocale.EndsWith("_") Then
                    NomeFileLocale = NomeFileLocale & "_"
                End If
            Else
                If (nomechar = "-") Or (Char.IsLetterOrDigit(nomechar) And (Asc(nomechar) < 128)) Then
                    NomeFileLocale = NomeFileLocale & nomechar
                End If
            End If
        Next
        NomeFileLocale = NomeFileLocale.Replace("-_", "_")
        NomeFileLocale = NomeFileLocale.Replace("_-", "_")
        ' Removing a hyphen next to an underscore can leave two underscores together, as "_-_"
        ' does in the example above.
        NomeFileLocale = NomeFileLocale.Replace("__", "_")
        If NomeFileLocale.StartsWith("_") Then
            NomeFileLocale = NomeFileLocale.Remove(0, 1)
        End If
        ' With MaxLenNomeFile at 0 the name becomes empty and only the extension is returned.
        If NomeFileLocale.Length > MaxLenNomeFile Then
            NomeFileLocale = NomeFileLocale.Substring(0, MaxLenNomeFile)
            ' Cutting the name can leave an underscore at the end, so it is dropped.
            If NomeFileLocale.EndsWith("_") Then
                NomeFileLocale = NomeFileLocale.Substring(0, NomeFileLocale.Length - 1)
            End If
        End If
        Return NomeFileLocale & StringaEstensione
    End Function

End Class
