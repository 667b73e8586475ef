' Maps table ofAdressen-settings: rows tied by Idnr to an Adresse, each holding a customer group
' and a price list name of up to 50 characters.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports Microsoft.EntityFrameworkCore

<Table("ofAdressen-settings")>
Public Class AdresseSettings
    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Public Property Id As Integer
    <ForeignKey("Adresse")>
    Public Property Idnr As Integer
    Public Property Adresse As Adresse

    <StringLength(50)>
    Public Property Kundengruppe As String
    <StringLength(50)>
    Public Property Preisliste As String

End Class
