' Stand-in for the Jet 4.0 OLE DB provider (System.Data.OleDb), which cannot be had here.
' Only the members the program calls; storage and SQL are handed to SQLite through
' Mono.Data.Sqlite, and the Jet SQL the program sends is translated on the way (JetSql below).
' Declared in System.Data.OleDb, so the compiler takes these types in place of System.Data's.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private mPath As String
        Friend Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            ' Only Data Source is read from the string; Provider and every other key are ignored,
            ' where the real connection checks them.
            mPath = Regex.Match(connectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            ' Opening an open connection just replaces it here, while the real OleDbConnection
            ' throws InvalidOperationException.
            Sqlite = JetSql.Connect(mPath)
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class OleDbParameter
        Public Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
        Public CommandType As CommandType = CommandType.Text
        Public ReadOnly Parameters As New List(Of OleDbParameter)

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
            CommandText = sql
            Connection = conn
        End Sub

        ' Runs the command and returns its whole result, as Jet would shape it.
        Friend Function Run() As DataTable
            Dim values As New List(Of Object)
            For Each p As OleDbParameter In Parameters
                values.Add(p.Value)
            Next
            ' CommandType is never consulted, so a stored-procedure command is run as plain text,
            ' unlike the real provider.
            Return JetSql.Query(Connection.Sqlite, CommandText, values)
        End Function

        ' The first column of the first row, or Nothing when there is no row.
        Public Function ExecuteScalar() As Object
            Dim result As DataTable = Run()
            If result.Rows.Count = 0 Then Return Nothing
            Return result.Rows(0)(0)
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            ' The whole result is read into memory before the reader is returned, where the real
            ' reader streams rows from the open connection.
            Return New OleDbDataReader(Run().CreateDataReader())
        End Function

        ''' <summary>
        ''' Does nothing here, unlike the real command's Dispose.
        ''' </summary>
        Public Sub Dispose()
        End Sub
    End Class

    Public Class OleDbDataReader
        Private mReader As DataTableReader

        Friend Sub New(ByVal reader As DataTableReader)
            mReader = reader
        End Sub

        Public Function Read() As Boolean
            Return mReader.Read()
        End Function

        Public Function GetInt16(ByVal i As Integer) As Short
            ' Converts whatever the column holds, where the real GetInt16 and GetInt32 throw
            ' InvalidCastException unless the value already has that type.
            Return Convert.ToInt16(mReader.GetValue(i))
        End Function

        Public Function GetInt32(ByVal i As Integer) As Integer
            Return Convert.ToInt32(mReader.GetValue(i))
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return mReader.GetValue(i)
            End Get
        End Property

        Public Sub Close()
            mReader.Close()
        End Sub
    End Class

    ' Fill and FillSchema come from the framework's DataAdapter, fed with the command's result.
    Public Class OleDbDataAdapter
        Inherits DataAdapter

        Public SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, conn)
        End Sub

        Public Overloads Function Fill(ByVal table As DataTable) As Integer
            ' The connection must already be open here; the real adapter opens a closed connection
            ' for the fill and closes it again afterwards.
            Return Fill(New DataTable() {table}, SelectCommand.Run().CreateDataReader(), 0, 0)
        End Function

        Public Overrides Function Fill(ByVal dataSet As DataSet) As Integer
            Return Fill(dataSet, "Table", SelectCommand.Run().CreateDataReader(), 0, 0)
        End Function

        ' The result's columns, with their names and types, added to the table where missing.
        Public Overloads Function FillSchema(ByVal table As DataTable, ByVal schemaType As SchemaType) As DataTable
            ' Runs the full query and copies only each column's name and type, whereas the real
            ' FillSchema also sets keys, nullability and lengths without fetching rows.
            For Each column As DataColumn In SelectCommand.Run().Columns
                If Not table.Columns.Contains(column.ColumnName) Then table.Columns.Add(column.ColumnName, column.DataType)
            Next
            Return table
        End Function

        Public Overrides Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable()
            If Not dataSet.Tables.Contains("Table") Then dataSet.Tables.Add("Table")
            Return New DataTable() {FillSchema(dataSet.Tables("Table"), schemaType)}
        End Function
    End Class

    ' Jet's SQL dialect on SQLite: the changes the program's statements need, and the crosstab.
    Friend Module JetSql
        Private functionsRegistered As Boolean

        ' Opens an SQLite file; the program builds its paths with "\", which native code can't map.
        Friend Function Connect(ByVal path As String) As SqliteConnection
            If Not functionsRegistered Then
                SqliteFunction.RegisterFunction(GetType(StrFunction))
                SqliteFunction.RegisterFunction(GetType(StdevFunction))
                functionsRegistered = True
            End If
            Dim conn As New SqliteConnection("Data Source=" & path.Replace("\", "/"))
            conn.Open()
            Return conn
        End Function

        Friend Function Command(ByVal conn As SqliteConnection, ByVal sql As String, ByVal values As IEnumerable(Of Object)) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, conn)
            For Each v As Object In values
                Dim p As New SqliteParameter()
                p.Value = v
                cmd.Parameters.Add(p)
            Next
            Return cmd
        End Function

        ' Runs a Jet SELECT or TRANSFORM and returns its rows.
        Friend Function Query(ByVal conn As SqliteConnection, ByVal jet As String, ByVal values As IEnumerable(Of Object)) As DataTable
            Dim sql As String = Translate(jet)
            Dim pivot As Match = Regex.Match(Mask(sql), "^\s*TRANSFORM\s+(.*?)\s+(SELECT\s.*)\sPIVOT\s+(\S+)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If pivot.Success Then
                Dim valueExpr As String = sql.Substring(pivot.Groups(1).Index, pivot.Groups(1).Length)
                Dim pivotCol As String = pivot.Groups(3).Value
                sql = sql.Substring(pivot.Groups(2).Index, pivot.Groups(2).Length)
                Dim from As Integer = TopLevel(sql, "\bFROM\b")
                Dim groups As String = GroupList(sql)
                sql = sql.Substring(0, from).TrimEnd() & ", " & pivotCol & ", " & valueExpr & " " & sql.Substring(from) & _
                      ", " & pivotCol & " ORDER BY " & groups & ", " & pivotCol
            End If
            sql = AliasExpressions(sql)
            Dim result As DataTable = Load(Command(conn, sql, values))
            If pivot.Success Then result = Crosstab(result)
            Return result
        End Function

        ' Reads every row; a column's type is the one SQLite reports, else that of its first value.
        Private Function Load(ByVal cmd As SqliteCommand) As DataTable
            Dim result As New DataTable
            Dim reader As SqliteDataReader = cmd.ExecuteReader()
            Dim types(reader.FieldCount - 1) As Type
            For i As Integer = 0 To reader.FieldCount - 1
                types(i) = reader.GetFieldType(i)
            Next
            Dim rows As New List(Of Object())
            While reader.Read()
                Dim row(reader.FieldCount - 1) As Object
                reader.GetValues(row)
                rows.Add(row)
            End While
            For i As Integer = 0 To reader.FieldCount - 1
                Dim type As Type = types(i)
                If type Is GetType(Object) OrElse type Is GetType(DBNull) Then
                    type = GetType(String)
                    For Each row As Object() In rows
                        If Not IsDBNull(row(i)) Then type = row(i).GetType() : Exit For
                    Next
                End If
                Dim name As String = reader.GetName(i)
                While result.Columns.Contains(name)
                    name = name & "1"
                End While
                result.Columns.Add(name, type)
            Next
            reader.Close()
            For Each row As Object() In rows
                result.Rows.Add(row)
            Next
            Return result
        End Function

        ' One row per row heading, one column per pivot value in ascending order, named by it.
        Private Function Crosstab(ByVal source As DataTable) As DataTable
            Dim headings As Integer = source.Columns.Count - 2
            Dim result As New DataTable
            For i As Integer = 0 To headings - 1
                result.Columns.Add(source.Columns(i).ColumnName, source.Columns(i).DataType)
            Next
            Dim pivots As New SortedSet(Of Double)
            For Each row As DataRow In source.Rows
                pivots.Add(Convert.ToDouble(row(headings)))
            Next
            For Each p As Double In pivots
                result.Columns.Add(p.ToString(), source.Columns(headings + 1).DataType)
            Next
            Dim byHeading As New Dictionary(Of String, DataRow)
            For Each row As DataRow In source.Rows
                Dim key As String = ""
                For i As Integer = 0 To headings - 1
                    key = key & row(i).ToString() & ChrW(0)
                Next
                Dim target As DataRow = Nothing
                If Not byHeading.TryGetValue(key, target) Then
                    target = result.NewRow()
                    For i As Integer = 0 To headings - 1
                        target(i) = row(i)
                    Next
                    result.Rows.Add(target)
                    byHeading.Add(key, target)
                End If
                target(Convert.ToDouble(row(headings)).ToString()) = row(headings + 1)
            Next
            Return result
        End Function

        ' The statement with the contents of string literals and [names] blanked, so keywords are
        ' found safely.
        Private Function Mask(ByVal sql As String) As String
            Return Regex.Replace(sql, "'(?:[^']|'')*'|\[[^\]]*\]", Function(m As Match) m.Value(0) & New String("_"c, m.Length - 2) & m.Value(m.Length - 1))
        End Function

        ' Position of the first match of pattern outside literals and parentheses, or the end.
        Private Function TopLevel(ByVal sql As String, ByVal pattern As String) As Integer
            Dim masked As String = Mask(sql)
            For Each m As Match In Regex.Matches(masked, pattern, RegexOptions.IgnoreCase)
                Dim before As String = masked.Substring(0, m.Index)
                If before.Split("("c).Length = before.Split(")"c).Length Then Return m.Index
            Next
            Return sql.Length
        End Function

        ' Quotes the column named table, joins strings with || where Jet's + meets a literal, and
        ' orders GROUP BY results by their groups, as Jet returns them.
        Friend Function Translate(ByVal jet As String) As String
            Dim masked As String = Mask(jet)
            Dim sql As New System.Text.StringBuilder
            For i As Integer = 0 To jet.Length - 1
                If masked(i) = "+"c AndAlso (masked.Substring(0, i).TrimEnd().EndsWith("'") OrElse masked.Substring(i + 1).TrimStart().StartsWith("'")) Then
                    sql.Append("||")
                ElseIf Regex.IsMatch(masked.Substring(i), "^table\b", RegexOptions.IgnoreCase) _
                        AndAlso (i = 0 OrElse Not Regex.IsMatch(masked(i - 1), "[\w\[""]")) Then
                    sql.Append("[table]")
                    i += 4
                Else
                    sql.Append(jet(i))
                End If
            Next
            Dim result As String = sql.ToString()
            If GroupList(result) <> "" AndAlso TopLevel(result, "\bORDER\s+BY\b") = result.Length _
                    AndAlso Not Regex.IsMatch(Mask(result), "\bPIVOT\b", RegexOptions.IgnoreCase) Then
                result = result.TrimEnd() & " ORDER BY " & GroupList(result)
            End If
            Return result
        End Function

        ' The columns of the statement's outer GROUP BY clause, or "" when it has none.
        Private Function GroupList(ByVal sql As String) As String
            Return Regex.Replace(sql.Substring(TopLevel(sql, "\bGROUP\s+BY\b")), "^GROUP\s+BY", "", RegexOptions.IgnoreCase).Trim()
        End Function

        ' Names unaliased expressions of the outer select list Expr1000, Expr1001… by position.
        Private Function AliasExpressions(ByVal sql As String) As String
            Dim head As Match = Regex.Match(sql, "^\s*SELECT\s", RegexOptions.IgnoreCase)
            If Not head.Success Then Return sql
            Dim from As Integer = TopLevel(sql, "\bFROM\b")
            Dim masked As String = Mask(sql)
            Dim items As New List(Of String)
            Dim start As Integer = head.Length
            Dim depth As Integer = 0
            For i As Integer = start To from
                If i = from OrElse (masked(i) = ","c AndAlso depth = 0) Then
                    Dim item As String = sql.Substring(start, i - start)
                    If Not Regex.IsMatch(Mask(item), "^\s*[\w\.\[\]\*]+\s*$|\sAS\s+(\[[^\]]*\]|\w+)\s*$", RegexOptions.IgnoreCase) Then
                        item = item.TrimEnd() & " AS Expr" & (1000 + items.Count).ToString() & " "
                    End If
                    items.Add(item)
                    start = i + 1
                ElseIf masked(i) = "("c Then
                    depth += 1
                ElseIf masked(i) = ")"c Then
                    depth -= 1
                End If
            Next
            Return sql.Substring(0, head.Length) & String.Join(",", items) & sql.Substring(from)
        End Function
    End Module

    ' Jet's Str: a number's text with a leading space when it is not negative.
    <SqliteFunction(Name:="str", Arguments:=1, FuncType:=FunctionType.Scalar)> _
    Friend Class StrFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Str(args(0))
        End Function
    End Class

    ' Jet's StDev: the sample standard deviation, Null for fewer than two values.
    <SqliteFunction(Name:="stdev", Arguments:=1, FuncType:=FunctionType.Aggregate)> _
    Friend Class StdevFunction
        Inherits SqliteFunction

        Public Overrides Sub [Step](ByVal args() As Object, ByVal stepNumber As Integer, ByRef contextData As Object)
            If contextData Is Nothing Then contextData = New List(Of Double)
            If Not IsDBNull(args(0)) Then CType(contextData, List(Of Double)).Add(Convert.ToDouble(args(0)))
        End Sub

        Public Overrides Function Final(ByVal contextData As Object) As Object
            Dim values As List(Of Double) = CType(contextData, List(Of Double))
            If values Is Nothing OrElse values.Count < 2 Then Return DBNull.Value
            Dim sum As Double = 0
            For Each v As Double In values
                sum += v
            Next
            Dim squares As Double = 0
            For Each v As Double In values
                squares += (v - sum / values.Count) ^ 2
            Next
            Return Math.Sqrt(squares / (values.Count - 1))
        End Function
    End Class

End Namespace
