' Declares three entity types mapped by data annotations: countries, employees linked to a
' country, and named string settings.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
<Table("grLand")>
Public Class Land
    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Public Property Idnr As Integer
    <Required>
    <StringLength(100)>
    Public Property Name As String
    <StringLength(2)>
    Public Property Iso2 As String
    <StringLength(3)>
    Public Property Iso3 As String
    <StringLength(10)>
    Public Property Currency As String
End Class

<Table("ofMitarbeiter")>
Public Class Mitarbeiter
    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Public Property Idnr As Integer
    ''' <summary>
    ''' The foreign key is named LandNr but is stored in column Land, which leaves the name Land
    ''' free for the navigation property below. It is nullable, so an employee may have no country.
    ''' </summary>
    <ForeignKey("Land")>
    <Column("Land")>
    Public Property LandNr As Integer?
    Public Property Land As Land
    <Required>
    <StringLength(100)>
    Public Property Name As String
    <StringLength(50)>
    Public Property Vorname As String
    <StringLength(20)>
    Public Property PLZ As String
    <StringLength(100)>
    Public Property Ort As String
    <StringLength(50)>
    Public Property Username As String
    <StringLength(100)>
    Public Property Passwort As String

    Public Overrides Function ToString() As String
        ' Joins the surname and first name with a space, then trims, so an empty or Nothing
        ' Vorname gives just Name with no trailing space.
        Return (Name & " " & Vorname).Trim
    End Function
End Class

<Table("ofVars")>
Public Class Vars
    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Public Property Id As Integer
    <Required>
    <StringLength(100)>
    Public Property Name As String
    <StringLength(255)>
    Public Property Wert As String
End Class
