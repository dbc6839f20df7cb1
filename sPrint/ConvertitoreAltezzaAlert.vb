' Maps an alert level to a height. Levels 1 and 2 give 100. Level 0 and every other value give 0,
' so the element takes no height.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Integer), GetType(Integer))>
Public Class ConvertitoreAltezzaAlert
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Select Case value
            Case 0
                Return 0
            ' Only these two levels get a height. For example, 2 gives 100, while 3 falls through
            ' to Case Else and gives 0.
            Case 1, 2
                Return 100
            Case Else
                Return 0
        End Select
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
