' Summarizes a DataGrid by reading each row item's macchina member late-bound. It counts "Grande"
' rows, "Piccolo" rows and any other rows separately, then returns the totals joined into one
' string.
Imports System.Windows.Data
Imports System.Globalization

<ValueConversion(GetType(Windows.Controls.DataGrid), GetType(String))>
Public Class TraduttoreSintesi
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim TotaliTaglio As Integer = 0
        Dim TotaliPiccola As Integer = 0
        Dim TotaliGrande As Integer = 0
        Dim TotaliNonDefiniti As Integer = 0
        ' The total is the grid's item count, taken before the loop, so it includes rows of every
        ' machine value.
        TotaliTaglio = value.Items.Count

        For Each item In value.items

            Select Case item.macchina
                Case "Grande"
                    TotaliGrande += 1
                Case "Piccolo"
                    TotaliPiccola += 1
                Case Else
                    TotaliNonDefiniti += 1
            End Select
        Next
        ' The three numbers are joined with no separator. For example, 5 rows with 3 Grande and 2
        ' Piccolo give "532".
        Return CStr(TotaliTaglio) + CStr(TotaliGrande) + CStr(TotaliPiccola)
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
End Class
