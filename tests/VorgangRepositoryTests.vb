''' <summary>
''' Tests the Vorgang loaders against the shared database: Speichere writes entity graphs built by
''' NeuerVorgang and Dokument in one context, and each test reads them back through a fresh context.
''' The database is not cleared between tests, so each test uses its own Typ and number combinations
''' and filters or picks by them. Documents are expected to belong to a Vorgang through TabelleName
''' buchVorgang and a FilterString of Typ, hyphen and number.
''' </summary>
Public Class VorgangRepositoryTests

    Private Shared Function NeuerVorgang(typ As String, nummer As Integer, kunde As String) As Vorgang
        ' Each call builds its own category, Land, addresses and articles, so two Vorgaenge saved
        ' together share no rows.
        Dim kategorie As New ArtikelKategorie With {.Name = "Werkzeug"}
        Return New Vorgang With {
            .Typ = typ, .Nummer = nummer,
            .Kunde = New Adresse With {.Name = kunde, .Land = New Land With {.Name = "Österreich", .Iso2 = "AT"},
                                       .Settings = New List(Of AdresseSettings) From {New AdresseSettings With {.Kundengruppe = "Handel"}}},
            .Lieferadresse = New AdresseWeitere With {.Name = "Lager", .Ort = "Graz"},
            .Mitarbeiter = New Mitarbeiter With {.Name = "Huber", .Vorname = "Eva"},
            .Positionen = New List(Of VorgangArtikel) From {
                New VorgangArtikel With {.Stk = 2, .Artikel = New Artikel With {.Bezeichnung = "Hammer", .Kategorie = kategorie}},
                New VorgangArtikel With {.Stk = 1, .Artikel = New Artikel With {.Bezeichnung = "Zange", .Kategorie = kategorie}}},
            .Eigenschaften = New List(Of VorgangEigenschaft) From {New VorgangEigenschaft With {.Name = "Lieferzeit", .Value = "2 Tage"}}}
    End Function

    Private Shared Sub Speichere(ParamArray daten As Object())
        Using context = NeuerContext()
            ' AddRange adds each object with its whole reachable graph, so one SaveChanges inserts
            ' a Vorgang with its customer, positions and properties.
            context.AddRange(daten)
            context.SaveChanges()
        End Using
    End Sub

    Private Shared Function Dokument(tabelle As String, filter As String) As Dokumente
        Return New Dokumente With {.DokumenteName = filter & ".pdf", .TabelleName = tabelle, .FilterString = filter}
    End Function

    <Fact>
    Sub LadeVorgang_LaedtDenGanzenVorgang()
        Speichere(NeuerVorgang("R", 100, "Muster"), NeuerVorgang("A", 100, "Anders"),
                  Dokument("buchVorgang", "R-100"), Dokument("buchVorgang", "A-100"))

        Using context = NeuerContext()
            ' R 100 and A 100 share the number, so this also checks that the Typ takes part in the
            ' lookup, including for documents.
            Dim vorgang = LadeVorgang(context, "R", 100)
            Assert.Equal("Muster", vorgang.Kunde.Name)
            Assert.Equal("Handel", Assert.Single(vorgang.Kunde.Settings).Kundengruppe)
            Assert.Equal("AT", vorgang.Kunde.Land.Iso2)
            Assert.Equal("Graz", vorgang.Lieferadresse.Ort)
            Assert.Equal("Huber Eva", vorgang.Mitarbeiter.ToString)
            Assert.Equal({"Hammer", "Zange"}, vorgang.Positionen.Select(Function(p) p.Artikel.Bezeichnung).OrderBy(Function(b) b))
            Assert.All(vorgang.Positionen, Sub(p) Assert.Equal("Werkzeug", p.Artikel.KategorieName))
            Assert.Equal("2 Tage", Assert.Single(vorgang.Eigenschaften).Value)
            Assert.Equal("R-100", Assert.Single(vorgang.Dokumente).FilterString)

            Assert.Equal("Anders", LadeVorgang(context, "A", 100).Kunde.Name)
            Assert.Null(LadeVorgang(context, "R", 999))
            Assert.Null(LadeVorgang(context, "X", 100))
        End Using
    End Sub

    <Fact>
    Sub LadeVorgangDokumente_FiltertNachTabelleUndVorgang()
        ' Only L-7 and l-7 in buchVorgang should match: the other table, the longer number L-70
        ' and the other type A-7 are excluded, and the lower-case variant shows the filter is
        ' expected to match regardless of case.
        Speichere(Dokument("buchVorgang", "L-7"), Dokument("buchVorgang", "l-7"), Dokument("ofAdressen", "L-7"),
                  Dokument("buchVorgang", "L-70"), Dokument("buchVorgang", "A-7"))

        Using context = NeuerContext()
            Dim dokumente = LadeVorgangDokumente(context, "L", 7).ToList
            ' Ordinal ordering puts uppercase L before lowercase l, which fixes the expected
            ' order.
            Assert.Equal({"L-7", "l-7"}, dokumente.Select(Function(d) d.FilterString).OrderBy(Function(f) f, StringComparer.Ordinal))
            Assert.All(dokumente, Sub(d) Assert.Equal("buchVorgang", d.TabelleName))
        End Using
    End Sub

    <Fact>
    Sub ListVorgang_LaedtKundeUndPositionenUndLaesstSichFiltern()
        Speichere(NeuerVorgang("LS", 1, "Erster"), NeuerVorgang("LS", 2, "Zweiter"))

        Using context = NeuerContext()
            ' Other tests' Vorgaenge are in the same database, so the list is narrowed to Typ LS
            ' before counting.
            Dim liste = ListVorgang(context).Where(Function(v) v.Typ = "LS").OrderBy(Function(v) v.Nummer).ToList
            Assert.Equal({"Erster", "Zweiter"}, liste.Select(Function(v) v.Kunde.Name))
            Assert.All(liste, Sub(v) Assert.Equal(2, v.Positionen.Count))
            Assert.All(liste, Sub(v) Assert.NotNull(v.Positionen(0).Artikel.Kategorie))
        End Using
    End Sub

End Class
