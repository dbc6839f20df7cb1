' Chooses a background image for an alert level, as a component path inside the sPrint assembly.
' Levels 1 and 2 each get their own image, while 0 and any other level give Nothing and so no
' image source.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Integer), GetType(String))>
Public Class ConvertitoreVisualizzaSfondoAlert
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Select Case value
            Case 0
                ' Returns Nothing for both 0 and Case Else. The images line up with
                ' ConvertitoreAltezzaAlert, which gives height 100 to the same two levels.
                Return Nothing
            Case 1
                Return "/sPrint;component/Images/dettaglio ALERT 1.jpg"
            Case 2
                Return "/sPrint;component/Images/dettaglio ALERT 2.jpg"
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
