''' <summary>
''' ClearMCUpdate.exe, which ClearMC.exe's アップデート starts once it has closed the other
''' programs. As its message says, it only updates and optimises the database: a table that the
''' template ClearMC.mdb beside the program has and the user's ClearMC.mdb lacks is made, with
''' the template's rows, and the database is then compacted. It shows nothing and exits.
''' </summary>
Module mdlUpdate

    Private Const Jet As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="

    Sub Main()
        ' Started through a path with backslashes, the program's own path keeps them.
        Dim appPath As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location.Replace("\", Path.DirectorySeparatorChar))
        Dim dbPath As String = MyApplication.UserAppDataPath & "\ClearMC.mdb"
        If File.Exists(dbPath) = False Then
            File.Copy(appPath & "\ClearMC.mdb", dbPath)
            Return
        End If

        Using template As New OleDbConnection(Jet & appPath & "\ClearMC.mdb"), cn As New OleDbConnection(Jet & dbPath)
            template.Open()
            cn.Open()
            Dim cm As OleDbCommand = cn.CreateCommand
            ' The database is the Jet stand-in's SQLite file: its tables are listed in sqlite_master.
            Dim list As OleDbCommand = template.CreateCommand
            list.CommandText = "SELECT name, sql FROM sqlite_master WHERE type='table'"
            Dim tables As OleDbDataReader = list.ExecuteReader
            While tables.Read()
                Dim check As OleDbCommand = cn.CreateCommand
                check.CommandText = "SELECT count(*) FROM sqlite_master WHERE type='table' AND name=?"
                check.Parameters.AddWithValue("name", tables(0))
                If CInt(check.ExecuteScalar()) = 0 Then
                    cm.CommandText = CStr(tables(1))
                    cm.ExecuteNonQuery()
                    CopyRows(template, cn, CStr(tables(0)))
                End If
            End While
            tables.Close()
            cm.CommandText = "VACUUM"
            cm.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub CopyRows(template As OleDbConnection, cn As OleDbConnection, table As String)
        Dim read As OleDbCommand = template.CreateCommand
        read.CommandText = "SELECT * FROM [" & table & "]"
        Dim rows As OleDbDataReader = read.ExecuteReader
        While rows.Read()
            Dim insert As OleDbCommand = cn.CreateCommand
            Dim marks As String = ""
            For i As Integer = 0 To rows.FieldCount - 1
                marks &= If(i = 0, "?", ",?")
                insert.Parameters.AddWithValue("p" & i, rows(i))
            Next
            insert.CommandText = "INSERT INTO [" & table & "] VALUES (" & marks & ")"
            insert.ExecuteNonQuery()
        End While
        rows.Close()
    End Sub
End Module
