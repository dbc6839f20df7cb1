' Opens a clicked hyperlink's URI with the shell's default handler.
Imports System.Diagnostics
Imports System.Windows.Navigation
Public Class FinestraFineInvio
    Private Sub Hyperlink_RequestNavigate(sender As Object, e As RequestNavigateEventArgs)
        Process.Start(e.Uri.ToString)
    End Sub

End Class
