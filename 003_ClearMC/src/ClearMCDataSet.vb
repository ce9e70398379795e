Imports System.Data.OleDb

''' <summary>
''' The DataSet the settings program and the viewer bind their lists to: a table for each list
''' they show, with the columns of ClearMC.mdb that they read.
''' </summary>
Public Class ClearMCDataSet
    Inherits DataSet

    ''' <summary>
    ''' Each field is built by AddTable while the DataSet is constructed, so the tables exist before
    ''' any form binds to them. The column names must match the database columns, because Fill
    ''' copies each value by the table column's name.
    ''' </summary>
    Public ReadOnly T_SafeMailAddress As DataTable = AddTable("T_SafeMailAddress", "MailAddress")
    Public ReadOnly T_RefusalMailAddress As DataTable = AddTable("T_RefusalMailAddress", "MailAddress")
    Public ReadOnly T_WhiteWord As DataTable = AddTable("T_WhiteWord", "単語")
    Public ReadOnly T_RefusalWord As DataTable = AddTable("T_RefusalWord", "単語")
    ''' <summary>
    ''' A column without ":Type" becomes a String, so 国コード and 国名 are text and フィルタ is Int32.
    ''' </summary>
    Public ReadOnly T_Country As DataTable = AddTable("T_Country", "国コード", "国名", "フィルタ:Int32")
    Public ReadOnly T_Encode As DataTable = AddTable("T_Encode", "管理番号:Int32", "エンコード", "言語", "表示名", "フィルタ:Boolean")
    ''' <summary>
    ''' This table takes its columns from MailColumns, where 既読 sits at position 9, after アカウント. In
    ''' T_ReceivedMailListAll it sits at 5, so position 5 is 保存ファイル名 here but 既読 there. Code that
    ''' reads columns by position must use the matching table.
    ''' </summary>
    Public ReadOnly T_ReceivedMailList As DataTable = AddTable("T_ReceivedMailList", MailColumns)
    ''' <summary>The mail of every account, with the read flag, file name and encoding at 5, 6 and 8.</summary>
    Public ReadOnly T_ReceivedMailListAll As DataTable = AddTable("T_ReceivedMailListAll", "UID", "差出人", "件名", "受信日時:DateTime", "状態", "既読:Int32", "保存ファイル名", "追加日付:DateTime", "エンコード", "アカウント:Int32", "添付:Int32", "迷惑メール判定")

    ''' <summary>
    ''' Each Get returns a new array, so no caller can change the column list another table is built
    ''' from.
    ''' </summary>
    Private Shared ReadOnly Property MailColumns As String()
        Get
            Return {"UID", "差出人", "件名", "受信日時:DateTime", "状態", "保存ファイル名", "追加日付:DateTime", "エンコード", "アカウント:Int32", "既読:Int32", "添付:Int32", "迷惑メール判定"}
        End Get
    End Property

    ''' <summary>A table of columns written "name" (text) or "name:Type".</summary>
    Private Function AddTable(name As String, ParamArray columns As String()) As DataTable
        ' Tables.Add throws if the DataSet already holds a table with this name, so each name may
        ' be passed only once.
        Dim table As DataTable = Tables.Add(name)
        For Each column As String In columns
            ' "受信日時:DateTime" splits into {"受信日時", "DateTime"}, and the type is looked up as
            ' "System.DateTime". The type part must therefore name a System type that Type.GetType
            ' finds without an assembly name, such as Int32, Boolean or DateTime.
            Dim parts As String() = column.Split(":"c)
            table.Columns.Add(parts(0), If(parts.Length = 1, GetType(String), Type.GetType("System." & parts(1))))
        Next
        Return table
    End Function
End Class

Namespace ClearMCDataSetTableAdapters

    ''' <summary>
    ''' Fills a table from ClearMC.mdb through My.Settings.ClearMCConnectionString and writes
    ''' its added, changed and deleted rows back, found by their key column.
    ''' </summary>
    Public MustInherit Class TableAdapter

        ''' <summary>
        ''' When True, Fill empties the table first, so filling again replaces the rows instead of
        ''' adding to them. Unsaved edits are lost in either case, because Fill ends with
        ''' AcceptChanges.
        ''' </summary>
        Public Property ClearBeforeFill As Boolean = True

        ''' <summary>The position of the column that tells the rows apart.</summary>
        Protected Overridable ReadOnly Property KeyColumn As Integer = 0

        ''' <summary>
        ''' The query must return every column of the target table under the same name, because Fill
        ''' looks up each table column in the reader by name.
        ''' </summary>
        Protected MustOverride ReadOnly Property SelectCommand As String

        ''' <summary>Fills the table; the values fill the select's parameters in order.</summary>
        Public Function Fill(table As DataTable, ParamArray values As Object()) As Integer
            If ClearBeforeFill Then table.Clear()
            Using connection As New OleDbConnection(My.Settings.ClearMCConnectionString)
                connection.Open()
                Dim command As OleDbCommand = connection.CreateCommand()
                command.CommandText = SelectCommand
                For Each value As Object In values
                    ' OleDb binds parameters by position, so the name "?" has no effect. The
                    ' values fill the ? marks of SelectCommand in order, for example the account
                    ' number for T_ReceivedMailList.
                    command.Parameters.AddWithValue("?", value)
                Next
                Dim count As Integer = 0
                Dim reader As OleDbDataReader = command.ExecuteReader()
                While reader.Read()
                    Dim row As DataRow = table.NewRow()
                    For Each column As DataColumn In table.Columns
                        ' Only the table's own columns are copied. A column the query returns but
                        ' the table lacks is dropped, and a table column the query lacks makes the
                        ' reader lookup throw.
                        row(column) = reader(column.ColumnName)
                    Next
                    table.Rows.Add(row)
                    count += 1
                End While
                reader.Close()
                ' AcceptChanges marks every filled row as Unchanged, so Update sends nothing for
                ' them. Only edits made after the fill count as Added, Modified or Deleted.
                table.AcceptChanges()
                ' The count is the number of rows read, not the number of rows left in the table
                ' when ClearBeforeFill is False.
                Return count
            End Using
        End Function

        Public Function Update(table As DataTable) As Integer
            ' The INSERT and UPDATE parameters are added in this column order. That order must
            ' match the order of the ? marks, because OleDb binds parameters by position.
            Dim columns As DataColumn() = table.Columns.Cast(Of DataColumn)().ToArray()
            Dim key As DataColumn = columns(KeyColumn)
            Dim names As String = String.Join(", ", columns.Select(Function(c) c.ColumnName))
            Dim count As Integer = 0
            Using connection As New OleDbConnection(My.Settings.ClearMCConnectionString)
                connection.Open()
                ' Deleted rows stay in Rows until AcceptChanges, and their current values can no
                ' longer be read. For that reason the key for UPDATE and DELETE always comes from
                ' the Original version.
                For Each row As DataRow In table.Rows
                    Dim command As OleDbCommand = connection.CreateCommand()
                    Select Case row.RowState
                        Case DataRowState.Added
                            command.CommandText = "INSERT INTO " & table.TableName & " (" & names & ") VALUES (" & String.Join(", ", columns.Select(Function(c) "?")) & ")"
                            For Each column As DataColumn In columns
                                command.Parameters.AddWithValue(column.ColumnName, row(column))
                            Next
                        Case DataRowState.Modified
                            ' The UPDATE sets every column, the key included, and finds the row by
                            ' the key's Original value, so a row whose key was edited is still
                            ' found. With n columns there are n+1 ? marks: n new values, then the
                            ' old key.
                            command.CommandText = "UPDATE " & table.TableName & " SET " & String.Join(", ", columns.Select(Function(c) c.ColumnName & " = ?")) & " WHERE " & key.ColumnName & " = ?"
                            For Each column As DataColumn In columns
                                command.Parameters.AddWithValue(column.ColumnName, row(column))
                            Next
                            command.Parameters.AddWithValue(key.ColumnName, row(key, DataRowVersion.Original))
                        Case DataRowState.Deleted
                            command.CommandText = "DELETE FROM " & table.TableName & " WHERE " & key.ColumnName & " = ?"
                            command.Parameters.AddWithValue(key.ColumnName, row(key, DataRowVersion.Original))
                        ' Unchanged and Detached rows send no command.
                        Case Else
                            Continue For
                    End Select
                    ' The sum counts the rows the database reports as affected, not the rows of
                    ' the table.
                    count += command.ExecuteNonQuery()
                Next
            End Using
            ' AcceptChanges runs only after every command has succeeded. It then removes the
            ' Deleted rows and marks the rest Unchanged. If a command throws, the method exits
            ' before this point and the table keeps its pending changes, even though the commands
            ' already run have taken effect.
            table.AcceptChanges()
            Return count
        End Function
    End Class

    Public Class T_SafeMailAddressTableAdapter
        Inherits TableAdapter
        ''' <summary>
        ''' Each adapter selects exactly the columns its table declares, in the same order.
        ''' </summary>
        Protected Overrides ReadOnly Property SelectCommand As String = "SELECT MailAddress FROM T_SafeMailAddress"
    End Class

    Public Class T_RefusalMailAddressTableAdapter
        Inherits TableAdapter
        Protected Overrides ReadOnly Property SelectCommand As String = "SELECT MailAddress FROM T_RefusalMailAddress"
    End Class

    Public Class T_WhiteWordTableAdapter
        Inherits TableAdapter
        Protected Overrides ReadOnly Property SelectCommand As String = "SELECT 単語 FROM T_WhiteWord"
    End Class

    Public Class T_RefusalWordTableAdapter
        Inherits TableAdapter
        Protected Overrides ReadOnly Property SelectCommand As String = "SELECT 単語 FROM T_RefusalWord"
    End Class

    Public Class T_CountryTableAdapter
        Inherits TableAdapter
        Protected Overrides ReadOnly Property SelectCommand As String = "SELECT 国コード, 国名, フィルタ FROM T_Country ORDER BY 国コード"
    End Class

    ''' <summary>Keyed by the encoding, its second column: the first is the group.</summary>
    Public Class T_EncodeTableAdapter
        Inherits TableAdapter
        ''' <summary>
        ''' ORDER BY 管理番号 keeps the rows of one group next to each other. Button13 in Form2 relies
        ''' on this when it groups rows into tree nodes.
        ''' </summary>
        Protected Overrides ReadOnly Property SelectCommand As String = "SELECT 管理番号, エンコード, 言語, 表示名, フィルタ FROM T_Encode ORDER BY 管理番号"
        Protected Overrides ReadOnly Property KeyColumn As Integer = 1
    End Class

    ''' <summary>The mail of one account, newest first.</summary>
    Public Class T_ReceivedMailListTableAdapter
        Inherits TableAdapter
        ''' <summary>
        ''' The ? takes the first value passed to Fill, so Fill(table, 2) loads only the mail whose
        ''' アカウント is 2. SELECT * may return more columns than the table has; Fill copies only the
        ''' table's own.
        ''' </summary>
        Protected Overrides ReadOnly Property SelectCommand As String = "SELECT * FROM T_ReceivedMailList WHERE アカウント = ? ORDER BY 受信日時 DESC"
    End Class

    Public Class T_ReceivedMailListAllTableAdapter
        Inherits TableAdapter
        ''' <summary>
        ''' There is no WHERE and no ORDER BY, so every account's mail arrives in whatever order the
        ''' database returns it.
        ''' </summary>
        Protected Overrides ReadOnly Property SelectCommand As String = "SELECT * FROM T_ReceivedMailList"
    End Class
End Namespace
