' Holds shared state as module variables visible across the project, and builds the keyboard
' shortcuts as RoutedUICommand objects. The fields are plain variables, so changing them raises no
' notification, and converters that read them, such as those using ButtonInvioAbilitato or
' ModuloListaProfiliStampa, only see new values when their binding runs Convert again.
' CustomCommands creates every command once in its module constructor and hands them out through
' read-only properties.
Imports System.Windows.Input


Public Module Variabili

    ''' <summary>
    ''' Searched by Nome in ConvertitoreNomeGruppo. It starts empty, so until it is filled every
    ''' real group key gets the error label.
    ''' </summary>
    Public ModuloListaProfiliStampa As New List(Of OggettiCondivisi.ProfiloStampa)
    Public NomiClienti As New List(Of String)
    Public NomeSelezionato As String
    Public CentroSelezionato As New OggettiCondivisi.CentroStampa
    Public PercorsoCartellaLog As String
    ''' <summary>
    ''' Read by ConvertitoreInvioAbilitato and ConvertitoreVisualizzaSfondoDG. It defaults to False.
    ''' </summary>
    Public ButtonInvioAbilitato As Boolean
    Public InChiusura As Boolean
    Public ProblemaLista As Integer
    Public PiuFileSelezionati As Boolean
End Module
Public Module CustomCommands
    ''' <summary>
    ''' Backing fields for the read-only properties below. They are assigned only in Sub New.
    ''' </summary>
    Private SCApriExp_command As RoutedUICommand
    Private SC80BN_command As RoutedUICommand
    Private SC80Col_command As RoutedUICommand
    Private SC120_command As RoutedUICommand
    Private SCCanc_command As RoutedUICommand
    Private SCLog_command As RoutedUICommand
    Private SCCancTutto_command As RoutedUICommand
    Private SCPagine_command As RoutedUICommand
    ''' <summary>
    ''' A module's Sub New runs once, before any member of the module is first used, so every
    ''' property already returns a built command.
    ''' </summary>
    Sub New()
        Dim ApriExp_gestures As New InputGestureCollection()
        ApriExp_gestures.Add(New KeyGesture(Key.Space, ModifierKeys.Control))
        ' Every command gets the same "Launch" text and name and the same owner type. The commands
        ' therefore differ only by instance and gesture, so handlers must refer to the specific
        ' property.
        SCApriExp_command = New RoutedUICommand("Launch", "Launch", GetType(CustomCommands), ApriExp_gestures)
        Dim Profilo80BN_gestures As New InputGestureCollection()
        Profilo80BN_gestures.Add(New KeyGesture(Key.Q, ModifierKeys.Control))
        SC80BN_command = New RoutedUICommand("Launch", "Launch", GetType(CustomCommands), Profilo80BN_gestures)
        Dim Profilo80Col_gestures As New InputGestureCollection()
        Profilo80Col_gestures.Add(New KeyGesture(Key.W, ModifierKeys.Control))
        SC80Col_command = New RoutedUICommand("Launch", "Launch", GetType(CustomCommands), Profilo80Col_gestures)
        Dim Profilo120_gestures As New InputGestureCollection()
        Profilo120_gestures.Add(New KeyGesture(Key.E, ModifierKeys.Control))
        SC120_command = New RoutedUICommand("Launch", "Launch", GetType(CustomCommands), Profilo120_gestures)
        Dim Cancella_gestures As New InputGestureCollection()
        ' This is the only gesture without a modifier: plain Backspace. Ctrl+Backspace goes to
        ' SCCancTutto instead.
        Cancella_gestures.Add(New KeyGesture(Key.Back, ModifierKeys.None))
        SCCanc_command = New RoutedUICommand("Launch", "Launch", GetType(CustomCommands), Cancella_gestures)
        Dim CancTutto_gestures As New InputGestureCollection()
        CancTutto_gestures.Add(New KeyGesture(Key.Back, ModifierKeys.Control))
        SCCancTutto_command = New RoutedUICommand("Launch", "Launch", GetType(CustomCommands), CancTutto_gestures)
        Dim Pagine_gestures As New InputGestureCollection()
        Pagine_gestures.Add(New KeyGesture(Key.G, ModifierKeys.Control))
        SCPagine_command = New RoutedUICommand("Launch", "Launch", GetType(CustomCommands), Pagine_gestures)
        Dim Log_gestures As New InputGestureCollection()
        Log_gestures.Add(New KeyGesture(Key.L, ModifierKeys.Control))
        SCLog_command = New RoutedUICommand("Launch", "Launch", GetType(CustomCommands), Log_gestures)

    End Sub

    ''' <summary>
    ''' Each property returns the same instance on every call, so bindings that refer to one
    ''' property all share one command.
    ''' </summary>
    Public ReadOnly Property SCApriExp() As RoutedUICommand
        Get
            Return SCApriExp_command
        End Get
    End Property
    Public ReadOnly Property SC80Col() As RoutedUICommand
        Get
            Return SC80Col_command
        End Get
    End Property
    Public ReadOnly Property SC80BN() As RoutedUICommand
        Get
            Return SC80BN_command
        End Get
    End Property
    Public ReadOnly Property SC120() As RoutedUICommand
        Get
            Return SC120_command
        End Get
    End Property
    Public ReadOnly Property SCCanc() As RoutedUICommand
        Get
            Return SCCanc_command
        End Get
    End Property

    Public ReadOnly Property SCCancTutto() As RoutedUICommand
        Get
            Return SCCancTutto_command
        End Get
    End Property

    Public ReadOnly Property SCPagine() As RoutedUICommand
        Get
            Return SCPagine_command
        End Get
    End Property


    Public ReadOnly Property SCLog() As RoutedUICommand
        Get
            Return SCLog_command
        End Get
    End Property
End Module

''' <summary>
''' Integer-backed levels from 0 to 2. Other integers can still be cast to this type but match no
''' named member.
''' </summary>
Public Enum LivelliUtente As Integer
    Normale = 0
    Avanzato = 1
    ValleRa = 2
End Enum
