' Loads a zip archive named by FileValleRa when the window loads, reads two XML entries from it
' into an order list and a file list, and shows them for the user to confirm sending. The caller
' must set FileValleRa and the five passwords before the window loads. Loaded calls
' ApriValleRaFile first, then fills the grid and header texts from the lists it produced.
' Confirming sets RichiestaInvio and hides the window, leaving the lists readable by the caller.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Xml.Serialization
Imports Ionic.Zip
Imports OggettiCondivisi

Public Class FinestraInvioRemoto
    ''' <summary>
    ''' Filled by deserializing DatiCommessa.xml; only its first element feeds the header texts.
    ''' </summary>
    Public CommessaSelezionata As New List(Of InfoCommessa)
    ''' <summary>
    ''' Filled from DatiFile.xml and shown in the grid grouped by Profilo.
    ''' </summary>
    Public FileCommessa As New List(Of FileDaStampareCaricati)
    Public FileValleRa As String
    ''' <summary>
    ''' Candidate passwords; the first marker entry among 1.tmp to 5.tmp found in the archive picks
    ''' which one is used for both XML entries.
    ''' </summary>
    Public Pass1 As String
    Public Pass2 As String
    Public Pass3 As String
    Public Pass4 As String
    Public Pass5 As String
    ''' <summary>
    ''' Stays False unless the user answers Yes in InvioCliente_Click.
    ''' </summary>
    Public RichiestaInvio As Boolean

    Public Sub New()
        InitializeComponent()
        RichiestaInvio = False
    End Sub

    ''' <summary>
    ''' Any exception while reading, decrypting or deserializing is reported as a corrupt file and
    ''' closes the window; fields assigned before the failure keep their new values.
    ''' </summary>
    Public Sub ApriValleRaFile(PercorsoValleRaFile As String)
        Dim XmlReaderCommessa As New XmlSerializer(GetType(List(Of InfoCommessa)))

        Dim XmlReaderFile As New XmlSerializer(GetType(List(Of FileDaStampareCaricati)))
        Try

            Using zip As ZipFile = ZipFile.Read(PercorsoValleRaFile)

                ' "No" marks that no marker entry was found, so both entries are extracted without
                ' a password.
                Dim SelectedPassword As String = "No"

                For Each e As ZipEntry In zip

                    ' Exit For leaves the entry loop at the first match, so with several markers
                    ' the earliest in archive order wins; e.g. entries 3.tmp then 1.tmp select
                    ' Pass3.
                    Select Case e.FileName

                        Case "1.tmp"
                            SelectedPassword = Pass1
                            Exit For
                        Case "2.tmp"
                            SelectedPassword = Pass2
                            Exit For
                        Case "3.tmp"
                            SelectedPassword = Pass3
                            Exit For
                        Case "4.tmp"
                            SelectedPassword = Pass4
                            Exit For
                        Case "5.tmp"
                            SelectedPassword = Pass5
                            Exit For

                    End Select
                Next
                Dim MemoriaCommessa As New IO.MemoryStream
                Dim MyEntryCommessa As ZipEntry


                Dim MemoriaFile As New IO.MemoryStream
                Dim MyEntryFile As ZipEntry


                MyEntryCommessa = zip.Where(Function(p) p.FileName.Equals("DatiCommessa.xml")).FirstOrDefault

                MyEntryFile = zip.Where(Function(p) p.FileName.Equals("DatiFile.xml")).FirstOrDefault
                ' Both entries are required; a missing one is handled like a corrupt file, before
                ' any extraction.
                If MyEntryCommessa Is Nothing Or MyEntryFile Is Nothing Then
                    MsgBox("Il File ValleRa è corrotto")
                    Me.Close()
                    Exit Sub
                End If

                If SelectedPassword = "No" Then
                    MyEntryCommessa.Extract(MemoriaCommessa)
                Else
                    MyEntryCommessa.ExtractWithPassword(MemoriaCommessa, SelectedPassword)
                End If

                ' Extraction leaves the stream position at its end, so it is rewound first,
                ' otherwise the deserializer would read no data.
                MemoriaCommessa.Seek(0, SeekOrigin.Begin)
                Dim TR As TextReader = New StreamReader(MemoriaCommessa)
                CommessaSelezionata = XmlReaderCommessa.Deserialize(TR)
                MemoriaCommessa.Close()


                If SelectedPassword = "No" Then
                    MyEntryFile.Extract(MemoriaFile)
                Else
                    MyEntryFile.ExtractWithPassword(MemoriaFile, SelectedPassword)
                End If

                MemoriaFile.Seek(0, SeekOrigin.Begin)
                Dim TR2 As TextReader = New StreamReader(MemoriaFile)
                FileCommessa = XmlReaderFile.Deserialize(TR2)
                MemoriaFile.Close()
            End Using
        Catch ex As Exception
            MsgBox("Il File ValleRa è corrotto")
            Me.Close()
        End Try
    End Sub

    Public Sub NascondiColonneFile()
        ' ItemsSource cannot be set while Items holds entries added directly, so they are cleared
        ' first.
        ListaFile.Items.Clear()
        ' Wrapping the list in a view lets the grid group rows by each item's Profilo value.
        Dim PPView As New ListCollectionView(FileCommessa)
        PPView.GroupDescriptions.Add(New PropertyGroupDescription("Profilo"))

        ListaFile.ItemsSource = PPView
        With ListaFile
            .ItemsSource = PPView

            ' With no columns generated yet, visibility is left untouched; otherwise only the
            ' three listed columns stay visible, two with spaced headers, and every other column
            ' is hidden.
            If .Columns.Count > 0 Then

                For Each Col As DataGridColumn In ListaFile.Columns
                    Select Case Col.Header

                        Case "NomeFile"

                            Col.Visibility = Visibility.Visible

                            Col.Header = "Nome File"

                        Case "FormatoOriginale"

                            Col.Visibility = Visibility.Visible

                            Col.Header = "Formato Originale"
                        Case "Pagine"

                            Col.Visibility = Visibility.Visible

                        Case Else

                            Col.Visibility = Visibility.Hidden
                    End Select
                Next
            End If
        End With
    End Sub

    Private Sub FinestraInvioRemoto_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ApriValleRaFile(FileValleRa)
        ' Stops before touching the grid or texts when nothing was loaded, since the texts read
        ' element 0.
        If CommessaSelezionata Is Nothing OrElse CommessaSelezionata.Count = 0 Then Exit Sub
        NascondiColonneFile()
        NomeCognome.Text = "Nome utente: " & CommessaSelezionata(0).NomeCliente
        DataCreazioneFile.Text = "Data creazione file: " & CommessaSelezionata(0).DataCrea
        CentroStampa.Text = "Centro Stampa: " & CentroSelezionato.Descrizione
    End Sub

    Private Sub InvioCliente_Click(sender As Object, e As RoutedEventArgs) Handles InvioCliente.Click
        Dim Risposta As MsgBoxResult = MsgBox("Confermi invio delle stampe? Attenzione! non sarà più possibile annullare l'ordine.", MsgBoxStyle.YesNo)
        If Risposta = MsgBoxResult.Yes Then
            RichiestaInvio = True

            ' Hiding instead of closing keeps the window and its fields available to the caller;
            ' answering No leaves RichiestaInvio False.
            Me.Hide()


        End If
    End Sub
End Class
