' Looks up one article through the EF Core context, by article number or by EAN, and eagerly loads
' its category and sets so callers can read them without further queries.
Option Strict On
Option Explicit On

Imports Microsoft.EntityFrameworkCore

''' <summary>
''' Item-Repository
''' </summary>
Public Module ArtikelRepository
    Public Function LadeArtikel(ByVal context As IntraSellContext, ByVal ArtNr As Integer) As Artikel
        ' Returns Nothing when no article matches this ArtNr.
        Return context.Artikeln _
            .Include(Function(k As Artikel) k.Kategorie) _
            .Include(Function(s As Artikel) s.Sets) _
            .Where(Function(p As Artikel) p.ArtNr = ArtNr) _
            .FirstOrDefault()
    End Function

    Public Function LadeArtikelByEAN(ByVal context As IntraSellContext, ByVal ean As String) As Artikel
        Return context.Artikeln _
            .Include(Function(k As Artikel) k.Kategorie) _
            .Include(Function(s As Artikel) s.Sets) _
            .Where(Function(p As Artikel) p.EAN.Equals(ean)) _
            .FirstOrDefault()
    End Function

End Module
