' Picks a bar color as an ARGB hex string. Exactly 100 gets the first color, and any other value,
' including 99 or anything above 100, gets the second.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Integer), GetType(String))>
Public Class ConvertitoreColoreBarra
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' This is an equality test, not a threshold, so 100 is the only value that selects the
        ' first color.
        If value = 100 Then
            Return "#FF0EA700"

        Else
            Return "#FFFF0000"
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
