' Maps one row of the InfoCommessa table through LinqToDB attributes: queue, version, customer and
' account, state and flags, sizes, requested minutes, dates, profile list and contact details. It
' carries column values only and contains no logic.
Imports System.Xml.Serialization
Imports LinqToDB.Mapping

<Table(Name:="InfoCommessa")>
Public Class InfoCommessa
    ''' <summary>
    ''' Identity primary key, whose value is generated by the database.
    ''' </summary>
    <Column(Name:="ID"), PrimaryKey, Identity>
    Property ID As Integer

    <Column(Name:="Coda")>
    Property Coda As Integer

    <Column(Name:="Versione")>
    Property Versione As String

    <Column(Name:="NomeCliente")>
    Property NomeCliente As String

    <Column(Name:="NomeConto")>
    Property NomeConto As String

    <Column(Name:="StatoCommessa")>
    Property StatoCommessa As String

    <Column(Name:="Prenotato")>
    Property Prenotato As Boolean

    <Column(Name:="Alert")>
    Property Alert As Boolean

    <Column(Name:="Piccolo")>
    Property Piccolo As Integer

    <Column(Name:="Grande")>
    Property Grande As Integer

    <Column(Name:="MinRichiesti")>
    Property MinRichiesti As Double

    ''' <summary>
    ''' These Date columns are non-nullable Date values, so an object that is never given a date
    ''' holds Date.MinValue.
    ''' </summary>
    <Column(Name:="DataCrea")>
    Property DataCrea As Date

    <Column(Name:="DataLettura")>
    Property DataLettura As Date

    <Column(Name:="DataFineRichiesta")>
    Property DataFineRichiesta As Date

    <Column(Name:="DataFinePrevista")>
    Property DataFinePrevista As Date

    ''' <summary>
    ''' ListaProfili keeps all the job's profiles together in a single string column.
    ''' </summary>
    <Column(Name:="ListaProfili")>
    Property ListaProfili As String

    <Column(Name:="Email")>
    Property Email As String

    <Column(Name:="Telefono")>
    Property Telefono As String

    <Column(Name:="Note")>
    Property Note As String

    <Column(Name:="FonteFile")>
    Property FonteFile As String

End Class
