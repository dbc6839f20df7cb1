Imports System.Text
Imports BitMiracle.LibTiff.Classic

''' <summary>
''' Writes the input files of the tests into a fresh temporary folder.
''' </summary>
Public Module FileDiProva

    ''' <summary>
    ''' Each call makes a new folder under the temp path, named by a fresh GUID, so two tests
    ''' writing the same file name never meet. The folders are left in place.
    ''' </summary>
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
        ' Objects are numbered 1 Catalog, 2 Pages, 3 Info, then the pages from 4 on. With three
        ' pages the Kids read "4 0 R 5 0 R 6 0 R".
        Dim figli As String = String.Join(" ", Enumerable.Range(0, pagine).Select(Function(i) (4 + i) & " 0 R"))
        oggetti.Add("<< /Type /Catalog /Pages 2 0 R >>")
        oggetti.Add("<< /Type /Pages /Kids [" & figli & "] /Count " & pagine & " >>")
        ' This Info dictionary is object 3, which the trailer names as /Info.
        oggetti.Add("<< /Producer (" & producer & ") >>")
        For i As Integer = 1 To pagine
            ' Every page gets the same MediaBox, so all pages share one size in points.
            oggetti.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & larghezzaPt & " " & altezzaPt & "] >>")
        Next
        Dim testo As New StringBuilder("%PDF-1.4" & vbLf)
        Dim posizioni As New List(Of Integer)
        For i As Integer = 0 To oggetti.Count - 1
            ' Each offset is taken before its object is appended. The text is pure ASCII with LF
            ' line ends, so a character count equals the byte offset the xref table needs.
            posizioni.Add(testo.Length)
            testo.Append((i + 1) & " 0 obj" & vbLf & oggetti(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = testo.Length
        ' Object 0 is the free head of the list, hence a size of the object count plus one. Each
        ' entry is ten offset digits, a five-digit generation and a type, 20 bytes with its space
        ' and LF.
        testo.Append("xref" & vbLf & "0 " & (oggetti.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each p As Integer In posizioni
            testo.Append(p.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        ' startxref gives the offset of the xref keyword, recorded before the table was written.
        testo.Append("trailer" & vbLf & "<< /Size " & (oggetti.Count + 1) & " /Root 1 0 R /Info 3 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        Dim percorso As String = Path.Combine(CartellaNuova(), nome)
        File.WriteAllText(percorso, testo.ToString(), Encoding.ASCII)
        Return percorso
    End Function

    ''' <summary>
    ''' A grey TIFF written by LibTiff; with more than one page, each page carries PAGENUMBER.
    ''' </summary>
    Public Function ScriviTiff(nome As String, larghezzaPx As Integer, altezzaPx As Integer, risoluzione As Double, unita As ResUnit, compressione As Compression, Optional pagine As Integer = 1) As String
        Dim percorso As String = Path.Combine(CartellaNuova(), nome)
        Using tif As Tiff = Tiff.Open(percorso, "w")
            For pagina As Integer = 0 To pagine - 1
                ' PAGENUMBER is written only when there is more than one page, so a single-page
                ' file has no such tag.
                If pagine > 1 Then tif.SetField(TiffTag.PAGENUMBER, pagina, pagine)
                tif.SetField(TiffTag.IMAGEWIDTH, larghezzaPx)
                tif.SetField(TiffTag.IMAGELENGTH, altezzaPx)
                tif.SetField(TiffTag.SAMPLESPERPIXEL, 1)
                tif.SetField(TiffTag.BITSPERSAMPLE, 8)
                tif.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISBLACK)
                tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
                ' One strip holds the whole image.
                tif.SetField(TiffTag.ROWSPERSTRIP, altezzaPx)
                tif.SetField(TiffTag.COMPRESSION, compressione)
                tif.SetField(TiffTag.XRESOLUTION, risoluzione)
                tif.SetField(TiffTag.YRESOLUTION, risoluzione)
                tif.SetField(TiffTag.RESOLUTIONUNIT, unita)
                ' The row is all zeros and is reused for every scanline, so every page is plain
                ' black.
                Dim riga(larghezzaPx - 1) As Byte
                For r As Integer = 0 To altezzaPx - 1
                    tif.WriteScanline(riga, r)
                Next
                ' WriteDirectory closes the current page, so the next iteration's fields start a
                ' new directory.
                tif.WriteDirectory()
            Next
        End Using
        Return percorso
    End Function

    ''' <summary>
    ''' The segments of a JPEG that the analysis reads: the JFIF density in dpi, the EXIF colour
    ''' space when given (1 is sRGB), and the frame size.
    ''' </summary>
    Public Function ScriviJpg(nome As String, larghezzaPx As Integer, altezzaPx As Integer, dpi As Integer, spazioColore As Integer?) As String
        Dim dati As New List(Of Byte) From {&HFF, &HD8}
        Dim segmento = Sub(marcatore As Byte, corpo As Byte())
                           ' The length is big-endian and counts its own two bytes but not the
                           ' marker. For example, the 14-byte JFIF body is written with length 16.
                           dati.AddRange({&HFF, marcatore, CByte((corpo.Length + 2) >> 8), CByte((corpo.Length + 2) And &HFF)})
                           dati.AddRange(corpo)
                       End Sub
        ' Writes a value as two big-endian bytes, so 300 dpi becomes 01 2C.
        Dim due = Function(v As Integer) New Byte() {CByte(v >> 8), CByte(v And &HFF)}
        ' The density is written twice, once for each axis.
        segmento(&HE0, Encoding.ASCII.GetBytes("JFIF" & vbNullChar).Concat(New Byte() {1, 1, 1}).Concat(due(dpi)).Concat(due(dpi)).Concat(New Byte() {0, 0}).ToArray())
        ' With no colour space given, no APP1 segment is written at all.
        If spazioColore.HasValue Then
            ' A big-endian TIFF block: IFD0 points to the EXIF IFD at offset 26, which holds ColorSpace.
            segmento(&HE1, Encoding.ASCII.GetBytes("Exif" & vbNullChar & vbNullChar).Concat(New Byte() {
                     &H4D, &H4D, 0, &H2A, 0, 0, 0, 8, 0, 1, &H87, &H69, 0, 4, 0, 0, 0, 1, 0, 0, 0, 26, 0, 0, 0, 0,
                     0, 1, &HA0, &H1, 0, 3, 0, 0, 0, 1}).Concat(due(spazioColore.Value)).Concat(New Byte() {0, 0, 0, 0, 0, 0}).ToArray())
        End If
        ' The frame header gives the height before the width, as JPEG orders them.
        segmento(&HC0, New Byte() {8}.Concat(due(altezzaPx)).Concat(due(larghezzaPx)).Concat(New Byte() {1, 1, &H11, 0}).ToArray())
        ' No scan data is written between the frame header and the end marker.
        dati.AddRange({&HFF, &HD9})
        Dim percorso As String = Path.Combine(CartellaNuova(), nome)
        File.WriteAllBytes(percorso, dati.ToArray())
        Return percorso
    End Function

    ''' <summary>
    ''' A plotter file: 24 header lines, then the PJL paper settings and some HP-GL.
    ''' </summary>
    Public Function ScriviPlt(nome As String, paperLength As Integer, paperWidth As Integer) As String
        Dim righe As New List(Of String)
        For i As Integer = 1 To 24
            righe.Add("@PJL COMMENT riga " & i)
        Next
        ' The paper settings follow the 24 comment lines, as the 25th and 26th lines of the file.
        righe.Add("@PJL SET PAPERLENGTH =" & paperLength)
        righe.Add("@PJL SET PAPERWIDTH =" & paperWidth)
        righe.Add("IN;SP1;PU0,0;PD1000,1000;")
        Dim percorso As String = Path.Combine(CartellaNuova(), nome)
        File.WriteAllLines(percorso, righe)
        Return percorso
    End Function

    ''' <summary>
    ''' Analyses a file as MainWindow.AggiungiFile does.
    ''' </summary>
    Public Function Analizza(percorso As String) As FileDaStampare
        Dim loader As New FileDaStampare
        loader.NomeFile = percorso
        ' Each property is given the full path. The tests expect NomeFile back as the bare file
        ' name and Formato as a size, so what these properties return is derived from the path,
        ' not the text set.
        loader.Formato = percorso
        loader.Pagine = percorso
        loader.Percorso = percorso
        Return loader
    End Function
End Module
