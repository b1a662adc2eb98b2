' Stand-in for the DAO engine (a Windows COM library that cannot be had here): only the members
' the program calls. A project file keeps its .mdb name and is an SQLite database, reached through
' Mono.Data.Sqlite; Jet SQL is translated by the OLE DB stand-in's JetSql.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports Mono.Data.Sqlite

Namespace Global.DAO

    Public Enum RecordsetTypeEnum
        dbOpenDynaset = 2
    End Enum

    Public Enum DriverPromptEnum
        dbDriverNoPrompt = 1
    End Enum

    Public Enum DatabaseTypeEnum
        dbVersion40 = 64
    End Enum

    Public Class DBEngine
        ' A fresh copy of the template; SQLite has no password or locale to set.
        Public Sub CompactDatabase(ByVal source As String, ByVal destination As String, Optional ByVal dstLocale As Object = Nothing, Optional ByVal options As Object = Nothing, Optional ByVal srcLocale As Object = Nothing)
            IO.File.Copy(source.Replace("\", "/"), destination.Replace("\", "/"))
        End Sub

        Public Function OpenDatabase(ByVal name As String, Optional ByVal options As Object = Nothing, Optional ByVal [readOnly] As Object = Nothing, Optional ByVal connect As Object = Nothing) As Database
            ' The options, read-only and connect arguments are ignored, so the file always opens
            ' for writing, whereas DAO honours them.
            Return New Database(JetSql.Connect(name))
        End Function
    End Class

    Public Class DBEngineClass
        Inherits DBEngine
    End Class

    ' All writes between open and Close form one transaction.
    Public Class Database
        Friend Conn As SqliteConnection
        Private mTransaction As SqliteTransaction

        Friend Sub New(ByVal conn As SqliteConnection)
            Me.Conn = conn
            ' The transaction opened here holds every write until Close commits it, unlike DAO,
            ' where each Execute or Update takes effect at once; writes through a Database that is
            ' never closed are not kept.
            mTransaction = conn.BeginTransaction()
        End Sub

        Public Sub Execute(ByVal sql As String)
            JetSql.Command(Conn, JetSql.Translate(sql), New Object() {}).ExecuteNonQuery()
        End Sub

        ' A table name opens the table for editing; anything else is a read-only query.
        Public Function OpenRecordset(ByVal source As String, Optional ByVal type As Object = Nothing) As Recordset
            Return New Recordset(Me, source)
        End Function

        Public Sub Close()
            If Conn Is Nothing Then Exit Sub
            mTransaction.Commit()
            Conn.Close()
            Conn = Nothing
        End Sub
    End Class

    Public Class Field
        Private mRecordset As Recordset
        Private mName As String

        Friend Sub New(ByVal rs As Recordset, ByVal name As String)
            mRecordset = rs
            mName = name
        End Sub

        Public Property Value() As Object
            Get
                Return mRecordset.GetValue(mName)
            End Get
            Set(ByVal v As Object)
                mRecordset.SetValue(mName, v)
            End Set
        End Property
    End Class

    Public Class Recordset
        Private mDb As Database
        Private mTable As String
        Private mColumns As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Private mTypes As New List(Of String)
        Private mRows As New List(Of Object())
        Private mPosition As Integer
        Private mCurrent As Object()
        ' The row being added or edited, by column name; Nothing when none is pending.
        Private mPending As Dictionary(Of String, Object)
        Private mAdding As Boolean

        Friend Sub New(ByVal db As Database, ByVal source As String)
            mDb = db
            ' A source counts as a table name only when it holds no space, so a table whose name
            ' contains a space is run as SQL here, where DAO would open the table.
            If source.Trim().Contains(" ") Then
                mRows = Query(source)
            Else
                mTable = source.Trim()
                mRows = Query("SELECT rowid AS rowid_, * FROM [" & mTable & "]")
            End If
            MoveFirst()
        End Sub

        ' Runs a query and keeps its column names and declared types.
        Private Function Query(ByVal sql As String) As List(Of Object())
            Dim reader As SqliteDataReader = JetSql.Command(mDb.Conn, JetSql.Translate(sql), New Object() {}).ExecuteReader()
            mColumns.Clear()
            mTypes.Clear()
            For i As Integer = 0 To reader.FieldCount - 1
                mColumns(reader.GetName(i)) = i
                mTypes.Add(reader.GetDataTypeName(i).ToUpperInvariant())
            Next
            Dim rows As New List(Of Object())
            While reader.Read()
                Dim row(reader.FieldCount - 1) As Object
                reader.GetValues(row)
                For i As Integer = 0 To row.Length - 1
                    row(i) = ToColumnType(i, row(i))
                Next
                rows.Add(row)
            End While
            reader.Close()
            Return rows
        End Function

        ' DAO converts a value to its column's type when it is set.
        Private Function ToColumnType(ByVal column As Integer, ByVal v As Object) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            Select Case mTypes(column)
                Case "INTEGER", "INT" : Return CInt(v)
                Case "SMALLINT" : Return CShort(v)
                Case "TINYINT" : Return CByte(v)
                Case "REAL" : Return CSng(v)
                Case "BOOLEAN" : Return CBool(v)
                Case "TEXT" : Return CStr(v)
                Case Else : Return v
            End Select
        End Function

        Private Function ColumnIndex(ByVal name As String) As Integer
            If Not mColumns.ContainsKey(name) Then Throw New ArgumentException("Item not found in this collection: " & name)
            Return mColumns(name)
        End Function

        Public ReadOnly Property Fields(ByVal name As String) As Field
            Get
                Return New Field(Me, name)
            End Get
        End Property

        Friend Function GetValue(ByVal name As String) As Object
            Dim column As Integer = ColumnIndex(name)
            If mPending IsNot Nothing Then
                If mPending.ContainsKey(name) Then Return mPending(name)
                If mAdding Then Return DBNull.Value
            End If
            If mCurrent Is Nothing Then Throw New InvalidOperationException("No current record.")
            Return mCurrent(column)
        End Function

        Friend Sub SetValue(ByVal name As String, ByVal v As Object)
            If mPending Is Nothing Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            mPending(name) = ToColumnType(ColumnIndex(name), v)
        End Sub

        Public ReadOnly Property RecordCount() As Integer
            Get
                ' Counts every row from the start, whereas a DAO dynaset reports only the rows
                ' reached so far until MoveLast.
                Return mRows.Count
            End Get
        End Property

        Public ReadOnly Property EOF() As Boolean
            Get
                Return mPosition >= mRows.Count
            End Get
        End Property

        Public ReadOnly Property BOF() As Boolean
            Get
                Return mPosition < 0 OrElse mRows.Count = 0
            End Get
        End Property

        Private Sub MoveTo(ByVal position As Integer)
            mPosition = position
            mCurrent = If(position >= 0 AndAlso position < mRows.Count, mRows(position), Nothing)
        End Sub

        Public Sub MoveFirst()
            MoveTo(0)
        End Sub

        Public Sub MoveLast()
            MoveTo(mRows.Count - 1)
        End Sub

        Public Sub MoveNext()
            ' Moving past the last row only raises the position here; DAO raises a "No current
            ' record" error instead.
            MoveTo(mPosition + 1)
        End Sub

        ' Finds the first row of the table that meets the criteria, rows added here included.
        ' With none, NoMatch is True and the current row stays.
        Public Sub FindFirst(ByVal criteria As String)
            Dim found As List(Of Object()) = Query("SELECT rowid AS rowid_, * FROM [" & mTable & "] WHERE " & criteria & " ORDER BY rowid LIMIT 1")
            NoMatch = found.Count = 0
            If found.Count > 0 Then mCurrent = found(0)
        End Sub

        Public Property NoMatch As Boolean

        Public Sub AddNew()
            mPending = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            mAdding = True
        End Sub

        Public Sub Edit()
            mPending = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            mAdding = False
        End Sub

        ' Writes the pending row: an INSERT after AddNew, an UPDATE of the current row after Edit.
        Public Sub Update(Optional ByVal updateType As Integer = 1, Optional ByVal force As Boolean = False)
            If mPending Is Nothing Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            Dim names As New List(Of String)(mPending.Keys)
            Dim sql As String
            If mAdding Then
                ' The inserted row goes to the table but not into this recordset's rows, so
                ' RecordCount and the Move methods do not see it, unlike a DAO dynaset.
                sql = "INSERT INTO [" & mTable & "] ([" & String.Join("],[", names) & "]) VALUES (" & String.Join(",", names.ConvertAll(Function(n As String) "?")) & ")"
            Else
                sql = "UPDATE [" & mTable & "] SET [" & String.Join("]=?,[", names) & "]=? WHERE rowid=" & mCurrent(0).ToString()
                For Each name As String In names
                    mCurrent(ColumnIndex(name)) = mPending(name)
                Next
            End If
            JetSql.Command(mDb.Conn, sql, mPending.Values).ExecuteNonQuery()
            mPending = Nothing
        End Sub

        Public Sub Close()
            mPending = Nothing
            mRows.Clear()
            mCurrent = Nothing
        End Sub
    End Class

End Namespace
