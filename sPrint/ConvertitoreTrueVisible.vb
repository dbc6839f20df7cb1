' Maps a Boolean to Visibility. True gives Visible, and False gives Hidden, which keeps the
' element's layout space instead of removing it.
Imports System.Windows
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Boolean), GetType(String))>
Public Class ConvertitoreTrueVisible
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' The comparison is late-bound, so any value that does not equal True takes the Hidden
        ' branch.
        If value = True Then
            Return Visibility.Visible
        Else
            Return Visibility.Hidden
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
