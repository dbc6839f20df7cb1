''' <summary>
''' The format rules, the helpers and the model rules.
''' </summary>
Public Class RegoleTests

    ''' <summary>
    ''' GiudicaFormatoFile fills the object it is handed instead of returning one, so this wrapper
    ''' gives each call a fresh result.
    ''' </summary>
    Private Shared Function Giudica(misure As String, estensione As String) As GiudizioFormatoFile
        Dim esito As New GiudizioFormatoFile
        FunzioniCondivise.GiudicaFormatoFile(misure, estensione, esito)
        Return esito
    End Function

    <Fact>
    Public Sub GiudicaFormatoFileChoosesTheMachine()
        ' 1000 by 914 mm is too big even for the large machine, so the large size flag stays false
        ' as well.
        Dim esito = Giudica("1000x914", ".pdf")
        Assert.Equal("NonStampabile", esito.FormatoMacchinaConsigliato)
        Assert.False(esito.DimensioneTavolaGrande)

        ' A small size with a PDF sets both small flags and picks the small machine.
        esito = Giudica("297x420", ".pdf")
        Assert.Equal("Piccolo", esito.FormatoMacchinaConsigliato)
        Assert.True(esito.DimensioneTavolaPiccolo)
        Assert.True(esito.EstensioneFilePiccolo)

        ' Three mm more than the previous case, and a TIFF instead of a PDF, lead to the large
        ' machine.
        esito = Giudica("300x420", ".tif")
        Assert.Equal("Grande", esito.FormatoMacchinaConsigliato)
        Assert.True(esito.DimensioneTavolaGrande)
    End Sub

    <Fact>
    Public Sub GiudicaFormatoFileSmallTableDependsOnSizeAndExtension()
        ' The size still fits the small table, but a .plt extension counts as large, so the large
        ' machine is chosen.
        Dim esito = Giudica("450x480", ".plt")
        Assert.Equal("Grande", esito.FormatoMacchinaConsigliato)
        Assert.True(esito.DimensioneTavolaPiccolo)
        Assert.False(esito.EstensioneFilePiccolo)
        Assert.True(esito.EstensioneFileGrande)
        ' 501 mm on one side is enough to lose the small size flag.
        Assert.False(Giudica("501x300", ".pdf").DimensioneTavolaPiccolo)
    End Sub

    <Fact>
    Public Sub MisuraLineareGivesTheSideAlongTheRoll()
        ' With both sides under 1000, the second side comes back. With 1000 on both sides the
        ' result is 0.
        Assert.Equal(300, FunzioniCondivise.MisuraLineare("500x300"))
        Assert.Equal(1200, FunzioniCondivise.MisuraLineare("600x1200"))
        Assert.Equal(0, FunzioniCondivise.MisuraLineare("1000x1000"))
    End Sub

    <Fact>
    Public Sub PulisciNomeFileKeepsPlainCharactersAndTheExtension()
        ' Runs of spaces, dashes and underscores become one underscore, and letters outside plain
        ' ASCII and signs such as ° are dropped. A leading underscore goes and the extension keeps
        ' its case, while a leading dot is dropped and leaves no extension.
        Assert.Equal("a_b.pdf", Util.PulisciNomeFile("a _-_ b.pdf", 20))
        Assert.Equal("caff_n1.PDF", Util.PulisciNomeFile("_caffè  n°1.PDF", 20))
        Assert.Equal("bashrc", Util.PulisciNomeFile(".bashrc", 20))
    End Sub

    <Fact>
    Public Sub PulisciNomeFileCutsTheNameAndItsTrailingUnderscore()
        ' The limit applies to the cleaned name without its extension. Cutting
        ' "progetto_casa_nuova_definitivo" at 20 characters gives "progetto_casa_nuova_", whose
        ' trailing underscore is removed before ".tif" is added back.
        Assert.Equal("progetto_casa_nuova.tif", Util.PulisciNomeFile("progetto casa nuova definitivo.tif", 20))
    End Sub

    <Fact>
    Public Sub LetteraLogGivesOneLetterALevel()
        Assert.Equal(".", Util.LetteraLog(LogLevel.NoLog))
        Assert.Equal("X", Util.LetteraLog(LogLevel.NonDeterminato))
        Assert.Equal("D", Util.LetteraLog(LogLevel.Debug))
        Assert.Equal("I", Util.LetteraLog(LogLevel.Info))
        Assert.Equal("E", Util.LetteraLog(LogLevel.Errore))
    End Sub

    <Fact>
    Public Sub FornitoreDettagliCentroStampaFindsTheCentreOrZeroesTheId()
        Dim centro As New CentroStampa
        ' A known id fills both ID and Codice.
        FunzioniCondivise.FornitoreDettagliCentroStampa(centro, Util.IdCentroFirenze)
        Assert.Equal(4, centro.ID)
        Assert.Equal("FI01", centro.Codice)

        ' The same object is reused here. An unknown id sets only ID to 0 and leaves CartellaBox
        ' from the previous lookup, hence "FIRENZE" still.
        FunzioniCondivise.FornitoreDettagliCentroStampa(centro, 99)
        Assert.Equal(0, centro.ID)
        Assert.Equal("FIRENZE", centro.CartellaBox)
    End Sub

    <Fact>
    Public Sub CentroStampaCodiceComesFromTheFolder()
        ' Codice is derived from CartellaBox without regard to case, and a folder with no code of
        ' its own gets "ALTR".
        Assert.Equal("PI01", New CentroStampa With {.CartellaBox = "Pisa"}.Codice)
        Assert.Equal("FI01", New CentroStampa With {.CartellaBox = "firenze"}.Codice)
        Assert.Equal("ALTR", New CentroStampa With {.CartellaBox = "ROMA_VALLE_GIULIA"}.Codice)
    End Sub

    <Fact>
    Public Sub NomeClienteDaNomeFileTakesTheTextBetweenTheDividers()
        ' The name lies between §1§ and §2§, and text before §1§ is ignored. When either divider
        ' is missing, or they come in the wrong order, the whole name comes back.
        Assert.Equal("Rossi", FunzioniCondivise.NomeClienteDaNomeFile("Prof§1§Rossi§2§tav.pdf"))
        Assert.Equal("tav.pdf", FunzioniCondivise.NomeClienteDaNomeFile("tav.pdf"))
        Assert.Equal("Rossi", FunzioniCondivise.NomeClienteDaNomeFile("§1§Rossi§2§tav.pdf"))
        Assert.Equal("Rossi§2§tav.pdf", FunzioniCondivise.NomeClienteDaNomeFile("Rossi§2§tav.pdf"))
        Assert.Equal("a§2§b§1§tav.pdf", FunzioniCondivise.NomeClienteDaNomeFile("a§2§b§1§tav.pdf"))
    End Sub

    <Fact>
    Public Sub PercorsoAndTwoDigitHelpers()
        ' The backslash is added only when it is missing.
        Assert.Equal("C:\ordini\", FunzioniCondivise.AssicuraPercorsoBarra("C:\ordini"))
        Assert.Equal("C:\ordini\", FunzioniCondivise.AssicuraPercorsoBarra("C:\ordini\"))
        ' Only a single digit gets a leading zero; longer text is left as it is.
        Assert.Equal("07", FunzioniCondivise.MettiZeroSeNecessarioPerArrivareADueCifre("7"))
        Assert.Equal("123", FunzioniCondivise.MettiZeroSeNecessarioPerArrivareADueCifre("123"))
    End Sub

    <Fact>
    Public Sub TipoPulsanteSprintParsesTheButtonCode()
        ' The letter is upper-cased. The number before the colon is the menu, the one after it is
        ' the submenu, and a trailing d marks the default entry.
        Dim p As New TipoPulsanteSprint("g12:3d")
        Assert.Equal("G", p.Formato)
        Assert.Equal(12, p.NumeroMenu)
        Assert.Equal(3, p.NumeroSottoMenu)
        Assert.True(p.VoceDiDefault)
        Assert.True(p.EsisteSottomenu)

        ' Without a colon there is no submenu.
        p = New TipoPulsanteSprint("P4")
        Assert.Equal(4, p.NumeroMenu)
        Assert.False(p.EsisteSottomenu)
    End Sub

    <Fact>
    Public Sub TipoPulsanteSprintStopsAtABadCode()
        ' A letter with no number leaves even Formato unset.
        Assert.Null(New TipoPulsanteSprint("G").Formato)
        ' Parsing stops at the non-numeric menu, so the submenu 2 is never read.
        Dim p As New TipoPulsanteSprint("Gx:2")
        Assert.Equal("G", p.Formato)
        Assert.Equal(0, p.NumeroMenu)
        Assert.Equal(0, p.NumeroSottoMenu)
        ' A d with no submenu number sets the default flag but not EsisteSottomenu.
        p = New TipoPulsanteSprint("G2:d")
        Assert.True(p.VoceDiDefault)
        Assert.False(p.EsisteSottomenu)
    End Sub

    <Fact>
    Public Sub ProfiloDaStampareAggiungiCountsOnlyReadFiles()
        ' Built as "Letto", the profile counts its 10 pages and 5 time units from the start.
        Dim profilo As New ProfiloDaStampare("80BNN", "Grande", "Letto", 10, 5)
        ' A printed file turns the state to "Parziale" and adds neither pages nor time.
        profilo.Aggiungi("Stampato", 4, 3)
        Assert.Equal("Parziale", profilo.Stato)
        Assert.Equal(10, profilo.PagineDaStampare)
        Assert.Equal(CShort(5), profilo.TempoMancante)
        ' A read file adds its pages, while Nothing as its time leaves the total at 5.
        profilo.Aggiungi("Letto", 2, Nothing)
        Assert.Equal(12, profilo.PagineDaStampare)
        Assert.Equal(CShort(5), profilo.TempoMancante)

        Dim nuovo As New ProfiloDaStampare("A4BNN", "Piccolo", "Stampato", 7, 2)
        ' A profile created as "Stampato" counts neither its pages nor its time, so the later
        ' totals start from zero: 4, then 4 + 1 = 5.
        Assert.Equal(0, nuovo.PagineDaStampare)
        nuovo.Aggiungi("Letto", 3, 4)
        Assert.Equal(CShort(4), nuovo.TempoMancante)
        nuovo.Aggiungi("Letto", 1, 1)
        ' Read files added after a printed start also make the state "Parziale".
        Assert.Equal("Parziale", nuovo.Stato)
        Assert.Equal(CShort(5), nuovo.TempoMancante)
    End Sub

    <Fact>
    Public Sub ProblemiOnlyRises()
        Dim riga As New FileDaStampareCaricati With {.Problemi = 2}
        ' On both types a lower value is ignored and a higher one replaces it.
        riga.Problemi = 1
        Assert.Equal(2, riga.Problemi)
        riga.Problemi = 3
        Assert.Equal(3, riga.Problemi)

        Dim f As New FileDaStampare With {.Problemi = 1}
        f.Problemi = 0
        Assert.Equal(1, f.Problemi)
    End Sub

    <Fact>
    Public Sub FileStampatoOriginaleSortsByPrintDate()
        Dim lista As New List(Of FileStampatoOriginale) From {
            New FileStampatoOriginale With {.NomeFile = "b", .DataStampa = #2024-03-02#},
            New FileStampatoOriginale With {.NomeFile = "a", .DataStampa = #2024-03-01#}}
        ' Sort uses the type's own ordering by DataStampa, so the earlier print comes first even
        ' though it was added second.
        lista.Sort()
        Assert.Equal("a", lista(0).NomeFile)
    End Sub
End Class
