' Stand-in for the Jet engine (FLYSWAT.mdb) under the OleDb, DAO and ADOX stand-ins beside this
' file: it keeps the database in SQLite through Mono.Data.Sqlite and turns Jet's SQL into SQLite's.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Friend Module JetSql

    ' The file of a Jet connection string's Data Source, or of a plain path, with slashes.
    Function FilePath(ByVal source As String) As String
        Dim m As Match = Regex.Match(source, "Data Source=([^;]*)", RegexOptions.IgnoreCase)
        If m.Success Then source = m.Groups(1).Value
        Return source.Trim().Replace("\", "/")
    End Function

    ' Jet opens only an existing file; create is for ADOX's Catalog.Create.
    Function Open(ByVal source As String, Optional ByVal create As Boolean = False) As SqliteConnection
        Dim path As String = FilePath(source)
        If Not create AndAlso Not IO.File.Exists(path) Then
            Throw New IO.FileNotFoundException("Could not find file '" & path & "'.", path)
        End If
        ' WAL lets a reader stay open on one connection while others write, as Jet does.
        Dim cn As New SqliteConnection("Data Source=" & path & ";Journal Mode=WAL")
        cn.Open()
        Return cn
    End Function

    ' Jet's SQL in SQLite's words: index names per table, no WITH PRIMARY, #date# as text, and the
    ' @name and ? markers numbered @p1, @p2 ... in the order they stand, as Jet binds them.
    Function Command(ByVal sql As String, ByVal cn As SqliteConnection, ByVal values As IList(Of Object)) As SqliteCommand
        Dim n As Integer = 0
        sql = Regex.Replace(sql, "CREATE\s+(UNIQUE\s+)?INDEX\s+(\w+)\s+ON\s+(\w+)", "CREATE $1INDEX $3_$2 ON $3", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\s+WITH\s+PRIMARY", "", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "#([^#]+)#", Function(m) "'" & Date.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss") & "'")
        sql = Regex.Replace(sql, "@\w+|\?", Function(m)
                                                 n += 1
                                                 Return "@p" & n
                                             End Function)
        Dim cmd As New SqliteCommand(sql, cn)
        For i As Integer = 0 To Math.Min(n, values.Count) - 1
            cmd.Parameters.AddWithValue("@p" & (i + 1), values(i))
        Next
        Return cmd
    End Function
End Module
