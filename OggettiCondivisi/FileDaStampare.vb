Imports System.IO
Imports iTextSharp.text.pdf
Imports BitMiracle.LibTiff.Classic
Imports ExifLibrary

Public Class FileDaStampare

    'Definizione delle proprietà
    Dim _NomeFile As String
    Dim _Formato As String
    Dim _Dimensione As String
    Dim _Profilo As String
    Dim _Percorso As String
    Dim _NumeroPagine As String
    Dim _Alert As String
    Dim _FormatoMacchina As String
    Dim _ID As Integer
    Dim Larghezza As Integer
    Dim Altezza As Integer
    Dim BitColore As Integer
    Dim _Copie As Integer
    Dim _Problemi As Integer
    Dim _Prezzo As Long

    Dim TestFileName As String
    Dim Compressione As String
    Dim RisX As String
    Dim RisY As String
    Dim Alfa As Boolean
    Dim RGB As Boolean
    Dim SforaDim As Boolean


    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property

    Public Property NomeFile() As String
        Get
            Return _NomeFile
        End Get

        Set(value As String)
            Dim ParteNome As System.IO.FileInfo
            ParteNome = My.Computer.FileSystem.GetFileInfo(value)
            _NomeFile = ParteNome.Name
        End Set

    End Property


    Public Property Formato() As String
        Get
            Return _Formato
        End Get

        Set(value As String)

            ' The assigned value is a file path, not a format. Its lower-cased extension picks the
            ' loader, and that loader fills _Formato with "widthxheight" in millimetres. So the
            ' getter returns the computed size, never the value that was assigned.
            Select Case LCase(Path.GetExtension(value))

                Case ".plt", ".prn"
                    CaricaPLTmemoria(value)
                Case ".pdf"
                    CaricaPdfMemomria(value)
                Case ".tiff", ".tif"
                    CaricaTifMemomria(value)
                Case ".jpg", ".jpeg", ".jfif", ".jpe"
                    CaricaJpgMemomria(value)
                Case Else
                    CaricaAltroMemoria(value)
            End Select

        End Set

    End Property

    Public Property Pagine() As String
        Get
            Return _NumeroPagine
        End Get

        Set(value As String)
            ' Only PDF paths are measured here. A .tif or .tiff path leaves the count as the TIFF
            ' loader set it, and every other extension gets "ND".
            Select Case LCase(Path.GetExtension(value))
                Case ".pdf"
                    _NumeroPagine = TrovaPagPdf(value)
                ' This branch is intentionally empty, so the page count from CaricaTifMemomria
                ' survives.
                Case ".tif", ".tiff"
                Case Else
                    _NumeroPagine = "ND"
            End Select

        End Set
    End Property

    Public Property Profilo() As String
        Get
            Return _Profilo
        End Get

        Set(value As String)
            _Profilo = value
        End Set
    End Property

    Public Property FormatoMacchina() As String
        Get
            Return _FormatoMacchina
        End Get

        Set(value As String)
            _FormatoMacchina = value
        End Set
    End Property

    Public Property Percorso() As String
        Get
            Return _Percorso
        End Get

        Set(value As String)
            Dim ParteNome As System.IO.FileInfo
            ' Keeps only the directory and ensures it ends with a backslash. "C:\Stampe\a.pdf"
            ' gives "C:\Stampe\", and a root such as "C:\" already ends with one and is left
            ' alone.
            ParteNome = My.Computer.FileSystem.GetFileInfo(value)
            _Percorso = ParteNome.DirectoryName
            If Right(_Percorso, 1) = "\" Then
                _Percorso = _Percorso
            Else
                _Percorso = _Percorso + "\"
            End If
        End Set

    End Property

    Public Property Alert() As String
        Get
            Return _Alert
        End Get
        Set(value As String)
            _Alert = value
        End Set
    End Property

    Public Property Problemi() As Integer
        Get
            Return _Problemi
        End Get
        Set(value As Integer)
            ' The level can only rise: setting 1 after 2 leaves 2. This makes the order of the
            ' loaders' checks irrelevant to the final level.
            If value > _Problemi Then
                _Problemi = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the page size from PJL commands in a plotter or print file, converts it to millimetres
    ''' and checks it. Any runtime error, including one raised inside TrovaStringa, jumps to Errore
    ''' and leaves _Formato as "ND".
    ''' </summary>
    Sub CaricaPLTmemoria(PercorsoPLT As String)
        On Error GoTo Errore
        Dim Filesystem, Testo
        Filesystem = CreateObject("Scripting.FileSystemObject")
        Dim DatiFile As String
        Dim LarghezzaPLT, AltezzaPLT As Long
        Dim i As Integer
        Testo = Filesystem.OpenTextFile(PercorsoPLT, 1)


        ' The first 24 lines are skipped before searching. Each skip is guarded, so a shorter file
        ' simply reaches its end.
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine
        If (Not Testo.AtEndOfStream) Then Testo.SkipLine

        i = 0
        LarghezzaPLT = 0
        AltezzaPLT = 0


        ' Scanning stops once both values are non-zero or the stream ends.
        While Not Testo.AtEndOfStream Or i > 150

            DatiFile = Testo.ReadLine


            ' The PAPERLENGTH value goes to LarghezzaPLT and the PAPERWIDTH value goes to
            ' AltezzaPLT.
            If TrovaStringa(DatiFile, "@PJL SET PAPERLENGTH =") > 0 Then LarghezzaPLT = TrovaStringa(DatiFile, "@PJL SET PAPERLENGTH =")
            If TrovaStringa(DatiFile, "@PJL SET PAPERWIDTH =") > 0 Then AltezzaPLT = TrovaStringa(DatiFile, "@PJL SET PAPERWIDTH =")
            If LarghezzaPLT <> 0 And AltezzaPLT <> 0 Then Exit While

            i = i + 1


        End While

        ' The raw PJL value is scaled so that 33710 maps to 1189 mm. For example, 16855 gives
        ' 594.5, which is stored rounded in the Integer field.
        Larghezza = LarghezzaPLT / 33710 * 1189
        Altezza = AltezzaPLT / 33710 * 1189
        TrovaDimensione(PercorsoPLT)
        _Formato = Larghezza & "x" & Altezza
        Dim Esito As New GiudizioFormatoFile
        GiudicaFormatoFile(_Formato, ".plt", Esito)
        If Esito.FormatoMacchinaConsigliato = "NonStampabile" Then
            Problemi = 2
            _Alert = _Alert + "Le dimensioni del foglio (" + _Formato + ") eccedono il valore massimo consentito. Ridurre le dimensioni e riprovare." + vbCrLf
        End If

        Testo.Close
        Exit Sub
Errore:
        ' Testo may still be Nothing if the failure came before the file was opened.
        If Not Testo Is Nothing Then Testo.Close

        _Formato = "ND"

    End Sub
    ''' <summary>
    ''' Returns the number that follows DaTrovare when the line contains it, otherwise 0. The text
    ''' after the key is taken by length from the right, so the key is expected at the very start of
    ''' the line.
    ''' </summary>
    Function TrovaStringa(Linea As String, DaTrovare As String) As Long
        Dim Risultato As Integer
        Dim SoloNumero As Long

        Risultato = InStr(1, Linea, DaTrovare)
        If Risultato > 0 Then
            ' "@PJL SET PAPERLENGTH =33710" yields "33710", which converts to 33710. Text that is
            ' not numeric raises a conversion error for the caller to handle.
            SoloNumero = Right(Linea, Len(Linea) - Len(DaTrovare))
            Return SoloNumero
        Else
            Return 0
        End If

    End Function

    Function TrovaFormatoPdf(FileSel As String) As String

        ' Loads only if no PDF or TIFF has been loaded yet. After that, FileSel is ignored and the
        ' cached values of the earlier file are returned.
        If TestFileName = "" Then
            CaricaPdfMemomria(FileSel)
        End If
        Return _Formato
    End Function

    Function TrovaPagPdf(FileSel As String) As String
        If TestFileName = "" Then
            CaricaPdfMemomria(FileSel)
        End If
        Return _NumeroPagine
    End Function

    Sub CaricaPdfMemomria(FileSel)

        Dim reader As PdfReader
        Dim rect As iTextSharp.text.Rectangle
        ' Marks the file as loaded so that TrovaFormatoPdf and TrovaPagPdf skip reloading it.
        TestFileName = FileSel
        reader = New PdfReader(TestFileName)


        ' Only page 1 is measured. The other pages count toward NumberOfPages but their sizes are
        ' not checked.
        rect = reader.GetPageSize(1)

        ' Dividing PDF points by 2.835 gives millimetres. A 595 x 842 pt page becomes 210 x 297.
        Larghezza = rect.Width / 2.835
        Altezza = rect.Height / 2.835
        ' This must run after Larghezza and Altezza are set, because TrovaDimensione divides the
        ' file size by them and sets SforaDim, which is tested just below.
        TrovaDimensione(FileSel)
        _Formato = Larghezza & "x" & Altezza
        _NumeroPagine = reader.NumberOfPages
        Dim Esito As New GiudizioFormatoFile
        GiudicaFormatoFile(_Formato, ".pdf", Esito)
        If Esito.FormatoMacchinaConsigliato = "NonStampabile" Then
            Problemi = 2
            _Alert = _Alert + "Le dimensioni del foglio (" + _Formato + ") eccedono il valore massimo consentito. Ridurre le dimensioni e riprovare." + vbCrLf
        End If

        If SforaDim Then
            _Alert = _Alert + "Il file è stato salvato senza eliminare i livelli. Utilizzare la procedura corretta e riprovare." + vbCrLf
            Problemi = 1
        End If

        ' Files whose Producer entry contains "pdfplot" get a quality warning at level 1.
        If reader.Info.ContainsKey("Producer") Then
            If InStr(reader.Info("Producer"), "pdfplot") > 0 Then
                _Alert = _Alert + "DwgToPdf non garantisce la buona qualità di stampa. Utilitizza Pdf Creator o Adobe Professional." + vbCrLf
                Problemi = 1
            End If
        End If

    End Sub


    Sub CaricaTifMemomria(FileSel)

        Dim tags() As FieldValue
        Dim Fattore As Double
        Dim Soglia1, Soglia2, Soglia3 As Integer
        Dim Unita As Boolean
        Unita = True
        ' The resolution bands are: above Soglia3 is level 2; above Soglia2 up to Soglia3 is level
        ' 1; below Soglia1 is level 1. Values from 149 to 401 raise nothing.
        Soglia1 = 149
        Soglia2 = 401
        Soglia3 = 601
        TestFileName = FileSel

        Using tif As BitMiracle.LibTiff.Classic.Tiff = BitMiracle.LibTiff.Classic.Tiff.Open(FileSel, "r")
            tags = tif.GetField(TiffTag.RESOLUTIONUNIT) 'legge l'unità delle risoluzioni
            ' Only a unit whose text starts with "I" is treated as inches. Any other unit is taken
            ' as centimetres: the resolution is multiplied by 2.54 and the units warning is raised below.
            If Left(tags(0).ToString, 1) = "I" Then
                Fattore = 1
            Else
                Unita = False
                Fattore = 2.54
            End If
            tags = tif.GetField(TiffTag.XRESOLUTION)
            ' A centimetre-based 118.11 becomes about 300 dpi here, because Fattore is 2.54.
            RisX = tags(0).ToDouble * Fattore

            tags = tif.GetField(TiffTag.YRESOLUTION)
            RisY = tags(0).ToDouble * Fattore

            tags = tif.GetField(TiffTag.COMPRESSION)
            Compressione = tags(0).ToString

            tags = tif.GetField(TiffTag.PHOTOMETRIC)
            If Not IsNothing(tags) AndAlso tags(0).ToString = "RGB" Then
                RGB = True
            Else
                RGB = False
            End If
            tags = tif.GetField(TiffTag.EXTRASAMPLES)
            If Not IsNothing(tags) AndAlso tags(0).ToInt = 1 Then
                Alfa = True
            Else
                Alfa = False
            End If

            tags = tif.GetField(TiffTag.BITSPERSAMPLE)
            BitColore = tags(0).ToInt

            tags = tif.GetField(TiffTag.IMAGEWIDTH)
            ' Pixel count divided by dpi, times 25.4, gives millimetres. For example, 2480 px at
            ' 300 dpi gives 209.97, stored as 210.
            Larghezza = tags(0).ToInt / RisX * 25.4
            tags = tif.GetField(TiffTag.IMAGELENGTH)
            Altezza = tags(0).ToInt / RisY * 25.4

            TrovaDimensione(FileSel)

            ' The page count is the total held in PAGENUMBER (its second value), or 1 when the tag is absent.
            tags = tif.GetField(TiffTag.PAGENUMBER)
            If Not IsNothing(tags) Then
                _NumeroPagine = tags(1).ToInt
            Else
                _NumeroPagine = 1
            End If


        End Using


        _Formato = Larghezza & "x" & Altezza
        Dim Esito As New GiudizioFormatoFile
        GiudicaFormatoFile(_Formato, ".tif", Esito)
        If Esito.FormatoMacchinaConsigliato = "NonStampabile" Then
            Problemi = 2
            _Alert = _Alert + "Le dimensioni del foglio (" + _Formato + ") eccedono il valore massimo consentito. Ridurre le dimensioni e riprovare." + vbCrLf
        End If
        ' Each check below only appends its message and raises Problemi. No check stops the
        ' others, so one file can collect several messages.
        If RisX > Soglia3 Or RisY > Soglia3 Then
            _Alert = _Alert + "Il file ha una risoluzione pari a " + RisX + ". Un valore superiore a 600 può avere ripercussioni negative sulla qualità di stampa. Ridurre la risoluzione e riprovare." + vbCrLf
            Problemi = 2
        End If
        ' Compressione holds the tag value's text, so any scheme whose name is not exactly "LZW",
        ' including no compression, is reported at level 2.
        If Compressione <> "LZW" Then
            _Alert = _Alert + "Il file tif è stato creato senza utilizzare una compressione LZW. Utilizzare la procedura corretta e riprovare." + vbCrLf
            Problemi = 2
        End If
        If (RisX > Soglia2 And RisX <= Soglia3) Or (RisY > Soglia2 And RisY <= Soglia3) Then
            _Alert = _Alert + "Il file ha una risoluzione pari a " + RisX + ". Un valore superiore a 400 potrebbe essere eccessivo." + vbCrLf
            Problemi = 1
        End If
        If RisX < Soglia1 Or RisY < Soglia1 Then
            _Alert = _Alert + "Il file ha una risoluzione pari a " + RisX + ". Un valore inferiore a 150 può avere ripercussioni negative sulla qualità di stampa. Ridurre la risoluzione e riprovare." + vbCrLf
            Problemi = 1
        End If
        ' Set when the resolution unit did not start with "I" and was therefore converted from
        ' centimetres.
        If Unita = False Then
            _Alert = _Alert + "E' consigliabile impostare la risoluzione in punti per pollice, e non in punti per cm." + vbCrLf
            Problemi = 1
        End If

    End Sub

    Sub CaricaJpgMemomria(FileSel As String)
        ' The size is first measured from Shell details, exactly as for other image types. After
        ' that, the EXIF colour space is checked.
        CaricaAltroMemoria(FileSel)
        Try
            Dim Dati As ExifLibrary.ExifFile
            Dati = ExifLibrary.ExifFile.Read(FileSel)
            ' If the ColorSpace text lacks "RGB", the CMYK warning is added at level 1.
            If InStr(Dati.Properties(ExifTag.ColorSpace).ToString, "RGB") < 1 Then
                _Alert = _Alert + "Le dimensioni di stampa di un jpeg creato utilizzando uno spazio colore CMYK potrebbero risultare diverse da quelle attese. Modifica lo spazio colore da CMYK in RGB e per risolvere il problema e riprova." + vbCrLf
                Problemi = 1
            End If
        Catch ex As Exception
            _Alert = _Alert + "Le dimensioni di stampa di un jpeg creato utilizzando uno spazio colore CMYK potrebbero risultare diverse da quelle attese. Modifica lo spazio colore da CMYK in RGB e per risolvere il problema e riprova." + vbCrLf
            Problemi = 1
        End Try
    End Sub

    ''' <summary>
    ''' Measures an image through Windows Shell file details. Any error, such as a detail that is
    ''' missing or not numeric, jumps to Errore and sets _Formato to "ND".
    ''' </summary>
    Sub CaricaAltroMemoria(FileSel)
        On Error GoTo Errore
        Dim RisoluzioneX, RisoluzioneY As String
        Dim Larg, Alti As String
        Dim size As String

        Dim sFileName As String
        Dim sFilePath As String

        ' Dir returns the bare file name when the file exists. Removing it from the end of FileSel
        ' leaves the folder. If Dir finds nothing it returns "", the file name is empty, and the
        ' later ParseName call fails into Errore.
        sFileName = Dir(FileSel)
        sFilePath = Left(FileSel, Len(FileSel) - Len(Dir(FileSel)))

        With CreateObject("Shell.Application")
            Dim sh As Object
            Dim ns As Object
            Dim esito As GiudizioFormatoFile

            sh = .Namespace(sFilePath)
            ns = sh.ParseName(sFileName)

            ' Each detail text loses its first character, and its " pixels" or " dpi" suffix is
            ' removed, before CInt converts it.
            size = sh.GetDetailsOf(ns, 162)
            Larg = Replace(Right(size, Len(size) - 1), " pixels", "")

            size = sh.GetDetailsOf(ns, 163)
            RisoluzioneX = Replace(Right(size, Len(size) - 1), " dpi", "")
            ' Pixels divided by dpi, times 25.4 mm per inch, gives millimetres. For example, 3000
            ' px at 300 dpi gives 254.
            Larghezza = (CInt(Larg) / CInt(RisoluzioneX)) * 2.54 * 10

            size = sh.GetDetailsOf(ns, 164)
            Alti = Replace(Right(size, Len(size) - 1), " pixels", "")

            size = sh.GetDetailsOf(ns, 161)
            RisoluzioneY = Replace(Right(size, Len(size) - 1), " dpi", "")
            Altezza = (CInt(Alti) / CInt(RisoluzioneY)) * 2.54 * 10
            TrovaDimensione(FileSel)
            _Formato = Larghezza & "x" & Altezza
            esito = New GiudizioFormatoFile
            GiudicaFormatoFile(_Formato, Path.GetExtension(FileSel), esito)
            If esito.FormatoMacchinaConsigliato = "NonStampabile" Then
                Problemi = 2
                _Alert = _Alert + "Le dimensioni del foglio (" + _Formato + ") eccedono il valore massimo consentito. Ridurre le dimensioni e riprovare." + vbCrLf
            End If
            sh = Nothing
            ns = Nothing

        End With
        Exit Sub

Errore:
        ' Larghezza and Altezza may keep values from this call or an earlier one. Only _Formato is
        ' reset.
        _Formato = "ND"


    End Sub

    ''' <summary>
    ''' Reads the file's size text from Shell details and sets SforaDim when the file looks too
    ''' large for its page area. It relies on Larghezza and Altezza already being set by the calling
    ''' loader.
    ''' </summary>
    Sub TrovaDimensione(value As String)
        Dim sFileName As String
        Dim sFilePath As String
        Dim Soglia As Integer
        Soglia = 100
        sFileName = Dir(value)
        ' The folder is split from the file name the same way as in CaricaAltroMemoria: Dir gives
        ' the name, and what precedes it is the folder.
        sFilePath = Left(value, Len(value) - Len(Dir(value)))
        Dim sh As Object
        Dim ns As Object
        On Error GoTo Errore
        sh = CreateObject("Shell.Application")

        ns = sh.Namespace(sFilePath)
        Dim sitem = ns.ParseName(sFileName)

        ' Detail column 1 is read as the size text, and its last two characters are treated as the
        ' unit.
        _Dimensione = ns.GetDetailsOf(sitem, 1)

        ' Text ending in "te" or "KB" never sets the flag. "MB" is weighed against the page area,
        ' and any other ending sets the flag outright.
        Select Case Right(_Dimensione, 2)
            Case "te", "KB"
                SforaDim = False
            Case "MB"
                ' Only the first three characters of the size text are read as a number, and the
                ' flag is set above Soglia MB per 10000 mm² of page. If they do not convert, the
                ' error handler clears the flag. A zero width or height makes the ratio infinite,
                ' so the flag is set.
                If CInt(Left(_Dimensione, 3)) / Altezza / Larghezza * 10000 > Soglia Then
                    SforaDim = True
                Else
                    SforaDim = False
                End If
            Case Else
                SforaDim = True
        End Select

        sh = Nothing
        ns = Nothing
        sitem = Nothing


        Exit Sub
' A failure leaves the flag cleared, so an unreadable size never triggers the layers warning in
' the PDF loader.
Errore:
        SforaDim = False
        _Dimensione = "ND"
    End Sub

End Class
