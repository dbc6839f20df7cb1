' Colors a group from its group key. The empty key and the "NonSt" key share one ARGB hex color,
' and every other key gets a second color.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(String), GetType(String))>
Public Class ConvertitoreColoreGruppo
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Select Case value
            ' These are the same two keys that ConvertitoreNomeGruppo answers with fixed labels
            ' instead of a profile lookup, so both converters single them out.
            Case "", "NonSt"
                Return "#FFFF4F4F"
            Case Else
                Return "#FFA8D59D"
        End Select
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
