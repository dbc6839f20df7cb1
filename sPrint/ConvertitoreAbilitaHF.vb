' Turns a number into an enabled flag. Any value above zero gives True. Zero and negatives give
' False.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Integer), GetType(Boolean))>
Public Class ConvertitoreAbilitaHF
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' The Object value is compared late-bound as a number, so 3 gives True and 0 gives False.
        If value > 0 Then
            Return True

        Else
            Return False
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
