' Picks the grid background image path from two inputs. The shared ButtonInvioAbilitato flag is
' checked first, and only when it is False does the bound count choose between the two other
' images.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Integer), GetType(String))>
Public Class ConvertitoreVisualizzaSfondoDG
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' The order of the checks matters. With the flag set, counts 0 and 5 give the same image.
        ' With the flag False, a count of 3 gives the second path and 0 gives the third.
        If ButtonInvioAbilitato = True Then
            Return "/sPrint;component/Images/INVIA BASSO.jpg"
        Else
            If value > 0 Then
                Return "/sPrint;component/Images/ASSEGNA BASSO.jpg"
            Else
                Return "/sPrint;component/Images/TRASCINA BASSO.jpg"
            End If
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
