Imports System.Windows.Threading

Partial Public Class Application

End Class
