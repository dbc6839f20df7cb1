' Multi-binding converter that returns Visibility. It gives Visible as soon as any bound value is
' empty text, and Hidden only when all values are filled, which is the inverse of
' ConvertitoreStringaVuotaDaFalso.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data

<ValueConversion(GetType(String), GetType(String))>
Public Class ConvertitoreStringaVuotaDaInvisibile
    Implements IMultiValueConverter

    Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
        For Each campo As String In values
            If campo = "" Then
                Return Visibility.Visible
            End If
        Next
        ' Hidden keeps the element's layout space. For example, "Mario", "Roma" gives Hidden,
        ' while "Mario", "" gives Visible.
        Return Visibility.Hidden
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
