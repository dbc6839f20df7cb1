' Inverse Boolean converter. False gives "Visible" and True gives "Hidden", returned as the text
' names of Visibility members rather than as enum values.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Boolean), GetType(String))>
Public Class ConvertitoreVisibilitaHF
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' This is the opposite of ConvertitoreTrueVisible: False shows the element and True hides
        ' it.
        If value = False Then
            Return "Visible"
        Else
            Return "Hidden"
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
