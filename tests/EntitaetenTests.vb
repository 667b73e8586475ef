''' <summary>
''' Checks entity logic that needs no database: how ArtikelFarbe picks a color, the ToString text of
''' addresses and Mitarbeiter, that ArtikelVertriebskosten.Copy carries every property over, and
''' which VorgangEigenschaft fields reach JSON.
''' </summary>
Public Class EntitaetenTests

    <Fact>
    Sub ArtikelFarbe_EigenerStyleVorKategorie()
        Dim kategorie As New ArtikelKategorie With {.Stylesheet = "255"}
        ' A numeric Style overrides the category Stylesheet; a non-numeric Style gives AliceBlue
        ' rather than the category color, and so does having neither.
        Assert.Equal(Color.FromArgb(255).ToArgb, New Artikel With {.Kategorie = kategorie}.ArtikelFarbe.ToArgb)
        Assert.Equal(Color.FromArgb(-16777216).ToArgb, New Artikel With {.Kategorie = kategorie, .Style = "-16777216"}.ArtikelFarbe.ToArgb)
        Assert.Equal(Color.AliceBlue, New Artikel With {.Kategorie = kategorie, .Style = "red"}.ArtikelFarbe)
        ' Without a category, Style "0" is expected to give White.
        Assert.Equal(Color.White, New Artikel With {.Style = "0"}.ArtikelFarbe)
        Assert.Equal(Color.AliceBlue, New Artikel().ArtikelFarbe)
    End Sub

    <Fact>
    Sub ToString_Regeln()
        ' Name and Vorname come first, then Firma with the prefix Fa.; empty parts are left out,
        ' and an empty Adresse gives an empty string.
        Assert.Equal("Muster Max Fa. Beispiel", New Adresse With {.Name = "Muster", .Vorname = "Max", .Firma = "Beispiel"}.ToString)
        Assert.Equal("Fa. Beispiel", New Adresse With {.Firma = "Beispiel"}.ToString)
        Assert.Equal("", New Adresse().ToString)
        Assert.Equal("Muster Max Fa. Beispiel", New AdresseWeitere With {.Name = "Muster", .Vorname = "Max", .Firma = "Beispiel"}.ToString)
        Assert.Equal("Fa. Beispiel", New AdresseWeitere With {.Firma = "Beispiel"}.ToString)
        Assert.Equal("Max", New AdresseWeitere With {.Vorname = "Max"}.ToString)
        Assert.Equal("A", New Mitarbeiter With {.Name = "A"}.ToString)
        Assert.Equal("A B", New Mitarbeiter With {.Name = "A", .Vorname = "B"}.ToString)
    End Sub

    <Fact>
    Sub Copy_UebernimmtJedeSpalte()
        Dim quelle As New ArtikelVertriebskosten With {
            .TKId = 7, .Typ = "Paket", .Methode = "Post", .FixeKosten = 4.5D, .Destination = "AT", .Kundengruppe = "Handel",
            .PlzVon = "1000", .PlzBis = "1999", .VariableKostenNachGewicht = 0.3D, .VariableKostenNachUmsatz = 0.02D,
            .GewichtVon = 1, .GewichtBis = 30, .MaxGurtMass = 300, .MaxGewicht = 31.5D, .MinLaenge = 10, .MaxLaenge = 120,
            .MinVolumen = 1000, .MaxVolumen = 90000, .Laufzeit = "2 Tage", .Notiz = "Notiz", .Zuschlag = True, .EigenesPaket = True}
        Dim kopie = quelle.Copy
        Assert.NotSame(quelle, kopie)
        ' Every public property is compared through reflection, so a new property is only really
        ' covered if the initializer above gives it a non-default value; otherwise both sides hold
        ' the default and the check passes regardless of Copy.
        For Each spalte In GetType(ArtikelVertriebskosten).GetProperties
            Assert.Equal(spalte.GetValue(quelle), spalte.GetValue(kopie))
        Next
    End Sub

    <Fact>
    Sub VorgangEigenschaft_JsonOhneVorgangsfelder()
        Dim json = JsonConvert.SerializeObject(New VorgangEigenschaft With {
            .Id = 1, .VorgangNummer = 5, .VorgangTyp = "R", .Vorgang = New Vorgang, .Name = "Lieferzeit", .Value = "2 Tage"})
        Assert.Contains("""Name"":""Lieferzeit""", json)
        Assert.Contains("""Value"":""2 Tage""", json)
        ' Keys are matched with their quotes, so "Vorgang" does not hit inside "VorgangNummer".
        For Each feld In {"VorgangNummer", "VorgangTyp", "Vorgang", "ErstelltAm"}
            Assert.DoesNotContain($"""{feld}""", json)
        Next
    End Sub

End Class
