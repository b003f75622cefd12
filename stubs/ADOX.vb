' Stand-in for ADOX.Catalog, the COM catalog that creates a Jet database, which Mono cannot
' create: Create makes the empty SQLite database file named in the Jet connection string.
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    Public Class Catalog
        Public Sub Create(ByVal sConnectionString As String)
            SqliteConnection.CreateFile(Global.System.Data.OleDb.OleDbConnection.DataSourcePath(sConnectionString))
        End Sub
    End Class

End Namespace
