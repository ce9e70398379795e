' Stand-in for the Jet OLE DB 4.0 provider, which this machine lacks (Mono's System.Data.OleDb
' only throws). These are the System.Data.OleDb classes and members the programs call, compiled
' into each program so that they win over System.Data's. ClearMC.mdb is an SQLite file opened
' through Mono.Data.Sqlite; the Access SQL the programs send is rewritten to SQLite's on the way.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnectionStringBuilder
        Inherits DbConnectionStringBuilder
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Friend Sqlite As SqliteConnection

        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            Dim builder As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim path As String = CStr(builder("Data Source")).Replace("\", "/")
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("データベースが見つかりません。", path)
            ' Several programs use the file at once: a locked database is waited for, not failed.
            Sqlite = New SqliteConnection("Data Source=" & path & ";Version=3;Default Timeout=30")
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
            Sqlite = Nothing
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand With {.Connection = Me}
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits Collections.Generic.List(Of Object)

        ''' <summary>Jet binds parameters by position, whatever their names.</summary>
        Public Sub AddWithValue(parameterName As String, value As Object)
            Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>
        ''' A new SQLite command for each run, so this command can be given new text while a
        ''' reader it returned is still open, as Jet allows.
        ''' </summary>
        Private Function ToSqlite() As SqliteCommand
            Dim command As SqliteCommand = Connection.Sqlite.CreateCommand()
            command.CommandText = AccessSql.ToSqlite(CommandText)
            For i As Integer = 0 To Parameters.Count - 1
                command.Parameters.AddWithValue("@p" & i, AccessSql.ToSqliteValue(Parameters(i)))
            Next
            Return command
        End Function
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(reader As SqliteDataReader)
            Me.Reader = reader
        End Sub

        Default Public ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return Reader(ordinal)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return Reader(name)
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Reader.FieldCount
            End Get
        End Property

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>The rewrites from the Access SQL the programs send to SQLite's.</summary>
    Friend Module AccessSql

        ''' <summary>Quoted strings, kept as they are, and the text between them.</summary>
        Private ReadOnly Quoted As New Regex("('[^']*')+")
        ''' <summary>DELETE *, DELETE col, ... and DELETE T.col FROM (T): SQLite takes DELETE FROM T.</summary>
        Private ReadOnly DeleteHead As New Regex("^\s*DELETE\b.*?\bFROM\s*\(?\s*(\w+)(?:\s*\))?", RegexOptions.IgnoreCase)
        Private ReadOnly UpdateTable As New Regex("^\s*UPDATE\s+(\w+)", RegexOptions.IgnoreCase)
        Private ReadOnly DateLiteral As New Regex("#([^#]+)#")
        Private ReadOnly BooleanWord As New Regex("\b(True|False)\b", RegexOptions.IgnoreCase)

        Public Function ToSqlite(sql As String) As String
            Dim table As String = UpdateTable.Match(sql).Groups(1).Value
            Dim parameter As Integer = 0
            Dim result As New Text.StringBuilder
            Dim position As Integer = 0
            For Each literal As Match In Quoted.Matches(sql)
                result.Append(Rewrite(sql.Substring(position, literal.Index - position), table, parameter))
                result.Append(literal.Value)
                position = literal.Index + literal.Length
            Next
            result.Append(Rewrite(sql.Substring(position), table, parameter))
            Return DeleteHead.Replace(result.ToString(), "DELETE FROM $1")
        End Function

        ''' <summary>Rewrites a stretch of SQL that holds no quoted string.</summary>
        Private Function Rewrite(code As String, table As String, ByRef parameter As Integer) As String
            ' Left of SET SQLite takes no qualified column: UPDATE T SET T.c = ... loses its "T.".
            If table <> "" Then code = Regex.Replace(code, "\b" & table & "\.", "")
            ' #date# literals are written in the current culture; SQLite compares ISO text.
            code = DateLiteral.Replace(code, Function(m) "'" & ToSqliteValue(Date.Parse(m.Groups(1).Value, CultureInfo.CurrentCulture)).ToString() & "'")
            ' Access stores True as -1.
            code = BooleanWord.Replace(code, Function(m) If(m.Value.ToUpperInvariant() = "TRUE", "-1", "0"))
            Dim numbered As New Text.StringBuilder
            For Each c As Char In code
                If c = "?"c Then
                    numbered.Append("@p").Append(parameter)
                    parameter += 1
                Else
                    numbered.Append(c)
                End If
            Next
            Return numbered.ToString()
        End Function

        ''' <summary>A value as Access stores it: True as -1, dates as sortable text.</summary>
        Public Function ToSqliteValue(value As Object) As Object
            If TypeOf value Is Boolean Then Return If(CBool(value), -1, 0)
            If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return value
        End Function
    End Module
End Namespace
