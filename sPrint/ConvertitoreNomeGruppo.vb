' Turns a group key into a display label. Two fixed keys get fixed texts. Any other key is looked
' up by Nome in the shared ModuloListaProfiliStampa list, and the label comes from the first
' match's DecrizioneBreve plus its DescrizioneMenuContestuale.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(String), GetType(String))>
Public Class ConvertitoreNomeGruppo
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim nome As String = ""
        Select Case value
            Case "NonSt"
                Return "File inseriti ma non stampabili"
            Case ""
                Return "Nessun profilo selezionato"
            Case Else
                ' This is a linear scan. The first profile whose Nome equals the key wins, so
                ' later profiles with the same name are never shown.
                For Each item As OggettiCondivisi.ProfiloStampa In ModuloListaProfiliStampa
                    If item.Nome = value Then
                        ' For example, short text "A4" with context text "fronte" gives "A4
                        ' fronte", while empty or Nothing context text gives just "A4".
                        If String.IsNullOrEmpty(item.DescrizioneMenuContestuale) Then
                            Return item.DecrizioneBreve
                        Else
                            Return item.DecrizioneBreve & " " & item.DescrizioneMenuContestuale
                        End If

                    End If
                Next
                ' Reached when no profile matches, which includes the case where the list is still
                ' empty.
                Return "Errore profilo!"
        End Select
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
