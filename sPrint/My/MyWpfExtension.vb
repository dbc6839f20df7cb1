' Builds the My namespace members for a WPF project, and is compiled only when _MyType is not
' "Empty". Computer, User, Log and Windows each come from a provider field that creates its object
' on first use, while Application casts the running WPF application. MyWindows caches one instance
' per window type: each getter fills its field through Create__Instance__ on the first read and
' returns the stored window afterwards. Each setter accepts only Nothing and clears the field, so
' the next read constructs a fresh window. A per-thread Hashtable marks the types being
' constructed, so a window constructor that reads its own My.Windows property raises an error
' instead of recursing.
#If _MyType <> "Empty" Then

Namespace My
    ''' <summary>
    ''' Module used to define the properties that are available in the My Namespace for WPF projects.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Module MyWpfExtension
        ''' <summary>
        ''' Each provider builds its object on the first GetInstance call and returns that same
        ''' object on later calls from the same thread.
        ''' </summary>
        Private s_Computer As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer)
        Private s_User As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User)
        Private s_Windows As New ThreadSafeObjectProvider(Of MyWindows)
        Private s_Log As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log)
        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer.GetInstance()
            End Get
        End Property
        ''' <summary>
        ''' Returns information for the current Web user.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property User() As Global.Microsoft.VisualBasic.ApplicationServices.User
            Get
                Return s_User.GetInstance()
            End Get
        End Property
        ''' <summary>
        ''' Returns the Application object.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Application() As Global.sPrint.Application
            Get
                ' CType throws InvalidCastException if Application.Current is some other
                ' Application subclass, and yields Nothing when there is no current application.
                Return CType(Global.System.Windows.Application.Current, Global.sPrint.Application)
            End Get
        End Property
        ''' <summary>
        ''' Returns the Application log object.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.Log
            Get
                Return s_Log.GetInstance()
            End Get
        End Property

        ''' <summary>Provides access to the Windows in this project and stores
        ''' the instances of any opened Window.</summary>
        Friend ReadOnly Property Windows() As MyWindows
            <Global.System.Diagnostics.DebuggerHidden()> Get
                ' The MyWindows object comes from a per-thread provider, so window caches read on
                ' different threads are separate and hold different window instances.
                Return s_Windows.GetInstance()
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
         Global.System.Runtime.CompilerServices.CompilerGenerated()> _
        Partial Friend NotInheritable Class MyWindows
            ''' <summary>
            ''' Returns the given instance when it is set, otherwise builds a new T; the caller must
            ''' store the result back into its own field, and that assignment is what makes later
            ''' reads return the same window.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal instance As T) As T
                ' Nothing here means the window was never built or was cleared by a setter; both
                ' cases lead to a new construction.
                If instance Is Nothing Then
                    If (s_WindowBeingCreated IsNot Nothing) Then
                        ' A type already in this thread's table means a creation of T is under way.
                        ' A constructor of T that reads its own My.Windows property lands here, and
                        ' throwing stops New T from recursing without end.
                        If s_WindowBeingCreated.ContainsKey(GetType(T)) Then
                            Throw New Global.System.InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                        End If
                    Else
                        ' The table is allocated on the first creation that a thread performs and
                        ' is then reused by later creations on that thread.
                        s_WindowBeingCreated = New Global.System.Collections.Hashtable()
                    End If
                    ' The type is recorded while New T runs so that a re-entrant call from T's
                    ' constructor finds it, and removed afterwards so that T can be created again.
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    ' If T's constructor throws, the exception propagates and the caller's
                    ' assignment never happens, so the field stays Nothing and the next read tries
                    ' again.
                    Try
                        Return New T()
                    Finally
                        ' Removal runs on failure too; without it, a failed constructor would
                        ' leave T marked and every later read would throw the re-entrancy error.
                        s_WindowBeingCreated.Remove(GetType(T))
                    End Try
                Else
                    Return instance
                End If
            End Function

            ''' <summary>
            ''' Only drops the reference held in the caller's field (ByRef). It does not call Close,
            ''' so a window already on screen stays open until something else closes it.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                instance = Nothing
            End Sub

            ''' <summary>
            ''' ThreadStatic gives each thread its own table, starting as Nothing, so creations on
            ''' one thread never see another thread's entries.
            ''' </summary>
            <Global.System.ThreadStatic()> Private Shared s_WindowBeingCreated As Global.System.Collections.Hashtable

            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Sub New()
                MyBase.New()
            End Sub
            ''' <summary>
            ''' Equals, GetHashCode and ToString only forward to the base class; they add the
            ''' attributes that hide these members from editor member lists.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function Equals(ByVal o As Object) As Boolean
                Return MyBase.Equals(o)
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function GetHashCode() As Integer
                Return MyBase.GetHashCode
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Friend Overloads Function [GetType]() As Global.System.Type
                ' Shadows GetType for callers inside the assembly and always reports MyWindows,
                ' whatever the runtime type.
                Return GetType(MyWindows)
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function ToString() As String
                Return MyBase.ToString
            End Function
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property Agreement() As Agreement
                <Global.System.Diagnostics.DebuggerHidden()> Get
                    ' Example: the first read finds m_Agreement Nothing, marks Agreement in the
                    ' table, runs New Agreement, unmarks it and stores the window; a second read
                    ' finds the field set and returns that same object.
                    m_Agreement = Create__Instance__(m_Agreement)
                    Return m_Agreement
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> Set(ByVal value As Agreement)
                    ' Assigning the value already held, including Nothing when the field is
                    ' already empty, changes nothing.
                    If value Is m_Agreement Then Exit Property
                    ' Any other window instance is rejected, so the cache can only be filled by
                    ' the getter.
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' Clears m_Agreement, so the next read of Agreement constructs a new window
                    ' and loses any state the old one held, such as Accettazione.
                    Dispose__Instance__(m_Agreement)
                End Set
            End Property
            ''' <summary>
            ''' Reading this field directly does not create a window, so checking it for Nothing
            ''' tells whether an Agreement instance currently exists.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_Agreement As Agreement
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property FinestraFineInvio() As FinestraFineInvio
                <Global.System.Diagnostics.DebuggerHidden()> Get
                    ' Same lazy pattern as Agreement: the first read builds a FinestraFineInvio,
                    ' and later reads return it until the setter is given Nothing.
                    m_FinestraFineInvio = Create__Instance__(m_FinestraFineInvio)
                    Return m_FinestraFineInvio
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> Set(ByVal value As FinestraFineInvio)
                    If value Is m_FinestraFineInvio Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_FinestraFineInvio)
                End Set
            End Property
            ''' <summary>
            ''' Reading this field does not trigger creation, unlike the property above.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_FinestraFineInvio As FinestraFineInvio
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property FinestraInizio() As FinestraInizio
                <Global.System.Diagnostics.DebuggerHidden()> Get
                    ' The first read builds the window, and every later read returns the same
                    ' instance until the field is cleared.
                    m_FinestraInizio = Create__Instance__(m_FinestraInizio)
                    Return m_FinestraInizio
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> Set(ByVal value As FinestraInizio)
                    If value Is m_FinestraInizio Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' After this, the next read of FinestraInizio runs its constructor again.
                    Dispose__Instance__(m_FinestraInizio)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_FinestraInizio As FinestraInizio
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property FinestraInvioRemoto() As FinestraInvioRemoto
                <Global.System.Diagnostics.DebuggerHidden()> Get
                    ' Cached the same way as the other windows; a constructor of
                    ' FinestraInvioRemoto that reads this property while it is being built gets
                    ' InvalidOperationException.
                    m_FinestraInvioRemoto = Create__Instance__(m_FinestraInvioRemoto)
                    Return m_FinestraInvioRemoto
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> Set(ByVal value As FinestraInvioRemoto)
                    If value Is m_FinestraInvioRemoto Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' Clears the cache only; the window itself is not closed.
                    Dispose__Instance__(m_FinestraInvioRemoto)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_FinestraInvioRemoto As FinestraInvioRemoto
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property FinestraProgresso() As FinestraProgresso
                <Global.System.Diagnostics.DebuggerHidden()> Get
                    ' Returns the cached FinestraProgresso, building it on the first read of this
                    ' thread's MyWindows.
                    m_FinestraProgresso = Create__Instance__(m_FinestraProgresso)
                    Return m_FinestraProgresso
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> Set(ByVal value As FinestraProgresso)
                    ' Reassigning the cached instance or Nothing to an already-empty field changes
                    ' nothing, while any other window throws below.
                    If value Is m_FinestraProgresso Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_FinestraProgresso)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_FinestraProgresso As FinestraProgresso
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property MainWindow() As MainWindow
                <Global.System.Diagnostics.DebuggerHidden()> Get
                    ' Builds MainWindow on first read and returns the stored instance afterwards,
                    ' so every caller on this thread shares one object.
                    m_MainWindow = Create__Instance__(m_MainWindow)
                    Return m_MainWindow
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> Set(ByVal value As MainWindow)
                    If value Is m_MainWindow Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' The next read of MainWindow will construct a separate window object.
                    Dispose__Instance__(m_MainWindow)
                End Set
            End Property
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_MainWindow As MainWindow
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            Public Property SelezioneCentro() As SelezioneCentro
                <Global.System.Diagnostics.DebuggerHidden()> Get
                    ' The first read constructs SelezioneCentro, and later reads return the stored
                    ' window until the setter clears it.
                    m_SelezioneCentro = Create__Instance__(m_SelezioneCentro)
                    Return m_SelezioneCentro
                End Get
                <Global.System.Diagnostics.DebuggerHidden()> Set(ByVal value As SelezioneCentro)
                    If value Is m_SelezioneCentro Then Exit Property
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' Drops only the reference; an open SelezioneCentro window stays on screen.
                    Dispose__Instance__(m_SelezioneCentro)
                End Set
            End Property
            ''' <summary>
            ''' Starts as Nothing and is filled only by the SelezioneCentro getter; direct reads
            ''' never trigger construction.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> Public m_SelezioneCentro As SelezioneCentro
        End Class
    End Module
End Namespace

#End If
