' Maps a document record in ofDokumente that stores its name, a table name, a filter string of up
' to 500 characters and an optional creation date.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
<Table("ofDokumente")>
Public Class Dokumente
    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Public Property Id As Integer
    <Required>
    <StringLength(200)>
    Public Property DokumenteName As String
    <StringLength(100)>
    Public Property TabelleName As String
    <StringLength(500)>
    Public Property FilterString As String
    Public Property ErstelltAm As Date?
End Class
