' Maps three database tables to entity classes through data-annotation attributes: articles,
' article categories, and set rows that link an article to another article number with a quantity.
' Each article points to one category through ArtKatNr, and the category keeps the reverse list.
' An article's display colour comes from its own Style, or else from its category's Stylesheet,
' read as an integer ARGB value.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Drawing

<Table("grArtikel")>
Public Class Artikel

    ''' <summary>
    ''' New articles start active, not active online and not stock items.
    ''' </summary>
    Public Sub New()
           ProduktAktiv = True
        ProduktAktivOnline = False
        LagerArtikel = False
    End Sub

    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
        Public Property ArtNr As Integer

        <StringLength(20)>
        Public Property EAN As String

        <StringLength(20)>
        Public Property Barcode As String

        <Required>
    <ForeignKey(NameOf(Kategorie))>
    Public Property ArtKatNr As Integer
        Public Property Kategorie As ArtikelKategorie
        ''' <summary>
        ''' Returns Nothing when no category object is attached.
        ''' </summary>
        Public ReadOnly Property KategorieName As String
            Get
                Return Kategorie?.Name
            End Get
        End Property

        <Required>
        <StringLength(200)>
        Public Property Bezeichnung As String

        <Column("PreisATS")>
        <Required>
        <Range(0, Double.MaxValue)>
        Public Property PreisNetto As Decimal

        <Column("PreisATS_Brutto")>
        <Required>
        <Range(0, Double.MaxValue)>
        Public Property PreisBrutto As Decimal

    Public Property EKPreis As Decimal?

    <Range(0, 100)>
    Public Property MWST As Integer?

    <Range(0, Double.MaxValue)>
    Public Property Gewicht As Decimal?

    <Required>
        Public Property ProduktAktiv As Boolean

        <Required>
        Public Property ProduktAktivOnline As Boolean

    <Required>
        Public Property LagerArtikel As Boolean

        <StringLength(255)>
        Public Property Picture As String

    Public Property Modifikationen As String

    <StringLength(50)>
    Public Property Style As String

        <Range(0, Double.MaxValue)>
        Public Property L As Decimal?

    <Range(0, Double.MaxValue)>
    Public Property B As Decimal?

    <Range(0, Double.MaxValue)>
    Public Property H As Decimal?
    <Range(0, Int32.MaxValue)>
    Public Property MaximalStkJePaket As Integer?
    ''' <summary>
    ''' Each ArtikelSet whose ArtNr equals this article's ArtNr belongs in this list.
    ''' </summary>
    <ForeignKey(NameOf(ArtNr))>
    Public Property Sets As New List(Of ArtikelSet)

    ''' <summary>
    ''' A non-empty Style takes priority over the category's Stylesheet. If both are empty or
    ''' Kategorie is Nothing, the result is AliceBlue, and any exception also yields AliceBlue.
    ''' </summary>
    Public ReadOnly Property ArtikelFarbe As Color
        Get
            Try
                Dim cStyleSheet As String = If(String.IsNullOrEmpty(Style), Kategorie?.Stylesheet, Style)
                Return If(String.IsNullOrEmpty(cStyleSheet), Color.AliceBlue, FarbeVonStylesheet(cStyleSheet))
            Catch ex As Exception
                Return Color.AliceBlue
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Only integer text is accepted, read as packed ARGB; for example "-65536" is 0xFFFF0000,
    ''' which is opaque red. "0" would be fully transparent black, so White is returned instead.
    ''' Non-numeric text falls through to AliceBlue.
    ''' </summary>
    Private Function FarbeVonStylesheet(ByVal style As Object) As Color
        If style Is Nothing Then Return Color.AliceBlue

        Dim iColor As Integer
        Try
            If Integer.TryParse(style.ToString, iColor) Then
                Dim colour As Color = Color.FromArgb(iColor)
                Return If(colour.ToArgb = 0, Color.White, colour)
            End If
        Catch ex As Exception

        End Try
        Return Color.AliceBlue
    End Function
End Class

<Table("grArtikel-Kategorien")>
Public Class ArtikelKategorie
    Public Sub New()
        Artikeln = New List(Of Artikel)()
    End Sub

    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Public Property ArtKatNr As Integer

    <Required>
    <StringLength(100)>
    Public Property Name As String

    Public Property ArtKatNrParent As Integer?

    <StringLength(50)>
    Public Property Stylesheet As String
    Public Property Artikeln As List(Of Artikel)

    ''' <summary>
    ''' Returns Name, so a category shows as its name wherever it is converted to text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

<Table("buchsetartikel")>
Public Class ArtikelSet

    <Key>
    <DatabaseGenerated(DatabaseGeneratedOption.Identity)>
    Public Property SetId As Integer
    ''' <summary>
    ''' ArtNr ties this row to an article's Sets list, and UnterArtNr holds a second article number.
    ''' </summary>
    <Required>
    Public Property ArtNr As Integer
    <Required>
    Public Property UnterArtNr As Integer
    <Range(0, Double.MaxValue)>
    Public Property Stk As Decimal
End Class
