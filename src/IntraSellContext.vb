' EF Core context for a MySQL database through Pomelo, exposing sets such as articles,
' transactions, addresses, staff and documents. The connection string from the constructor
' replaces the field default and is read in OnConfiguring, while OnModelCreating adds composite
' keys and the Vorgang-to-properties relation.
Imports Microsoft.EntityFrameworkCore
Imports Pomelo.EntityFrameworkCore.MySql
Imports Pomelo.EntityFrameworkCore.MySql.Infrastructure

Public Class IntraSellContext
    Inherits DbContext

    Private _connectionString As String = "Server=localhost; User ID=<user>; Password=<password>; Database=intrasell_daten_2"

    Property Vars As DbSet(Of IntraSell_EF.Vars)
    Property Artikeln As DbSet(Of IntraSell_EF.Artikel)
    Property ArtikelKategorien As DbSet(Of IntraSell_EF.ArtikelKategorie)
    Property ArtikelSets As DbSet(Of IntraSell_EF.ArtikelSet)
    Property Vorgaenge As DbSet(Of IntraSell_EF.Vorgang)
    Property Adressen As DbSet(Of IntraSell_EF.Adresse)
    Property Mitarbeiter As DbSet(Of IntraSell_EF.Mitarbeiter)
    Property ArtikelVertriebskosten As DbSet(Of IntraSell_EF.ArtikelVertriebskosten)
    Property Dokumente As DbSet(Of IntraSell_EF.Dokumente)

    Public Sub New(connectionString As String)
        Me._connectionString = connectionString

    End Sub

    Protected Overrides Sub OnConfiguring(optionsBuilder As DbContextOptionsBuilder)

        ' AutoDetect connects to the server to read its version, so the database must be reachable
        ' when the context is first configured.
        optionsBuilder.UseMySql(_connectionString, ServerVersion.AutoDetect(_connectionString))

    End Sub

    Protected Overrides Sub OnModelCreating(modelBuilder As ModelBuilder)

        ' Vorgang is keyed by Nummer and Typ together, so one number may repeat across types.
        modelBuilder.Entity(Of Vorgang).HasKey(Function(t) New With {t.Nummer, t.Typ})

        modelBuilder.Entity(Of Vorgang).HasMany(Of VorgangEigenschaft)(Function(v) v.Eigenschaften).WithOne(Function(e) e.Vorgang)

        modelBuilder.Entity(Of VorgangArtikel).HasKey(Function(t) New With {t.Id, t.Nummer, t.Typ, t.ArtNr})

    End Sub

End Class
