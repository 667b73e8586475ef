Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports Newtonsoft.Json

''' <summary>
''' Eigenschaften eines Vorgangs z.B. Lieferzeit XY
''' Vorgang-Nummer und -typ wird nicht ins JSON ausgegeben um Duplikate zu verunmöglichen.
''' </summary>
<Table("buchVorgaengeEigenschaften")>
Public Class VorgangEigenschaft
    <Key()>
    <Column(Order:=1)>
    Public Property Id As Integer
    ''' <summary>
    ''' Maps to column Nummer; with VorgangTyp it links the property to its Vorgang and is kept out
    ''' of JSON.
    ''' </summary>
    <JsonIgnore>
    <Column("Nummer")>
    Public Property VorgangNummer As Integer
    <JsonIgnore>
    Public Property VorgangTyp As String
    <JsonIgnore>
    Public Property Vorgang As Vorgang
    Public Property Name As String
    Public Property Value As String
    <JsonIgnore>
    Public Property ErstelltAm As DateTime = DateTime.Now

End Class
