Imports System.Text
Imports BitMiracle.LibTiff.Classic

''' <summary>
''' Writes the input files of the tests into a fresh temporary folder.
''' </summary>
Public Module FileDiProva

    Public Function CartellaNuova() As String
        Dim cartella As String = Path.Combine(Path.GetTempPath(), "sprint-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(cartella)
        Return cartella
    End Function

    ''' <summary>
    ''' A PDF written by hand: pages of the given size in points, and a Producer in its Info.
    ''' </summary>
    Public Function ScriviPdf(nome As String, larghezzaPt As Integer, altezzaPt As Integer, pagine As Integer, producer As String) As String
        Dim oggetti As New List(Of String)
        Dim figli As String = String.Join(" ", Enumerable.Range(0, pagine).Select(Function(i) (4 + i) & " 0 R"))
        oggetti.Add("<< /Type /Catalog /Pages 2 0 R >>")
        oggetti.Add("<< /Type /Pages /Kids [" & figli & "] /Count " & pagine & " >>")
        oggetti.Add("<< /Producer (" & producer & ") >>")
        For i As Integer = 1 To pagine
            oggetti.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & larghezzaPt & " " & altezzaPt & "] >>")
        Next
        Dim testo As New StringBuilder("%PDF-1.4" & vbLf)
        Dim posizioni As New List(Of Integer)
        For i As Integer = 0 To oggetti.Count - 1
            posizioni.Add(testo.Length)
            testo.Append((i + 1) & " 0 obj" & vbLf & oggetti(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = testo.Length
        testo.Append("xref" & vbLf & "0 " & (oggetti.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each p As Integer In posizioni
            testo.Append(p.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        testo.Append("trailer" & vbLf & "<< /Size " & (oggetti.Count + 1) & " /Root 1 0 R /Info 3 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        Dim percorso As String = Path.Combine(CartellaNuova(), nome)
        File.WriteAllText(percorso, testo.ToString(), Encoding.ASCII)
        Return percorso
    End Function

    ''' <summary>
    ''' A one-page grey TIFF written by LibTiff.
    ''' </summary>
    Public Function ScriviTiff(nome As String, larghezzaPx As Integer, altezzaPx As Integer, risoluzione As Double, unita As ResUnit, compressione As Compression) As String
        Dim percorso As String = Path.Combine(CartellaNuova(), nome)
        Using tif As Tiff = Tiff.Open(percorso, "w")
            tif.SetField(TiffTag.IMAGEWIDTH, larghezzaPx)
            tif.SetField(TiffTag.IMAGELENGTH, altezzaPx)
            tif.SetField(TiffTag.SAMPLESPERPIXEL, 1)
            tif.SetField(TiffTag.BITSPERSAMPLE, 8)
            tif.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISBLACK)
            tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
            tif.SetField(TiffTag.ROWSPERSTRIP, altezzaPx)
            tif.SetField(TiffTag.COMPRESSION, compressione)
            tif.SetField(TiffTag.XRESOLUTION, risoluzione)
            tif.SetField(TiffTag.YRESOLUTION, risoluzione)
            tif.SetField(TiffTag.RESOLUTIONUNIT, unita)
            Dim riga(larghezzaPx - 1) As Byte
            For r As Integer = 0 To altezzaPx - 1
                tif.WriteScanline(riga, r)
            Next
        End Using
        Return percorso
    End Function

    ''' <summary>
    ''' Analyses a file as MainWindow.AggiungiFile does.
    ''' </summary>
    Public Function Analizza(percorso As String) As FileDaStampare
        Dim loader As New FileDaStampare
        loader.NomeFile = percorso
        loader.Formato = percorso
        loader.Pagine = percorso
        loader.Percorso = percorso
        Return loader
    End Function
End Module
