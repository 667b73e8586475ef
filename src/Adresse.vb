' Maps a row of table ofAdressen: an address with a required name, an optional country and its
' settings rows, where the annotations cap string lengths and check phone and email formats.
Imports System.Collections.Generic
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

<Table("ofAdressen")>
Public Class Adresse


    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Property Idnr As Integer


    <Column("Land")>
    <ForeignKey("Land")>
    Property LandNr As Integer?

    Property Land As Land
    <Required, StringLength(100)>
    Property Name As String
    <StringLength(50)>
    Property Vorname As String
    <StringLength(100)>
    Property Firma As String
    <StringLength(200)>
    Property Adresse As String
    <StringLength(20)>
    Property PLZ As String
    <StringLength(100)>
    Property Ort As String
    <StringLength(50)>
    <Phone>
    Property Tel As String
    <StringLength(50)>
    <Phone>
    Property Mobil As String
    <StringLength(100)>
    <EmailAddress>
    Property Email As String

    Property Settings As New List(Of AdresseSettings)
    Public Overrides Function ToString() As String
        ' Empty parts still take a slot in the join, so only the outer spaces are trimmed: Name
        ' "Meier", Vorname empty and Firma "Holz" give "Meier  Fa. Holz" with two spaces.
        Return String.Join(" ", If(String.IsNullOrEmpty(Name), "", Name),
                           If(String.IsNullOrEmpty(Vorname), "", Vorname),
                           If(String.IsNullOrEmpty(Firma), "", "Fa. " & Firma)).Trim
    End Function

End Class
