' STAND-IN for Microsoft Jet 4.0 OLE DB (System.Data.OleDb), which does not run here: Mono's
' System.Data.OleDb throws NotImplementedException. Only the classes and members this program
' calls. The work is handed to SQLite through Mono.Data.Sqlite: a .mdb file here is an SQLite
' file. The Jet SQL the program sends is rewritten where SQLite lacks it: #m/d/yyyy# dates,
' DELETE * FROM, SELECT … INTO, UPDATE … INNER JOIN … SET, SET alias.column, '+' joining text,
' ORDER BY before UNION, names that start with a digit; Mid and Month are SQLite functions of this file; @name and ? parameters
' are bound by position; text given to a number or date column is read in the current culture,
' as Jet reads it, and an empty text parameter there is refused, as Jet refuses it.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Friend Sqlite As SqliteConnection
        Friend Readers As New List(Of OleDbDataReader)
        Public Property ConnectionString As String

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetMid))
            SqliteFunction.RegisterFunction(GetType(JetMonth))
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>The file named by Data Source, with "\" read as the path separator.</summary>
        Friend Shared Function FileOf(connectionString As String) As String
            ' Only Data Source is read; Provider and every other keyword are ignored, whereas
            ' System.Data.OleDb refuses a connection string that names no Provider.
            Dim m As Match = Regex.Match(connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
            Return m.Groups(1).Value.Trim().Replace("\", "/")
        End Function

        ''' <summary>
        ''' Calling Open on a connection that is already open makes a second SQLite connection in
        ''' place of the first, whereas DbConnection.Open throws InvalidOperationException when the
        ''' connection is already open.
        ''' </summary>
        Public Sub Open()
            Dim file As String = FileOf(ConnectionString)
            ' Jet opens only an existing database.
            If Not IO.File.Exists(file) Then Throw New FileNotFoundException("Could not find file '" & file & "'.", file)
            Sqlite = New SqliteConnection("Data Source=" & file & ";Version=3;Default Timeout=30")
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite Is Nothing Then Exit Sub
            For Each r As OleDbDataReader In Readers.ToArray()
                r.Close()
            Next
            Sqlite.Close()
            Sqlite.Dispose()
            Sqlite = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' With the connection closed, Sqlite is Nothing and this fails with
        ''' NullReferenceException, where OleDbConnection.BeginTransaction throws
        ''' InvalidOperationException.
        ''' </summary>
        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Sqlite.BeginTransaction())
        End Function

        ''' <summary>
        ''' The isolation level is ignored and SQLite's default transaction is begun, whereas OleDb
        ''' starts the transaction at the level asked for.
        ''' </summary>
        Public Function BeginTransaction(level As IsolationLevel) As OleDbTransaction
            Return BeginTransaction()
        End Function

        ''' <summary>Tables: one row per user table, its name in TABLE_NAME.</summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            ' The schema and restrictions are ignored, so any GUID gives the list of user tables
            ' with only TABLE_NAME and TABLE_TYPE. OleDb instead returns the rowset that the GUID
            ' names, filtered by the restrictions and with further columns such as TABLE_SCHEMA.
            Dim dt As New DataTable("Tables")
            dt.Columns.Add("TABLE_NAME", GetType(String))
            dt.Columns.Add("TABLE_TYPE", GetType(String))
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%' ORDER BY name", Sqlite)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        dt.Rows.Add(r.GetString(0), "TABLE")
                    End While
                End Using
            End Using
            Return dt
        End Function
    End Class

    Public Class OleDbTransaction
        Friend Sqlite As SqliteTransaction

        Friend Sub New(tran As SqliteTransaction)
            Sqlite = tran
        End Sub

        Public Sub Commit()
            Sqlite.Commit()
        End Sub

        Public Sub Rollback()
            Sqlite.Rollback()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = name, .Value = value}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(sql As String, connection As OleDbConnection)
            CommandText = sql
            Me.Connection = connection
        End Sub

        ''' <summary>
        ''' The command's Transaction is never passed on, so a statement runs inside whatever
        ''' transaction the SQLite connection has open. OleDb throws InvalidOperationException when
        ''' a command on a connection with a pending local transaction has no Transaction set.
        ''' </summary>
        Private Function Prepare() As SqliteCommand
            Dim values As New List(Of Object)
            For Each p As OleDbParameter In Parameters
                values.Add(p.Value)
            Next
            Dim sql As String = JetSql.Translate(CommandText, values, Connection.Sqlite)
            Dim cmd As New SqliteCommand(sql, Connection.Sqlite)
            For i As Integer = 0 To values.Count - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Prepare()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = Prepare()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Prepare(), Connection)
        End Function

        ''' <summary>
        ''' The body is empty, unlike OleDbCommand.Dispose; each Execute call here disposes its own
        ''' SqliteCommand, or hands it to the reader, which disposes it on Close.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly cmd As SqliteCommand
        Private ReadOnly reader As SqliteDataReader
        Private ReadOnly owner As OleDbConnection

        Friend Sub New(command As SqliteCommand, connection As OleDbConnection)
            cmd = command
            owner = connection
            reader = cmd.ExecuteReader()
            owner.Readers.Add(Me)
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return reader.HasRows
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return reader.FieldCount
            End Get
        End Property

        Default Public ReadOnly Property Item(i As Integer) As Object
            Get
                Return reader.GetValue(i)
            End Get
        End Property

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public Function GetValue(i As Integer) As Object
            Return reader.GetValue(i)
        End Function

        Public Function GetName(i As Integer) As String
            Return reader.GetName(i)
        End Function

        Public Function GetFieldType(i As Integer) As Type
            Return reader.GetFieldType(i)
        End Function

        Public Sub Close()
            If reader.IsClosed Then Exit Sub
            reader.Close()
            cmd.Dispose()
            owner.Readers.Remove(Me)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(command As OleDbCommand)
            SelectCommand = command
        End Sub

        Public Sub New(sql As String, connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
        End Sub

        ''' <summary>Adds the rows (and the columns it lacks) of the query to dt.</summary>
        Public Function Fill(dt As DataTable) As Integer
            ' DbDataAdapter.Fill opens a closed connection and closes it again afterwards, but
            ' this Fill needs the connection already open. Also, AcceptChanges at the end accepts
            ' every pending change in dt, not only the rows loaded here.
            Dim count As Integer = 0
            Using r As OleDbDataReader = SelectCommand.ExecuteReader()
                For i As Integer = 0 To r.FieldCount - 1
                    If Not dt.Columns.Contains(r.GetName(i)) Then dt.Columns.Add(r.GetName(i), r.GetFieldType(i))
                Next
                dt.BeginLoadData()
                While r.Read()
                    Dim row As DataRow = dt.NewRow()
                    For i As Integer = 0 To r.FieldCount - 1
                        row(r.GetName(i)) = r(i)
                    Next
                    dt.Rows.Add(row)
                    count += 1
                End While
                dt.EndLoadData()
                dt.AcceptChanges()
            End Using
            Return count
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    <SqliteFunction(Name:="Mid", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Friend Class JetMid
        Inherits SqliteFunction

        Public Overrides Function Invoke(args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Mid(args(0).ToString, CInt(args(1)), CInt(args(2)))
        End Function
    End Class

    <SqliteFunction(Name:="Month", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetMonth
        Inherits SqliteFunction

        Public Overrides Function Invoke(args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Date.Parse(args(0).ToString, CultureInfo.CurrentCulture).Month
        End Function
    End Class

    ''' <summary>Rewrites Jet SQL into SQLite SQL.</summary>
    Friend Module JetSql

        Private ReadOnly TokenPattern As New Regex(
            "\s+|'(?:[^']|'')*'|#[^#]*#|\[[^\]]*\]|@[\w]+|\?|<>|<=|>=|[\w.]+|.", RegexOptions.Compiled)

        Private Function Tokens(sql As String) As List(Of String)
            Dim list As New List(Of String)
            For Each m As Match In TokenPattern.Matches(sql)
                If m.Value.Trim() <> "" Then list.Add(m.Value)
            Next
            Return list
        End Function

        Private Function Word(t As String, w As String) As Boolean
            Return String.Equals(t, w, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function IsText(t As String) As Boolean
            Return t.StartsWith("'")
        End Function

        ''' <summary>Index of the next token equal to w at paren depth 0, from start; -1 if none.</summary>
        Private Function FindTop(t As List(Of String), w As String, start As Integer) As Integer
            Dim depth As Integer = 0
            For i As Integer = start To t.Count - 1
                If t(i) = "(" Then depth += 1
                If t(i) = ")" Then depth -= 1
                If depth = 0 AndAlso Word(t(i), w) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Splits a token range at its top-level commas.</summary>
        Private Function SplitTop(t As List(Of String)) As List(Of List(Of String))
            Dim parts As New List(Of List(Of String)) From {New List(Of String)}
            Dim depth As Integer = 0
            For Each tok As String In t
                If tok = "(" Then depth += 1
                If tok = ")" Then depth -= 1
                If depth = 0 AndAlso tok = "," Then
                    parts.Add(New List(Of String))
                Else
                    parts(parts.Count - 1).Add(tok)
                End If
            Next
            Return parts
        End Function

        ''' <summary>"alias.column = …" becomes "column = …" in each SET assignment.</summary>
        Private Function Assignments(t As List(Of String)) As List(Of String)
            Dim result As New List(Of String)
            For Each part As List(Of String) In SplitTop(t)
                If result.Count > 0 Then result.Add(",")
                If part(0).Contains(".") Then part(0) = part(0).Substring(part(0).LastIndexOf(".") + 1)
                result.AddRange(part)
            Next
            Return result
        End Function

        Public Function Translate(sql As String, values As List(Of Object), conn As SqliteConnection) As String
            Dim t As List(Of String) = Tokens(sql.Trim().TrimEnd(";"c))
            Dim paramIndex As Integer = 0

            For i As Integer = 0 To t.Count - 1
                If t(i).StartsWith("#") Then
                    ' Jet reads #m/d/yyyy# whatever the locale.
                    Dim d As Date = Date.ParseExact(t(i).Trim("#"c), {"M/d/yyyy", "M/d/yyyy H:mm:ss"}, CultureInfo.InvariantCulture, DateTimeStyles.None)
                    t(i) = "'" & d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
                ElseIf t(i).StartsWith("@") OrElse t(i) = "?" Then
                    ' Jet binds parameters by position.
                    t(i) = "@p" & paramIndex
                    paramIndex += 1
                ElseIf Regex.IsMatch(t(i), "^\d+[^\W\d]\w*$") Then
                    ' A name that starts with a digit, such as 1ЛВ.
                    t(i) = "[" & t(i) & "]"
                ElseIf t(i) = "+" AndAlso ((i > 0 AndAlso IsText(t(i - 1))) OrElse (i < t.Count - 1 AndAlso (IsText(t(i + 1)) OrElse Word(t(i + 1), "Mid")))) Then
                    t(i) = "||"
                End If
            Next
            For i As Integer = 0 To values.Count - 1
                If TypeOf values(i) Is Date Then values(i) = CDate(values(i)).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                ' True becomes 1 here, whereas Jet stores a true Yes/No value as -1.
                If TypeOf values(i) Is Boolean Then values(i) = IIf(values(i), 1, 0)
            Next

            If t.Count > 2 AndAlso Word(t(0), "DELETE") AndAlso t(1) = "*" Then t.RemoveAt(1)

            If t.Count > 0 AndAlso Word(t(0), "SELECT") Then
                ' SELECT … INTO T FROM … makes the table T.
                Dim into As Integer = FindTop(t, "INTO", 0)
                If into > 0 Then
                    Dim target As String = t(into + 1)
                    t.RemoveRange(into, 2)
                    t.InsertRange(0, {"CREATE", "TABLE", target, "AS"})
                End If
                ' ORDER BY before UNION orders the whole result.
                Dim union As Integer = FindTop(t, "UNION", 0)
                Dim order As Integer = FindTop(t, "ORDER", 0)
                If union > 0 AndAlso order > 0 AndAlso order < union Then
                    Dim clause As List(Of String) = t.GetRange(order, union - order)
                    t.RemoveRange(order, union - order)
                    t.AddRange(clause)
                End If
            End If

            If t.Count > 0 AndAlso Word(t(0), "UPDATE") Then
                Dim setAt As Integer = FindTop(t, "SET", 0)
                Dim whereAt As Integer = FindTop(t, "WHERE", setAt)
                Dim setEnd As Integer = IIf(whereAt < 0, t.Count, whereAt)
                Dim sets As List(Of String) = Assignments(t.GetRange(setAt + 1, setEnd - setAt - 1))
                Dim where As List(Of String) = IIf(whereAt < 0, New List(Of String), t.GetRange(setEnd, t.Count - setEnd))
                Dim join As Integer = FindTop(t, "JOIN", 0)
                Dim result As New List(Of String)
                If join > 0 Then
                    ' UPDATE A INNER JOIN B ON c SET … becomes UPDATE A SET … FROM B WHERE c.
                    Dim onAt As Integer = FindTop(t, "ON", join)
                    result.AddRange({"UPDATE", t(1), "SET"})
                    result.AddRange(sets)
                    result.Add("FROM")
                    result.AddRange(t.GetRange(join + 1, onAt - join - 1))
                    result.Add("WHERE")
                    result.Add("(")
                    result.AddRange(t.GetRange(onAt + 1, setAt - onAt - 1))
                    result.Add(")")
                    If where.Count > 0 Then
                        result.AddRange({"AND", "("})
                        result.AddRange(where.Skip(1))
                        result.Add(")")
                    End If
                Else
                    result.AddRange(t.GetRange(0, setAt + 1))
                    result.AddRange(sets)
                    result.AddRange(where)
                End If
                t = result
            End If

            If t.Count > 3 AndAlso Word(t(0), "INSERT") Then CoerceInsert(t, values, conn)
            Return String.Join(" ", t)
        End Function

        ''' <summary>
        ''' INSERT INTO T (columns) VALUES (…): text given to a number or date column is read in the
        ''' current culture, as Jet reads it; empty text there is NULL in the SQL and refused as a
        ''' parameter.
        ''' </summary>
        Private Sub CoerceInsert(t As List(Of String), values As List(Of Object), conn As SqliteConnection)
            Dim valuesAt As Integer = FindTop(t, "VALUES", 0)
            If valuesAt < 0 OrElse t(3) <> "(" Then Exit Sub
            Dim types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SqliteCommand("PRAGMA table_info(""" & t(2).Trim("["c, "]"c) & """)", conn)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        types(r("name").ToString) = r("type").ToString.ToUpperInvariant()
                    End While
                End Using
            End Using
            Dim columns As List(Of List(Of String)) = SplitTop(t.GetRange(4, valuesAt - 5))
            Dim items As List(Of List(Of String)) = SplitTop(t.GetRange(valuesAt + 2, t.Count - valuesAt - 3))
            If columns.Count <> items.Count Then Exit Sub
            Dim result As New List(Of String)
            For i As Integer = 0 To items.Count - 1
                Dim type As String = ""
                types.TryGetValue(columns(i)(0).Trim("["c, "]"c), type)
                Dim item As List(Of String) = items(i)
                If item.Count = 1 AndAlso (type = "DOUBLE" OrElse type = "DATETIME") Then
                    If IsText(item(0)) Then
                        item(0) = JetValue(item(0).Substring(1, item(0).Length - 2).Replace("''", "'"), type, True)
                    ElseIf item(0).StartsWith("@p") Then
                        Dim n As Integer = CInt(item(0).Substring(2))
                        If TypeOf values(n) Is String Then values(n) = JetValue(values(n), type, False)
                    End If
                End If
                If result.Count > 0 Then result.Add(",")
                result.AddRange(item)
            Next
            t.RemoveRange(valuesAt + 2, t.Count - valuesAt - 3)
            t.InsertRange(valuesAt + 2, result)
        End Sub

        Private Function JetValue(text As String, type As String, literal As Boolean) As Object
            If text.Trim() = "" Then
                If Not literal Then Throw New InvalidCastException("Data type mismatch in criteria expression.")
                Return "NULL"
            End If
            If type = "DOUBLE" Then
                Dim d As Double = Double.Parse(text, NumberStyles.Float, CultureInfo.CurrentCulture)
                Return IIf(literal, d.ToString("R", CultureInfo.InvariantCulture), d)
            End If
            Dim iso As String = Date.Parse(text, CultureInfo.CurrentCulture).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return IIf(literal, "'" & iso & "'", iso)
        End Function

    End Module

End Namespace
