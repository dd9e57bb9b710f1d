' Stand-in for DAO (DBEngine, Database, Recordset) and ADOX's Catalog, the Jet libraries that
' make and open FLYSWAT.mdb: the members the program calls, on JetSql.
Imports Mono.Data.Sqlite

Namespace DAO

    Public Enum RecordsetTypeEnum
        dbOpenDynaset = 2
    End Enum

    Public Class DBEngine
        Public Function OpenDatabase(ByVal Name As String) As Database
            Return New Database(JetSql.Open(Name))
        End Function
    End Class

    Public Class Database
        Private ReadOnly cn As SqliteConnection

        Friend Sub New(ByVal cn As SqliteConnection)
            Me.cn = cn
        End Sub
        ' Fails as Jet does when the table is missing.
        Public Function OpenRecordset(ByVal Name As String, ByVal Type As RecordsetTypeEnum) As Recordset
            Execute("SELECT * FROM [" & Name & "] WHERE 0 = 1")
            Return New Recordset
        End Function
        Public Sub Execute(ByVal Query As String)
            Using cmd As SqliteCommand = JetSql.Command(Query, cn, New Object() {})
                cmd.ExecuteNonQuery()
            End Using
        End Sub
        Public Sub Close()
            cn.Dispose()
        End Sub
    End Class

    Public Class Recordset
        Public Sub Close()
        End Sub
    End Class
End Namespace

Namespace ADOX

    <Runtime.InteropServices.ProgId("ADOX.Catalog")>
    Public Class Catalog
        ' Jet refuses to make a database over an existing file.
        Public Function Create(ByVal ActiveConnection As String) As Object
            If IO.File.Exists(JetSql.FilePath(ActiveConnection)) Then
                Throw New InvalidOperationException("Database already exists.")
            End If
            JetSql.Open(ActiveConnection, True).Dispose()
            Return Nothing
        End Function
    End Class
End Namespace
