' Multi-binding converter that gives True only when every bound value is non-empty text. The first
' empty value makes it return False at once.
Imports System.Globalization
Imports System.Windows.Data

<ValueConversion(GetType(String), GetType(Boolean))>
Public Class ConvertitoreStringaVuotaDaFalso
    Implements IMultiValueConverter

    Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
        ' Each value is read as a String. For example, "Mario", "" gives False and "Mario", "Roma"
        ' gives True. An empty values array skips the loop and gives True.
        For Each campo As String In values
            If campo = "" Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
