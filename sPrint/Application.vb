' Gives the Application class a read-only Info property that describes the running assembly's
' metadata.
Option Strict On
Option Explicit On


Partial Public Class Application

    Friend ReadOnly Property Info As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <Global.System.Diagnostics.DebuggerHidden()>
        Get
            ' Each read builds a fresh AssemblyInfo for the assembly containing this code.
            Dim ai As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo = New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(Global.System.Reflection.Assembly.GetExecutingAssembly())
            Return ai
        End Get
    End Property
End Class
