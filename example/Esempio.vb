''' <summary>
''' Uses OggettiCondivisi as a caller does: analyses print files, sends one for a shop, receives a
''' shop's queue. The service addresses come from App.config.
''' </summary>
Module Esempio

    Function Main(args As String()) As Integer
        ' With no arguments the selector is "", which matches no case. "invia" or "ricevi" with
        ' other than two further arguments also falls out of the Select, so all of these print the
        ' usage line and return 2.
        Select Case If(args.Length > 0, args(0), "")
            Case "analizza"
                ' "analizza" with no files prints nothing and still returns 0. Each path is made
                ' absolute against the current directory before it is analysed.
                For Each percorso In args.Skip(1)
                    Analizza(Path.GetFullPath(percorso))
                Next
                Return 0
            Case "invia"
                If args.Length = 3 Then Return Invia(Path.GetFullPath(args(1)), args(2))
            Case "ricevi"
                If args.Length = 3 Then Return Ricevi(args(1), Path.GetFullPath(args(2)))
        End Select
        Console.WriteLine("uso: Esempio.exe analizza <file>... | invia <file> <negozio> | ricevi <negozio> <cartella>")
        Return 2
    End Function

    ''' <summary>
    ''' As MainWindow.AggiungiFile loads a file, then the machine format GiudicaFormatoFile advises.
    ''' </summary>
    Sub Analizza(percorso As String)
        ' An exception for one file is printed with that file's name, and the loop in Main goes on
        ' with the remaining files.
        Try
            Dim loader As New FileDaStampare
            loader.NomeFile = percorso
            loader.Formato = percorso
            loader.Pagine = percorso
            loader.Percorso = percorso
            Dim consiglio As String = "ND"
            ' The advice stays "ND" when the loader's format is "ND". Otherwise GiudicaFormatoFile
            ' fills giudizio from the format and the lower-cased extension with its dot, e.g.
            ' ".pdf".
            If loader.Formato <> "ND" Then
                Dim giudizio As New GiudizioFormatoFile
                FunzioniCondivise.GiudicaFormatoFile(loader.Formato, LCase(Path.GetExtension(percorso)), giudizio)
                consiglio = giudizio.FormatoMacchinaConsigliato
            End If
            Console.WriteLine(loader.NomeFile & ": formato " & loader.Formato & " mm, pagine " & loader.Pagine & ", macchina " & consiglio & ", problemi " & loader.Problemi)
            ' Each CRLF in Alert becomes LF plus two spaces, so every line of the alert is
            ' indented. Trailing spaces are trimmed, and Write adds no final newline.
            If Not String.IsNullOrEmpty(loader.Alert) Then Console.Write("  " & loader.Alert.Replace(vbCrLf, vbLf & "  ").TrimEnd(" "c))
        Catch ex As Exception
            Console.WriteLine(Path.GetFileName(percorso) & ": errore " & ex.Message)
        End Try
    End Sub

    Function Invia(percorso As String, negozio As String) As Integer
        Dim invio As New InvioFile
        AddHandler invio.Avanzamento, Sub(percentuale) Console.WriteLine("  " & percentuale & "%")
        ' AndAlso means invia runs only when VerificaConnessione returns True. Either failure
        ' prints invio.errore and returns 1.
        If invio.VerificaConnessione() AndAlso invio.invia(percorso, negozio) Then
            Console.WriteLine(Path.GetFileName(percorso) & " inviato a " & negozio & " (" & invio.WsUrl & ")")
            Return 0
        End If
        Console.WriteLine("errore: " & invio.errore)
        Return 1
    End Function

    ''' <summary>
    ''' Receives the shop's queue once, as the print centre does, and lists the files that arrived.
    ''' </summary>
    Function Ricevi(negozio As String, cartella As String) As Integer
        Directory.CreateDirectory(cartella)
        ' The folder is listed before receiving so that Except reports only paths that were not
        ' there before. A received file that overwrote an existing name is not listed.
        Dim prima As String() = Directory.GetFiles(cartella)
        Dim invio As New InvioFile
        Dim esito As Boolean = invio.Ricevi(invio.token, negozio, cartella, True, False)
        For Each arrivato In Directory.GetFiles(cartella).Except(prima)
            Console.WriteLine("ricevuto " & Path.GetFileName(arrivato) & " (" & New FileInfo(arrivato).Length & " byte)")
        Next
        ' Success needs both a True result from Ricevi and an empty errore. Otherwise errore is
        ' printed and 1 is returned, even when some files arrived.
        If esito AndAlso invio.errore = "" Then Return 0
        Console.WriteLine("errore: " & invio.errore)
        Return 1
    End Function
End Module
