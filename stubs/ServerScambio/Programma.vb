' Starts the stand-in for the exchange and diagnostic services (see Server.vb):
'   mono ServerScambio.exe --porta 8095 --dati <folder> --pubblica <folder> --token <token>
'                          --versione <a.b.c.d> [--setup <file>]
Module Programma
    Sub Main(args As String())
        Dim opzioni As New Dictionary(Of String, String)
        For i As Integer = 0 To args.Length - 2 Step 2
            opzioni(args(i).TrimStart("-"c)) = args(i + 1)
        Next
        Dim server As New Server With {
            .Porta = CInt(opzioni("porta")),
            .CartellaDati = opzioni("dati"),
            .CartellaPubblica = opzioni("pubblica"),
            .Token = opzioni("token"),
            .Versione = opzioni("versione"),
            .Setup = If(opzioni.ContainsKey("setup"), Path.GetFullPath(opzioni("setup")), "")}
        server.Avvia()
        Console.WriteLine("Servizio di scambio su http://127.0.0.1:" & server.Porta & "/scambio.asmx, diagnostica su /WebServiceSOAP/Generic.php, file pubblici su /public/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
