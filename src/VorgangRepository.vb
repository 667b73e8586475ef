' Loads Vorgang records through Entity Framework Core. LadeVorgang fetches one record by type and
' number with its related data, then attaches the documents found by LadeVorgangDokumente.
' ListVorgang returns an unexecuted query with fewer includes.
Option Compare Text

Imports Microsoft.EntityFrameworkCore

Public Module VorgangRepository

    Public Function LadeVorgang(ByVal context As IntraSellContext, ByVal typ As String, ByVal nummer As Integer) As Vorgang
        ' Kunde is included twice so that each ThenInclude chain can load a different nested
        ' navigation: its Settings and its Land. FirstOrDefault yields Nothing when no record
        ' matches.
        Dim vorgang = (From p In context.Vorgaenge.Include(Of Mitarbeiter)(Function(i) i.Mitarbeiter) _
                                                  .Include(Of Adresse)(Function(i) i.Kunde) _
                                                  .ThenInclude(Of List(Of AdresseSettings))(Function(k) k.Settings) _
                                                  .Include(Of Adresse)(Function(i) i.Kunde) _
                                                  .ThenInclude(Of Land)(Function(k) k.Land) _
                                                  .Include(Of AdresseWeitere)(Function(i) i.Lieferadresse) _
                                                  .ThenInclude(Of Land)(Function(l) l.Land) _
                                                  .Include(Of List(Of VorgangArtikel))(Function(i) i.Positionen) _
                                                  .ThenInclude(Of Artikel)(Function(va) va.Artikel) _
                                                  .ThenInclude(Of ArtikelKategorie)(Function(k) k.Kategorie) _
                                                  .Include(Of List(Of VorgangEigenschaft))(Function(i) i.Eigenschaften) _
                       Where p.Nummer = nummer AndAlso p.Typ.Equals(typ) Select p).FirstOrDefault

        ' Documents are attached only when a Vorgang was found, and ToList runs their lazy query
        ' right away.
        If vorgang IsNot Nothing Then
            vorgang.Dokumente = LadeVorgangDokumente(context, typ, nummer).ToList
        End If

        Return vorgang
    End Function

    Public Function LadeVorgangDokumente(ByVal context As IntraSellContext, ByVal typ As String, ByVal nummer As Integer) As IEnumerable(Of Dokumente)
        ' After AsEnumerable, filtering happens in memory, so every Dokumente row is read and
        ' these = comparisons follow Option Compare Text, ignoring case. For example, typ "AN" and
        ' nummer 17 match FilterString "AN-17".
        Return From p In context.Dokumente.AsEnumerable Where p.TabelleName = "buchVorgang" AndAlso p.FilterString = $"{typ}-{nummer}" Select p
    End Function


    ''' <summary>
    ''' Nothing runs here, so callers can add filters before the query executes. Lieferadresse,
    ''' Eigenschaften and Dokumente are not loaded.
    ''' </summary>
    Public Function ListVorgang(ByVal context As IntraSellContext) As IQueryable(Of Vorgang)
        Return From p In context.Vorgaenge.Include(Of Mitarbeiter)(Function(i) i.Mitarbeiter) _
                                                  .Include(Of Adresse)(Function(i) i.Kunde) _
                                                  .Include(Of List(Of VorgangArtikel))(Function(i) i.Positionen) _
                                                  .ThenInclude(Of Artikel)(Function(va) va.Artikel) _
                                                  .ThenInclude(Of ArtikelKategorie)(Function(k) k.Kategorie) _
                      Select p
    End Function

End Module
