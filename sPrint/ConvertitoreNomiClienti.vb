' Converts a customer name into a flag. Empty text gives False and any non-empty text gives True.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(String), GetType(Boolean))>
Public Class ConvertitoreNomiClienti
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' In VB string comparison, Nothing equals "", so a missing name also gives False.
        If value = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
