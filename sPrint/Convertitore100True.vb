Imports System.Windows.Data
Imports System.Globalization

''' <summary>
''' True only for exactly 100. For example, 99 and 101 both give False.
''' </summary>
<ValueConversion(GetType(Integer), GetType(Boolean))>
Public Class Convertitore100True
    Implements IValueConverter

    ''' <summary>
    ''' Compares through late binding on the Object value, so any numeric type equal to 100, such as
    ''' a Double 100.0, also gives True.
    ''' </summary>
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value = 100 Then
            Return True

        Else
            Return False
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' Any binding that writes back through this converter fails here, so bindings using it
        ' must stay one-way.
        Throw New NotImplementedException
    End Function
End Class
