Option Strict On
Option Explicit On


Namespace WsScambio
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RiceviBlocco", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)> _
    Partial Public Class RiceviBloccoRequest

        ''' <summary>
        ''' The Order values fix the element sequence inside the RiceviBlocco wrapper. Renumbering
        ''' or reordering members changes the message the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)> _
        Public token As String

        ''' <summary>
        ''' Order 1 puts Idfile right after token; a request built with the parameterless
        ''' constructor sends whatever string is set here, including Nothing.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)> _
        Public Idfile As String

        ''' <summary>
        ''' numero is an Integer, so it always has a value: a request whose numero is never set
        ''' carries 0.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)> _
        Public numero As Integer

        ''' <summary>
        ''' The block travels as base64 text in the XML body, so it grows by about a third: a
        ''' 3,000-byte block is sent as 4,000 characters.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=3)> _
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> _
        Public dati() As Byte

        ''' <summary>
        ''' Dimensione is a Long while numero is an Integer, so it holds values above 2,147,483,647
        ''' that numero could not.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=4)> _
        Public Dimensione As Long

        ''' <summary>
        ''' All five members stay at their defaults here: token, Idfile and dati are Nothing, and
        ''' numero and Dimensione are 0. A caller that fills fields one by one must set each of
        ''' them.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Each argument goes straight into its body member. The array is kept by reference, so
        ''' changing it before the call is sent changes the block that is sent.
        ''' </summary>
        Public Sub New(ByVal token As String, ByVal Idfile As String, ByVal numero As Integer, ByVal dati() As Byte, ByVal Dimensione As Long)
            ' The assignments below follow the Order values, but their sequence in code does not
            ' affect the message; only the attributes do.
            MyBase.New()
            Me.token = token
            Me.Idfile = Idfile
            Me.numero = numero
            Me.dati = dati
            ' Dimensione is stored as given and is never compared with dati.Length, so the two can
            ' disagree without any error raised here.
            Me.Dimensione = Dimensione
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RiceviBloccoResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)> _
    Partial Public Class RiceviBloccoResponse

        ''' <summary>
        ''' The response wrapper has this one Boolean as its only body member; a response made with
        ''' the parameterless constructor reads False.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)> _
        Public RiceviBloccoResult As Boolean

        ''' <summary>
        ''' Leaves RiceviBloccoResult False until it is set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copies the flag into the single body member.
        ''' </summary>
        Public Sub New(ByVal RiceviBloccoResult As Boolean)
            MyBase.New()
            Me.RiceviBloccoResult = RiceviBloccoResult
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetBlocco", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)> _
    Partial Public Class GetBloccoRequest

        ''' <summary>
        ''' Same ordering rule as RiceviBlocco. token, nome and numero must stay at 0, 1 and 2
        ''' inside the GetBlocco wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)> _
        Public token As String

        ''' <summary>
        ''' This second string is named nome, while RiceviBlocco uses Idfile, so the two request
        ''' types produce different element names and cannot stand in for each other.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)> _
        Public nome As String

        ''' <summary>
        ''' numero defaults to 0 when the parameterless constructor is used and the field is not
        ''' assigned.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)> _
        Public numero As Integer

        ''' <summary>
        ''' token and nome start as Nothing and numero as 0.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Fills all three body members at once, so none of them is left at its default.
        ''' </summary>
        Public Sub New(ByVal token As String, ByVal nome As String, ByVal numero As Integer)
            MyBase.New()
            Me.token = token
            Me.nome = nome
            Me.numero = numero
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetBloccoResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)> _
    Partial Public Class GetBloccoResponse

        ''' <summary>
        ''' The result comes back as base64 text and is decoded into this array; a response made
        ''' with the parameterless constructor holds Nothing, and reading its Length then throws.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)> _
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> _
        Public GetBloccoResult() As Byte

        ''' <summary>
        ''' GetBloccoResult stays Nothing here.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Stores the array reference as passed, so later changes to the caller's array show
        ''' through this member.
        ''' </summary>
        Public Sub New(ByVal GetBloccoResult() As Byte)
            MyBase.New()
            Me.GetBloccoResult = GetBloccoResult
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")> _
    Partial Public Class FileDaStampare
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Each property below reads and writes one of these backing fields. Only the setters raise
        ''' PropertyChanged; getters never do.
        ''' </summary>
        Private nomeFileOriginaleField As String

        Private nomeField As String

        ''' <summary>
        ''' A Long, matching the Long Dimensione in RiceviBloccoRequest.
        ''' </summary>
        Private dimensioneField As Long

        Private numeroBlocchiField As Integer

        ''' <summary>
        ''' Left unset, this field holds the minimum Date value.
        ''' </summary>
        Private dataCaricamentoField As Date

        Private statoField As String

        ''' <summary>
        ''' XmlSerializer needs Order on every serialized member once any member has it, so a new
        ''' property must also get the next Order value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property NomeFileOriginale() As String
            Get
                ' Getters return the field directly, with no copy or check.
                Return Me.nomeFileOriginaleField
            End Get
            Set(ByVal value As String)
                ' Every assignment raises PropertyChanged, even one that stores the value already
                ' held.
                Me.nomeFileOriginaleField = value
                Me.RaisePropertyChanged("NomeFileOriginale")
            End Set
        End Property

        ''' <summary>
        ''' Order 1 means Nome is written after NomeFileOriginale and before Dimensione.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property Nome() As String
            Get
                Return Me.nomeField
            End Get
            Set(ByVal value As String)
                Me.nomeField = value
                ' The string passed must match the property name exactly, because listeners
                ' compare it by name; a different string leaves anything bound to Nome unchanged.
                Me.RaisePropertyChanged("Nome")
            End Set
        End Property

        ''' <summary>
        ''' Order 2 keeps Dimensione third in the serialized element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)> _
        Public Property Dimensione() As Long
            Get
                Return Me.dimensioneField
            End Get
            Set(ByVal value As Long)
                Me.dimensioneField = value
                ' Raised after the field is stored, so a handler that reads Dimensione sees the
                ' new value.
                Me.RaisePropertyChanged("Dimensione")
            End Set
        End Property

        ''' <summary>
        ''' Order 3 places NumeroBlocchi fourth.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)> _
        Public Property NumeroBlocchi() As Integer
            Get
                Return Me.numeroBlocchiField
            End Get
            Set(ByVal value As Integer)
                Me.numeroBlocchiField = value
                ' As with the other setters, assigning the same number again still raises the
                ' event.
                Me.RaisePropertyChanged("NumeroBlocchi")
            End Set
        End Property

        ''' <summary>
        ''' A DataCaricamento that was never set is still serialized, as the minimum Date value, not
        ''' left out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)> _
        Public Property DataCaricamento() As Date
            Get
                Return Me.dataCaricamentoField
            End Get
            Set(ByVal value As Date)
                Me.dataCaricamentoField = value
                Me.RaisePropertyChanged("DataCaricamento")
            End Set
        End Property

        ''' <summary>
        ''' Order 5 makes Stato the last element; a new property would take Order 6.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)> _
        Public Property Stato() As String
            Get
                Return Me.statoField
            End Get
            Set(ByVal value As String)
                ' Stato is a free string; the setter accepts any value, including Nothing.
                Me.statoField = value
                Me.RaisePropertyChanged("Stato")
            End Set
        End Property

        ''' <summary>
        ''' Declaring the event makes Visual Basic create the hidden field PropertyChangedEvent,
        ''' which RaisePropertyChanged reads.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected, so only this class, its other partial parts or derived types can raise the
        ''' event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler is copied to a local first. A subscriber removed on another thread
            ' between the check and the call then cannot cause a call on Nothing.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' Not binds looser than Is, so this reads as Not (propertyChanged Is Nothing); with no
            ' subscriber, the event is not raised.
            If (Not (propertyChanged) Is Nothing) Then
                ' Handlers run synchronously on the calling thread in subscription order, with Me
                ' as sender and a new args object carrying the name.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DependencyObject)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Freezable)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Animatable)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ImageSource))> _
    Partial Public MustInherit Class DispatcherObject
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The XmlInclude list above lets XmlSerializer read the derived types named there.
        ''' DispatcherObject is MustInherit, so a message must carry one of those types.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Follows the same pattern as FileDaStampare: it reads the hidden event field once into a
        ''' local, then raises the event from that copy.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers attached, the method returns without doing anything.
            If (Not (propertyChanged) Is Nothing) Then
                ' Derived types named in the XmlInclude list inherit this method and the event
                ' instead of declaring their own.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Freezable)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Animatable)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ImageSource))> _
    Partial Public Class DependencyObject
        Inherits OggettiCondivisi.WsScambio.DispatcherObject

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Animatable)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ImageSource))> _
    Partial Public MustInherit Class Freezable
        Inherits OggettiCondivisi.WsScambio.DependencyObject

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ImageSource))> _
    Partial Public MustInherit Class Animatable
        Inherits OggettiCondivisi.WsScambio.Freezable

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")> _
    Partial Public MustInherit Class ImageSource
        Inherits OggettiCondivisi.WsScambio.Animatable

    End Class

End Namespace
