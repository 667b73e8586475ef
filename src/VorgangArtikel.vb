' Maps one position of a Vorgang (held in its Positionen list) to table buchVorgang-Artikel, with
' the article referenced through ArtNr, plus quantity, net and gross price, tax and texts.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

<Table("buchVorgang-Artikel")>
Public Class VorgangArtikel
    <Key()>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    <Column(Order:=1)>
    Public Property Id As Integer
    <Key()>
    <Column(Order:=2)>
    Public Property Nummer As Integer
    <Key()>
    <Column(Order:=3)>
    <StringLength(10)>
    Public Property Typ As String
    <Key()>
    <Column(Order:=4)>
    <ForeignKey("Artikel")>
    Public Property ArtNr As Integer
    Public Property Artikel As Artikel
    Public Property Stk As Decimal
    ''' <summary>
    ''' The prices are limited to non-negative values, but only when data-annotation validation
    ''' runs; the type itself does not enforce it.
    ''' </summary>
    <Range(0.0, Double.MaxValue)>
    Public Property Preis_Netto As Decimal
    <Range(0.0, Double.MaxValue)>
    Public Property Preis_Brutto As Decimal
    <Range(0, 100)>
    Public Property MWST As Decimal
    <StringLength(200)>
    Public Property Bezeichnung As String
    <StringLength(500)>
    Public Property Beschreibung As String
    <Range(0, 100)>
    Public Property MWSTSatz As Decimal
End Class
