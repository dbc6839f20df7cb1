' Progress window whose closing records in Esito whether the bar reached 100 and, unless
' InChiusura is True, cancels the close and only hides the window so it can be shown again.
Imports System.ComponentModel
Imports System.Windows

Public Class FinestraProgresso
    Public Esito As Boolean
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub ButtonChiudi_Click(sender As Object, e As RoutedEventArgs) Handles ButtonChiudi.Click
        Me.Close()

    End Sub

    Private Sub FinestraProgresso_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Both buttons go through Close, so any close below 100 gives False.
        If Me.BarraFinestraProgresso.Value < 100 Then
            Esito = False
        Else
            Esito = True
        End If
        If InChiusura = False Then
            e.Cancel = True
        End If
        Me.Hide()

    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As RoutedEventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub
End Class
