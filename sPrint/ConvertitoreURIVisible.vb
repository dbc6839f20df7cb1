Imports System.Windows
Imports System.Windows.Data
Imports System.Globalization


''' <summary>
''' Visible when the value's text form is non-empty, otherwise (Nothing included) Hidden, which keeps
''' layout space.
''' </summary>
<ValueConversion(GetType(Uri), GetType(String))>
Public Class ConvertitoreURIVisible
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value IsNot Nothing AndAlso value.ToString <> "" Then
            Return Visibility.Visible
        Else
            Return Visibility.Hidden
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
