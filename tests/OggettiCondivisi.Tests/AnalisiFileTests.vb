Imports BitMiracle.LibTiff.Classic

''' <summary>
''' FileDaStampare on files made by the tests.
''' </summary>
Public Class AnalisiFileTests

    <Fact>
    Public Sub PdfA3DaSizeInMmAndPages()
        ' 842 by 1191 points, at 25.4/72 mm a point, are 297.04 by 420.16 mm, which the size shows
        ' as whole millimetres. The three page objects give three pages.
        Dim f = Analizza(ScriviPdf("tavola.pdf", 842, 1191, 3, "Acrobat"))
        Assert.Equal("tavola.pdf", f.NomeFile)
        Assert.Equal("297x420", f.Formato)
        Assert.Equal("3", f.Pagine)
        Assert.Equal(0, f.Problemi)
        Assert.True(String.IsNullOrEmpty(f.Alert))
    End Sub

    <Fact>
    Public Sub PdfFromPdfplotIsWarned()
        ' Only the Producer differs from the previous test, so that string alone adds the one
        ' problem.
        Dim f = Analizza(ScriviPdf("dwg.pdf", 842, 1191, 1, "pdfplot 9.0"))
        Assert.Equal(1, f.Problemi)
        Assert.Contains("DwgToPdf", f.Alert)
    End Sub

    <Fact>
    Public Sub PdfTooLargeOnBothSidesIsNotPrintable()
        ' 2700 points are 952.5 mm, shown as 952. Going past the maximum on both sides counts as
        ' two problems, not one.
        Dim f = Analizza(ScriviPdf("enorme.pdf", 2700, 2700, 1, "Acrobat"))
        Assert.Equal("952x952", f.Formato)
        Assert.Equal(2, f.Problemi)
        Assert.Contains("eccedono il valore massimo", f.Alert)
    End Sub

    <Fact>
    Public Sub TiffLzwInInchesAt300DpiHasNoWarning()
        ' 1200 and 1800 pixels at 300 dpi are 4 and 6 inches, which is 101.6 and 152.4 mm, rounded
        ' to 102 and 152. A single page is written without PAGENUMBER, yet it still gives one
        ' page.
        Dim f = Analizza(ScriviTiff("pianta.tif", 1200, 1800, 300, ResUnit.INCH, Compression.LZW))
        Assert.Equal("102x152", f.Formato)
        Assert.Equal("1", f.Pagine)
        Assert.Equal(0, f.Problemi)
        Assert.True(String.IsNullOrEmpty(f.Alert))
    End Sub

    <Fact>
    Public Sub TiffPagesAreTheTotalInPageNumber()
        ' Each of the three directories carries PAGENUMBER with 3 as its total, and that total is
        ' what the page count shows.
        Dim f = Analizza(ScriviTiff("tavole.tif", 300, 300, 300, ResUnit.INCH, Compression.LZW, 3))
        Assert.Equal("3", f.Pagine)
    End Sub

    <Fact>
    Public Sub TiffWithoutLzwIsNotPrintable()
        ' Missing LZW compression alone weighs two problems.
        Dim f = Analizza(ScriviTiff("grezzo.tif", 600, 600, 300, ResUnit.INCH, Compression.NONE))
        Assert.Equal(2, f.Problemi)
        Assert.Contains("compressione LZW", f.Alert)
    End Sub

    <Fact>
    Public Sub TiffInCentimetresIsWarnedAndItsResolutionTakenInInches()
        ' 100 pixels per cm are 254 dpi, so 600 pixels are 60 mm.
        Dim f = Analizza(ScriviTiff("cm.tif", 600, 1200, 100, ResUnit.CENTIMETER, Compression.LZW))
        ' The single problem is the unit warning: 254 dpi lies inside the resolution limits, so no
        ' resolution message is added.
        Assert.Equal("60x120", f.Formato)
        Assert.Equal(1, f.Problemi)
        Assert.Contains("punti per pollice", f.Alert)
        Assert.DoesNotContain("risoluzione pari", f.Alert)
    End Sub

    <Theory>
    <InlineData(100, 1, "inferiore a 150")>
    <InlineData(500, 1, "superiore a 400")>
    <InlineData(700, 2, "superiore a 600")>
    Public Sub TiffResolutionThresholds(dpi As Integer, problemi As Integer, avviso As String)
        ' At 700 dpi both the 400 and the 600 limits are passed, so the count is two, while 100
        ' and 500 each cross one limit only.
        Dim f = Analizza(ScriviTiff("dpi.tif", 700, 700, dpi, ResUnit.INCH, Compression.LZW))
        Assert.Equal(problemi, f.Problemi)
        Assert.Contains(avviso, f.Alert)
    End Sub

    <Fact>
    Public Sub JpgInSrgbGetsItsSizeFromPixelsAndDpi()
        ' A JPEG gets no page count here, so its pages read as "ND".
        Dim f = Analizza(ScriviJpg("foto.jpg", 1200, 1800, 300, 1))
        Assert.Equal("102x152", f.Formato)
        Assert.Equal("ND", f.Pagine)
        Assert.Equal(0, f.Problemi)
        Assert.True(String.IsNullOrEmpty(f.Alert))
    End Sub

    <Fact>
    Public Sub JpgWithoutAnRgbColourSpaceIsWarned()
        ' Without the EXIF segment, the size still comes from the JFIF density and the frame.
        Dim f = Analizza(ScriviJpg("cmyk.jpg", 1200, 1800, 300, Nothing))
        Assert.Equal("102x152", f.Formato)
        Assert.Equal(1, f.Problemi)
        Assert.Contains("CMYK", f.Alert)
    End Sub

    <Fact>
    Public Sub PltSizesComeFromThePjlLines()
        ' The expected sizes match 720 units an inch: 23835 and 33710 give 840.85 and 1189.2 mm,
        ' with the length first.
        Dim f = Analizza(ScriviPlt("tavola.plt", 23835, 33710))
        Assert.Equal("841x1189", f.Formato)
        Assert.Equal(0, f.Problemi)
    End Sub

    <Fact>
    Public Sub PltTooLargeOnBothSidesIsNotPrintable()
        ' A .prn file is read the same way, and 30000 units are 1058.3 mm on each side.
        Dim f = Analizza(ScriviPlt("enorme.prn", 30000, 30000))
        Assert.Equal("1058x1058", f.Formato)
        Assert.Equal(2, f.Problemi)
        Assert.Contains("eccedono il valore massimo", f.Alert)
    End Sub
End Class
