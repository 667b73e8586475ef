Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

''' <summary>
''' Derzeit in 2 Tabellen
''' Buch-Vorgang + Buch-Vorgang_Artikel
''' </summary>
<Table("buchVorgang")>
Public Class Vorgang

    ''' <summary>
    ''' The key attributes also mark KundNr, but IntraSellContext sets the key to Nummer and Typ
    ''' alone, so one Nummer may recur under another Typ only.
    ''' </summary>
    <Key()>
    <Column(Order:=1)>
    Public Property Nummer As Integer
    <Key()>
    <Column(Order:=2)>
    Public Property Typ As String
    <Key()>
    <Column(Order:=3)>
    <ForeignKey("Kunde")>
    Public Property KundNr As Integer
    Public Property Kunde As Adresse
    ''' <summary>
    ''' Nullable, so a Vorgang needs no delivery address.
    ''' </summary>
    <ForeignKey("Lieferadresse")>
    Public Property KundNr2 As Integer?
    Public Property Lieferadresse As AdresseWeitere
    Public Property MitarbeiterNr As Integer?
    <ForeignKey("MitarbeiterNr")>
    Public Property Mitarbeiter As Mitarbeiter
    Public Property Summe As Decimal?
    Public Property SummeBrutto As Decimal?
    Public Property SummeMWST As Decimal?
    Public Property Positionen As List(Of VorgangArtikel)
    ''' <summary>
    ''' Set to local time when the object is built, not when saved.
    ''' </summary>
    Public Property Datum As DateTime = DateTime.Now
    Public Property Eigenschaften As List(Of VorgangEigenschaft)
    Public Property Zustellzeit As String
    Public Property ZustellzeitBestaetigt As String
    Public Property ZahlungsMethode As String
    Public Property ZahlungsBedingung As String
    Public Property TransportMethode As String
    Public Property Abgeschlossen As Boolean
    Public Property Ausgedruckt As Boolean
    Public Property Bezahlt As Boolean
    Public Property Notiz As String

    ''' Woher kommt ein Vorgang?
    Public Property Woher As String

    ''' Wohin geht ein Vorgang
    Public Property Wohin As String

    ''' Externe Referenz
    Public Property ExterneReferenz As String

    ''' <summary>
    ''' Not stored; stays empty unless code fills it.
    ''' </summary>
    <NotMapped>
    Public Property Dokumente As List(Of Dokumente)

End Class
