' Moves files between this machine and a remote SOAP exchange service in blocks whose size the
' service decides. invia opens a local file, asks for the block size, gets a new file id, sends
' numbered blocks and then reports the name and length. Ricevi polls the service queue and
' downloads each queued file block by block into a uniquely named temp file in the inbound folder.
' It then renames that file and can remove the entry from the queue. Both share the service
' client, the token, the public Interrompi flag that stops a transfer, and the errore text.
' Progress is reported through the Avanzamento event, the stato property and the NuovoErrore
' event.
Imports System.IO
Public Class InvioFile
    'invio di un file in blocchi di grandezza variabile dal server indicato in funzione del blockSize
    Private _ws As WsScambio.scambioSoapClient = Nothing
    ''' <summary>
    ''' Creates the client on first use; since the constructor already sets it, this normally
    ''' returns the instance built there.
    ''' </summary>
    Protected ReadOnly Property ws As WsScambio.scambioSoapClient
        Get
            If _ws Is Nothing Then
                _ws = Util.WsScambio()
            End If
            Return _ws
        End Get
    End Property
    Public Event Avanzamento(percentuale As Integer)
    Public Event NuovoErrore()
    Public Interrompi As Boolean = False
    Public Idfile As String = ""

    Protected file As IO.FileStream
    Public token As String = "YOUR_TOKEN"
    Public errore As String = ""
    Private _stato As String = ""
    Public SecondiCicloRicevi As Integer = 60
    Public SecondiPerAggiornamentoStatoDownload As Integer = 10

    ''' <summary>
    ''' Uses the block-size request as a connection and token check: a size of zero or less counts
    ''' as a wrong token, and an exception leaves its message in errore; both cases return False.
    ''' </summary>
    Public Function VerificaConnessione() As Boolean
        Try
            Dim risp As Long
            risp = ws.GetDimensioneBlocco(token)
            If risp > 0 Then
                Return True
            Else
                errore = "token di comunicazione errato"
            End If
        Catch ex As Exception
            errore = ex.Message
        End Try
        Return False
    End Function

    Public Sub New()
        _ws = Util.WsScambio()
    End Sub


    ''' <summary>
    ''' Returns the endpoint address as text, or a fixed message if reading it throws.
    ''' </summary>
    Public ReadOnly Property WsUrl As String
        Get
            Try
                Return ws.Endpoint.Address.Uri.ToString
            Catch
                Return "ws non correttamente definito"
            End Try
        End Get

    End Property

    ''' <summary>
    ''' Returns True only when every byte was sent and every RiceviBlocco call answered True; if the
    ''' path does not exist it returns False with errore left empty.
    ''' </summary>
    Function invia(ByVal percorso As String, ByVal negozio As String) As Boolean
        Try
            errore = ""
            Interrompi = False
            If My.Computer.FileSystem.FileExists(percorso) Then
                file = New IO.FileStream(percorso, IO.FileMode.Open, IO.FileAccess.Read)
                Dim dimBlocco, dimFile, ByteDaInviare, letture As Long
                dimBlocco = ws.GetDimensioneBlocco(token)

                dimFile = file.Length
                ByteDaInviare = dimFile
                letture = 0
                Dim cont As Integer = 0
                ' buffer1 has the service block size and is reused for every full block. Only the
                ' last, shorter block gets its own array of exact length, so the service gets no
                ' extra bytes. For example, a 2500-byte file with 1000-byte blocks sends blocks 0
                ' and 1 from buffer1 and a 500-byte array as block 2.
                Dim buffer1(dimBlocco - 1) As Byte
                Dim buffer2() As Byte
                Dim risp As Boolean = True
                ' Idfile ties every following block and the final TermineInvio call to this
                ' upload.
                Idfile = ws.NuovoFile(token, negozio)
                ' Stops at the first block the service rejects, when Interrompi is set, or when
                ' nothing is left; an empty file skips the loop and goes straight to TermineInvio.
                Do While risp And Not Interrompi And ByteDaInviare > 0
                    If dimBlocco > (dimFile - letture) Then
                        dimBlocco = dimFile - letture
                        Dim buffer(dimBlocco - 1) As Byte
                        buffer2 = buffer
                    Else
                        buffer2 = buffer1
                    End If
                    file.Read(buffer2, 0, dimBlocco)
                    letture += dimBlocco
                    ' cont is the zero-based block index the service uses to order the blocks.
                    risp = ws.RiceviBlocco(token, Idfile, cont, buffer2, dimBlocco)
                    ' Percentage of bytes read so far, e.g. 1000 of 2500 bytes gives 40.
                    RaiseEvent Avanzamento(letture * 100 / dimFile)
                    cont += 1
                    ByteDaInviare -= dimBlocco
                Loop
                file.Close()
                ' Only after a complete send does the service receive the bare file name, without
                ' folder, and the total length.
                If risp And ByteDaInviare = 0 Then
                    ws.TermineInvio(token, Idfile, My.Computer.FileSystem.GetFileInfo(percorso).Name, dimFile)
                    Return True
                Else
                    If Not risp Then
                        errore = "errore del servizio remoto durante la trasmissione del file"
                    ElseIf Interrompi Then
                        errore = "invio interrotto dall'utente"
                    End If
                End If
            End If
        Catch ex As Exception
            errore = ex.Message
            ' The stream may already be open when the exception occurs, so it is closed here.
            If file IsNot Nothing Then
                file.Close()
            End If
        End Try
        Return False
    End Function

    Public Property stato As String
        Get
            Return _stato
        End Get
        Set(value As String)
            _stato = value
        End Set
    End Property

    ''' <summary>
    ''' Default call: remove each downloaded file from the queue and keep polling.
    ''' </summary>
    Public Function Ricevi(token As String, negozio As String, CartellaInbound As String) As Boolean
        Return Ricevi(token, negozio, CartellaInbound, True, True)
    End Function
    ''' <summary>
    ''' Repeats poll-and-download passes until an outer error or Interrompi. With CicloAttesa False
    ''' it makes a single pass. It returns False only after an outer error; a failed single download
    ''' stops the loop but leaves the result True.
    ''' </summary>
    Public Function Ricevi(token As String, negozio As String, CartellaInbound As String,
                           EliminaFileDaCoda As Boolean, CicloAttesa As Boolean) As Boolean

        Debug.WriteLine("Funzione ricevi")
        Dim risp As Boolean = True
        Interrompi = False
        Dim file As WsScambio.FileDaStampare
        Dim stream As FileStream = Nothing
        Do While risp And Not Interrompi
            Dim FileTemporaneo As String
            ' punto tracks the current step so that error messages and stato can say where a
            ' failure happened.
            Dim punto As String = "inizio"
            stato = "attesa"
            Try
                punto = "ricevo coda web service"
                Dim coda As WsScambio.FileDaStampare() = ws.CodaRicezione(token, negozio)
                Debug.WriteLine("Coda ricezione: " & coda.Count.ToString & " elementi")
                For Each file In coda
                    punto = "inizio del ciclo"
                    If Not Interrompi Then
                        FileTemporaneo = ""
                        Try
                            punto = "download di " & file.NomeFileOriginale
                            Debug.WriteLine(punto)
                            stato = punto
                            punto = "download di " & file.NomeFileOriginale & " valuta ultimoaggiornamento"
                            Dim ultimoaggiornamento = Now
                            punto = "download di " & file.NomeFileOriginale & " individua nome file temporaneo"
                            ' The temp name is the current time down to seconds plus a two-digit
                            ' counter. The counter goes up until the name is free, e.g. if _00 and
                            ' _01 exist the file gets _02.tmp.
                            FileTemporaneo = CartellaInbound & "\" & Now.Year.ToString & Now.Month.ToString("00") & Now.Day.ToString("00") & Now.Hour.ToString("00") & Now.Minute.ToString("00") & Now.Second.ToString("00")
                            Dim op As Integer = 0
                            Do While My.Computer.FileSystem.FileExists(FileTemporaneo & "_" & op.ToString("00") & ".tmp")
                                op += 1
                            Loop
                            FileTemporaneo &= "_" & op.ToString("00") & ".tmp"
                            Debug.WriteLine("Nome file temp: """ & FileTemporaneo & """")
                            punto = "download di " & file.NomeFileOriginale & " apre file stream"
                            ' CreateNew throws if the file already exists, so a name taken in the
                            ' meantime ends up in the per-file error handler.
                            stream = New FileStream(FileTemporaneo, FileMode.CreateNew)
                            Debug.WriteLine("File temp: """ & FileTemporaneo & """ aperto con successo")
                            Dim i As Integer = 0
                            Do While i < file.NumeroBlocchi And Not Interrompi
                                punto = "download di " & file.NomeFileOriginale & " ciclo " & i.ToString
                                ' stato changes at most once every
                                ' SecondiPerAggiornamentoStatoDownload seconds. The percentage
                                ' counts the block being fetched, e.g. index 4 of 10 blocks shows
                                ' 50%.
                                If (Now - ultimoaggiornamento).TotalSeconds >= SecondiPerAggiornamentoStatoDownload Then
                                    stato = "download di " & file.NomeFileOriginale & " (" & Format(file.Dimensione / 1024, "0") & "k) stato: " & Format((i + 1) * 100 / (file.NumeroBlocchi), "0") & "%"
                                    Debug.WriteLine(stato)
                                    ultimoaggiornamento = Now
                                End If
                                punto = "download di " & file.NomeFileOriginale & " ciclo " & i.ToString & " scarica blocco"
                                Dim bloc() As Byte = ws.GetBlocco(token, file.Nome, i)
                                stream.Write(bloc, 0, bloc.Length)
                                i += 1
                            Loop
                            punto = "download di " & file.NomeFileOriginale & " fine ciclo"
                            stream.Close()
                            stream = Nothing
                            ' A download stopped before its last block is not renamed or removed
                            ' from the queue, and the rest of the queue is skipped.
                            If i < file.NumeroBlocchi Then
                                Exit For
                            End If
                            punto = "download di " & file.NomeFileOriginale & " chiuso stream"
                            stato = "download di " & file.NomeFileOriginale & " (" & Format(file.Dimensione / 1024, "0") & "k) OK"
                            Debug.WriteLine(stato)
                            punto = "download di " & file.NomeFileOriginale & " rinomna file"
                            ' RenameFile takes only the new name, so the finished file stays in
                            ' the inbound folder under its original name.
                            My.Computer.FileSystem.RenameFile(FileTemporaneo, file.NomeFileOriginale)
                            Debug.WriteLine($"file {FileTemporaneo} rinominato in {file.NomeFileOriginale}")
                            ' The queue entry is removed only after the rename succeeded, so a
                            ' failed rename leaves it to be downloaded again.
                            If EliminaFileDaCoda Then
                                punto = "download di " & file.NomeFileOriginale & " elimina da coda"
                                ws.DownloadCompletato(token, file.Nome)
                                Debug.WriteLine(file.Nome & " eliminato da webservice")
                            End If
                        Catch exinterna As Exception
                            ' Any failure on one file sets Interrompi, which ends both this pass
                            ' and the outer loop. It also records errore and stato and raises
                            ' NuovoErrore.
                            Debug.WriteLine("Gestione eccezione interna al download di " & file.Nome & " al punto " & punto & " - " & exinterna.Message)
                            Interrompi = True
                            Try
                                errore = "File " & file.Nome & ": " & exinterna.Message
                                stato = "Errore download [" & punto & "] " & errore
                                RaiseEvent NuovoErrore()
                                If stream IsNot Nothing Then
                                    stream.Close()
                                End If
                            Catch
                                'tentativo consenzioente su generazione dell'errore
                            End Try
                        End Try
                    End If
                Next
                ' Waits between polls only when looping and not interrupted.
                If CicloAttesa And Not Interrompi Then
                    System.Threading.Thread.Sleep(SecondiCicloRicevi * 1000)
                End If
            Catch ex As Exception
                ' Failures outside a single download, such as fetching the queue, set risp False
                ' and end the loop.
                Debug.WriteLine("Gestione eccezione esterna al punto " & punto & " - " & ex.Message)
                risp = False
                errore = "Errore non gestito in procedura ""ricevi"" al punto """ & punto & """ - " & ex.Message
                RaiseEvent NuovoErrore()
            End Try
            ' Without CicloAttesa this forces the loop to end after one pass.
            Interrompi = Interrompi Or ((Not CicloAttesa))
        Loop
        Return risp
    End Function
End Class
