' Colors a file row by reading the Alert member of the bound row object late-bound. An empty Alert
' gives one ARGB hex color, and any other text gives the other.
Imports System.Globalization
Imports System.Windows.Data


<ValueConversion(GetType(OggettiCondivisi.FileDaStampareCaricati), GetType(String))>
Public Class ConvertitoreColoreRigaFile
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' The binding must pass the whole row object, because Alert is read from it through late
        ' binding. A Nothing value has no Alert to read, so the call fails.
        Select Case value.Alert
            Case ""
                Return "#FF507AEF"
            Case Else
                Return "#FF0000FF"
        End Select
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
