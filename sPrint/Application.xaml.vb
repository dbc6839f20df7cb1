Imports System.Windows.Threading
Imports sPrint.PageLayout
Imports sPrint.PrintLogic
Imports sPrint.SmtpClientClass
Imports sPrint.TimedMessageBoxClass

Partial Public Class Application

End Class
