''' <summary>
''' Shows a caller's use of the library: loads Vorgaenge and Artikel from the database that
''' INTRASELL_CONNECTION names and prints them.
''' </summary>
Module Program
    Function Main(args As String()) As Integer
        ' The environment variable wins when set; otherwise the local default connection string is
        ' used, the same fallback the tests use.
        Dim connectionString = If(Environment.GetEnvironmentVariable("INTRASELL_CONNECTION"),
                                  "Server=localhost;User ID=intrasell;Password=intrasell;Database=intrasell")
        Using context As New IntraSellContext(connectionString)
            ' EnsureCreated builds the schema only when the database does not exist yet; an
            ' existing database is left unchanged.
            context.Database.EnsureCreated()
            ' With no arguments the empty string falls to Case Else, which prints usage and exits
            ' with code 2.
            Select Case If(args.Length > 0, args(0), "")
                Case "vorgang"
                    ' args(1) is the Typ and args(2) the number; a missing argument or a
                    ' non-numeric number throws instead of printing usage.
                    ZeigeVorgang(LadeVorgang(context, args(1), Integer.Parse(args(2))))
                Case "vorgaenge"
                    For Each v In ListVorgang(context).OrderBy(Function(x) x.Typ).ThenBy(Function(x) x.Nummer)
                        ' Positionen.Count needs the positions loaded, which the ListVorgang tests
                        ' check for.
                        Console.WriteLine($"{v.Typ} {v.Nummer} {v.Datum:d} {v.Kunde} Positionen: {v.Positionen.Count} Summe: {v.Summe}")
                    Next
                Case "artikel"
                    ZeigeArtikel(LadeArtikel(context, Integer.Parse(args(1))))
                Case "ean"
                    ZeigeArtikel(LadeArtikelByEAN(context, args(1)))
                Case Else
                    Console.WriteLine("Usage: vorgang TYP NUMMER | vorgaenge | artikel ARTNR | ean EAN")
                    Return 2
            End Select
        End Using
        Return 0
    End Function

    Sub ZeigeVorgang(v As Vorgang)
        If v Is Nothing Then
            Console.WriteLine("Kein Vorgang gefunden.")
            Return
        End If
        Console.WriteLine($"Vorgang {v.Typ} {v.Nummer} vom {v.Datum:d}")
        ' Only Land is null-checked here; Kunde and Settings are dereferenced directly.
        Console.WriteLine($"Kunde: {v.Kunde} ({v.Kunde.Land?.Name}) Kundengruppen: {String.Join(", ", v.Kunde.Settings.Select(Function(s) s.Kundengruppe))}")
        Console.WriteLine($"Lieferadresse: {v.Lieferadresse}")
        Console.WriteLine($"Mitarbeiter: {v.Mitarbeiter}")
        For Each p In v.Positionen
            ' The 0.## format drops trailing zeros, so 2 prints as 2 and 2.5 as 2.5.
            Console.WriteLine($"  {p.Stk:0.##} x {p.Artikel.ArtNr} {p.Artikel.Bezeichnung} ({p.Artikel.KategorieName})")
        Next
        Console.WriteLine($"Eigenschaften: {JsonConvert.SerializeObject(v.Eigenschaften)}")
        For Each d In v.Dokumente
            Console.WriteLine($"Dokument: {d.DokumenteName}")
        Next
    End Sub

    Sub ZeigeArtikel(a As Artikel)
        If a Is Nothing Then
            Console.WriteLine("Kein Artikel gefunden.")
            Return
        End If
        Console.WriteLine($"Artikel {a.ArtNr}: {a.Bezeichnung} ({a.KategorieName}) Farbe: {a.ArtikelFarbe}")
        For Each s In a.Sets
            Console.WriteLine($"  enthält {s.Stk} x {s.UnterArtNr}")
        Next
    End Sub
End Module
