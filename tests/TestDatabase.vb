''' <summary>
''' The MariaDB database the tests share: INTRASELL_CONNECTION names it, and it is dropped and
''' created anew from the model once per run, before the first test reaches it.
''' </summary>
Public Module TestDatabase
    Public ReadOnly ConnectionString As String =
        If(Environment.GetEnvironmentVariable("INTRASELL_CONNECTION"),
           "Server=localhost;User ID=intrasell;Password=intrasell;Database=intrasell")

    Private ReadOnly Erstellt As New Lazy(Of Boolean)(
        Function()
            Using context As New IntraSellContext(ConnectionString)
                context.Database.EnsureDeleted()
                context.Database.EnsureCreated()
            End Using
            Return True
        End Function)

    Public Function NeuerContext() As IntraSellContext
        Dim unused = Erstellt.Value
        Return New IntraSellContext(ConnectionString)
    End Function
End Module
