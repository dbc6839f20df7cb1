' Shows the license text taken from the project resources and records in Accettazione whether the
' user pressed OK (True) or Cancel (False). Both buttons hide the window instead of closing it, so
' the object and its flag stay readable afterwards.
Imports System.IO.Compression
Imports Ionic.Zip

Public Class Agreement

    ''' <summary>
    ''' Starts False, the Boolean default, and stays so if neither button is pressed.
    ''' </summary>
    Public Accettazione As Boolean

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        HeaderDisclaimer.Text = "Leggere la licenza prima di procedere con l'installazione di sPrint. Se si accettano le condizioni di licenza, selezionare Accetto."

        Disclaimer.Text = My.Resources.Disclaimer

    End Sub
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CancelButton.Click
        Accettazione = False

        Hide()
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles OkButton.Click
        Accettazione = True

        Hide()
    End Sub
End Class
