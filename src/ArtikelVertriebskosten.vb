' Maps one shipping-cost entry to the table grartikel-vertriebskosten through Entity Framework
' data annotations. Each entry holds a fixed cost, per-weight and per-revenue rates, and optional
' limits on postcode, weight, length, volume and girth. Copy produces a detached duplicate of an
' entry.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
<Table("grartikel-vertriebskosten")>
Public Class ArtikelVertriebskosten

    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Public Property TKId As Integer
    <Required>
    <StringLength(50)>
    Public Property Typ As String
    <StringLength(100)>
    Public Property Methode As String
    <Range(0, Double.MaxValue)>
    Public Property FixeKosten As Decimal
    <StringLength(100)>
    <Column("Destination")>
    Public Property Destination As String
    <StringLength(50)>
    Public Property Kundengruppe As String
    <StringLength(20)>
    Public Property PlzVon As String
    <StringLength(20)>
    Public Property PlzBis As String
    <Range(0, Double.MaxValue)>
    Public Property VariableKostenNachGewicht As Decimal
    <Range(0, Double.MaxValue)>
    Public Property VariableKostenNachUmsatz As Decimal
    <Range(0, Double.MaxValue)>
    Public Property GewichtVon As Decimal?
    <Range(0, Double.MaxValue)>
    Public Property GewichtBis As Decimal?
    <Range(0, Double.MaxValue)>
    Public Property MaxGurtMass As Decimal?
    <Range(0, Double.MaxValue)>
    Public Property MaxGewicht As Decimal?
    <Range(0, Double.MaxValue)>
    Public Property MinLaenge As Decimal?
    <Range(0, Double.MaxValue)>
    Public Property MaxLaenge As Decimal?
    <Range(0, Double.MaxValue)>
    Public Property MinVolumen As Decimal?
    <Range(0, Double.MaxValue)>
    Public Property MaxVolumen As Decimal?
    <StringLength(50)>
    Public Property Laufzeit As String
    <StringLength(255)>
    Public Property Notiz As String
    ''' <summary>
    ''' Both flags start as False on a new instance, but they can still hold Nothing when set
    ''' explicitly.
    ''' </summary>
    Public Property Zuschlag As Boolean? = False
    Public Property EigenesPaket As Boolean? = False

    ''' <summary>
    ''' Copies each property one by one, including TKId, so the duplicate has the same key as its
    ''' source. Every property is a value type or a string, so the copy shares nothing mutable with
    ''' the original.
    ''' </summary>
    Public Function Copy() As ArtikelVertriebskosten
        Dim p As New ArtikelVertriebskosten
        p.Methode = Methode
        p.Typ = Typ
        p.Destination = Destination
        p.PlzVon = PlzVon
        p.PlzBis = PlzBis
        p.FixeKosten = FixeKosten
        p.GewichtVon = GewichtVon
        p.GewichtBis = GewichtBis
        p.Kundengruppe = Kundengruppe
        p.MaxGurtMass = MaxGurtMass
        p.MaxGewicht = MaxGewicht
        p.MinLaenge = MinLaenge
        p.MaxLaenge = MaxLaenge
        p.MinVolumen = MinVolumen
        p.MaxVolumen = MaxVolumen
        p.Zuschlag = Zuschlag
        p.EigenesPaket = EigenesPaket
        p.Laufzeit = Laufzeit
        p.Notiz = Notiz
        p.TKId = TKId
        p.VariableKostenNachGewicht = VariableKostenNachGewicht
        p.VariableKostenNachUmsatz = VariableKostenNachUmsatz
        Return p
    End Function
End Class
