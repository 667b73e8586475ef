' Maps table ofAdressen-weitere: further address records keyed by Id, with an Idnr and an optional
' country, and with no length or format checks.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

<Table("ofAdressen-weitere")>
Public Class AdresseWeitere
    <Key>
    Public Property Id As Integer

    Public Property Idnr As Integer

    <Column("Land")>
    <ForeignKey("Land")>
    Public Property LandNr As Integer?

    Public Property Land As Land
    Public Property Name As String
    Public Property Vorname As String
    Public Property Firma As String
    Public Property Adresse As String
    Public Property PLZ As String
    Public Property Ort As String
    Public Property Tel As String
    Public Property Mobil As String
    Public Property Email As String

    Public Overrides Function ToString() As String
        ' Name "" and Vorname "Anna" with Firma "Holz" give "Anna Fa. Holz", since the inner Trim
        ' removes the space left by the empty name.
        Return ((Name & " " & Vorname).Trim & If(String.IsNullOrEmpty(Firma), "", " Fa. " & Firma)).Trim()
    End Function

End Class
