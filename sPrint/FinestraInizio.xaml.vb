''' <summary>
''' Window class; its code here adds no members or behaviour.
''' </summary>
Public Class FinestraInizio

End Class
