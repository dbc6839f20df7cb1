' Maps one row of the FileDaStampareCaricati table through LinqToDB attributes, with each property
' bound to the column of the same name. Pagine and Copie are held as text here, not as numbers.
Imports LinqToDB.Mapping

<Table(Name:="FileDaStampareCaricati")>
Public Class FileDaStampareCaricati

        ''' <summary>
        ''' ID is the identity primary key, so the database generates its value.
        ''' </summary>
        <Column(Name:="ID"), PrimaryKey, Identity>
        Public Property ID() As Integer

        <Column(Name:="IDCommessa")>
        Public Property IDCommessa() As Integer

        <Column(Name:="Coda")>
        Public Property Coda() As Integer

        <Column(Name:="TAG")>
        Public Property TAG() As String

        <Column(Name:="DescrizioneBreve")>
        Public Property DescrizioneBreve() As String

        <Column(Name:="NomeCliente")>
        Public Property NomeCliente() As String

        <Column(Name:="NomeConto")>
        Public Property NomeConto() As String

        <Column(Name:="NomeFile")>
        Public Property NomeFile() As String

        <Column(Name:="FormatoOriginale")>
        Public Property FormatoOriginale() As String

        <Column(Name:="FormatoStampa")>
        Public Property FormatoStampa() As String

        <Column(Name:="Pagine")>
        Public Property Pagine() As String

        <Column(Name:="Copie")>
        Public Property Copie() As String

        <Column(Name:="Profilo")>
        Public Property Profilo() As String

        <Column(Name:="Alert")>
        Public Property Alert() As String

        <Column(Name:="Stato")>
        Public Property Stato() As String

        <Column(Name:="FormatoMacchina")>
        Public Property FormatoMacchina() As String

        <Column(Name:="Percorso")>
        Public Property Percorso() As String

        <Column(Name:="FileDiClienteSelezionato")>
        Public Property FileDiClienteSelezionato() As Boolean

        <Column(Name:="TastoPremuto")>
        Public Property TastoPremuto() As String

        <Column(Name:="MinRichiesti")>
        Public Property MinRichiesti() As Double

        ''' <summary>
        ''' Backing store for Problemi, starting at 0.
        ''' </summary>
        Private _Problemi As Integer
        <Column(Name:="Problemi")>
        Public Property Problemi() As Integer
            Get
                Return Me._Problemi
            End Get
            Set(value As Integer)
                ' The setter only ever raises the stored count. With 2 stored, assigning 1 leaves
                ' 2 and assigning 5 stores 5. Because it starts at 0, negative values are never
                ' kept, and lowering the count needs a new object.
                If value > Me._Problemi Then
                    Me._Problemi = value
                End If
            End Set
        End Property
    End Class
