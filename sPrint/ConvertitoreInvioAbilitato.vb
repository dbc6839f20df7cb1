' Returns the shared ButtonInvioAbilitato flag and ignores the bound value entirely.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Integer), GetType(Boolean))>
Public Class ConvertitoreInvioAbilitato
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' The module field raises no change notification, so the shown result only changes when
        ' the bound value changes and Convert runs again.
        Return ButtonInvioAbilitato
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
