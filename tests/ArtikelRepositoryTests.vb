''' <summary>
''' Stores a set article with two sub-articles, then checks from a fresh context that LadeArtikel
''' returns the category name and set entries, that LadeArtikelByEAN finds an article by EAN, and
''' that both return Nothing for unknown keys.
''' </summary>
Public Class ArtikelRepositoryTests

    <Fact>
    Sub LadeArtikel_UndLadeArtikelByEAN()
        Dim kategorie As New ArtikelKategorie With {.Name = "Sets"}
        Dim schraube As New Artikel With {.Bezeichnung = "Schraube", .EAN = "9000000000011", .Kategorie = kategorie}
        Dim mutter As New Artikel With {.Bezeichnung = "Mutter", .Kategorie = kategorie}
        Dim sortiment As New Artikel With {.Bezeichnung = "Sortiment", .Kategorie = kategorie}
        Using context = NeuerContext()
            context.AddRange(schraube, mutter)
            context.SaveChanges()
            ' The parts were saved first, so their ArtNr values exist before the set entries refer
            ' to them by number.
            sortiment.Sets.Add(New ArtikelSet With {.UnterArtNr = schraube.ArtNr, .Stk = 10})
            sortiment.Sets.Add(New ArtikelSet With {.UnterArtNr = mutter.ArtNr, .Stk = 10})
            context.Add(sortiment)
            context.SaveChanges()
        End Using

        ' A second context tracks no entities, so the checks see only what the loaders fetch from
        ' the database.
        Using context = NeuerContext()
            Dim geladen = LadeArtikel(context, sortiment.ArtNr)
            Assert.Equal("Sets", geladen.KategorieName)
            Assert.Equal({schraube.ArtNr, mutter.ArtNr}, geladen.Sets.Select(Function(s) s.UnterArtNr).OrderBy(Function(n) n))
            Assert.Null(LadeArtikel(context, -1))

            Assert.Equal("Schraube", LadeArtikelByEAN(context, "9000000000011").Bezeichnung)
            Assert.Null(LadeArtikelByEAN(context, "0000000000000"))
        End Using
    End Sub

End Class
