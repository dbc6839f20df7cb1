Imports System.Windows.Data
Imports System.Globalization

''' <summary>
''' False only for exactly 100, the opposite of Convertitore100True. Every other value, zero
''' included, gives True.
''' </summary>
<ValueConversion(GetType(Integer), GetType(Boolean))>
Public Class Convertitore100False
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value = 100 Then
            Return False

        Else
            Return True
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
