' Lets the user pick a print centre by clicking a map area, then shows and confirms it. The caller
' must set SelezioneIniziale before the window is activated. On close SelezioneFinale always
' receives it, so ClickOk is what tells a confirmed choice from a dismissed window.
Imports System.Windows
Imports OggettiCondivisi

Public Class SelezioneCentro
    Public SelezioneFinale As CentroStampa
    Public SelezioneIniziale As CentroStampa
    Public ClickOk As Boolean
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ClickOk = False

        ' With the setting at 0 the modification mask starts hidden; otherwise it shows until
        ' Modifica is clicked.
        If My.Settings.CentroSelezionato = 0 Then
            MascheraModifica.Visibility = Visibility.Hidden
        End If
    End Sub

    Private Sub SelezioneCentro_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        TestoCentroStampaSelezionato.Text = SelezioneIniziale.Descrizione
    End Sub

    Private Sub SelezioneCentro_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        SelezioneFinale = SelezioneIniziale
    End Sub

    Private Sub Conferma_Click(sender As Object, e As RoutedEventArgs) Handles Conferma.Click
        SelezioneFinale = SelezioneIniziale
        ClickOk = True
        Me.Close()
    End Sub

    Private Sub Modifica_Click(sender As Object, e As RoutedEventArgs) Handles Modifica.Click
        MascheraModifica.Visibility = Visibility.Hidden
    End Sub

    Private Sub MappaFirenze_MouseDown(sender As Object, e As Input.MouseButtonEventArgs) Handles MappaFirenze.MouseDown
        CambioSelezione(Util.IdCentroFirenze)
    End Sub

    Private Sub MappaPisa_MouseDown(sender As Object, e As Input.MouseButtonEventArgs) Handles MappaPisa.MouseDown
        CambioSelezione(1)
    End Sub


    ''' <summary>
    ''' The description is reread from SelezioneIniziale after the shared call receives it with the
    ''' centre id, and the mask is shown again after any map click.
    ''' </summary>
    Public Sub CambioSelezione(Centro As Integer)
        FunzioniCondivise.FornitoreDettagliCentroStampa(SelezioneIniziale, Centro)

        Me.TestoCentroStampaSelezionato.Text = SelezioneIniziale.Descrizione
        Me.MascheraModifica.Visibility = Visibility.Visible
    End Sub
End Class
