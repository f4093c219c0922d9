' Stand-in for System.Data.OleDb over SQLite (Mono.Data.Sqlite) for Mono, which has no OleDb and
' no Jet provider: the .mdb files are SQLite databases. Only the members and the Jet SQL forms
' that this program uses are here.

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable
        Public Property ConnectionString As String = ""
        Friend Sq As SqliteConnection

        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Sq Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ' Solo Data Source conta: Provider, password e le altre chiavi Jet sono ignorate.
        Public Sub Open()
            Dim path As String = Nothing
            For Each part In ConnectionString.Split(";"c)
                Dim kv = part.Split({"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then path = kv(1).Trim.Trim(""""c)
            Next
            If String.IsNullOrEmpty(path) Then Throw New InvalidOperationException("No Data Source: " & ConnectionString)
            ' come Jet, un file che manca e' un errore (SQLite lo creerebbe vuoto)
            Dim c As New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = path, .FailIfMissing = True}.ToString)
            ' Sq is replaced without checking whether it is already set, so a second Open starts a
            ' new SQLite connection; OleDbConnection.Open throws InvalidOperationException on a
            ' connection that is already open.
            c.Open() : Sq = c
        End Sub

        Public Sub Close()
            If Sq IsNot Nothing Then Sq.Dispose() : Sq = Nothing
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ' Tables: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE ('TABLE', user tables only).
        ' Columns: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME. restrictions(2) = table.
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            Dim cols As Boolean = schema = OleDbSchemaGuid.Columns
            Dim only As String = Nothing
            ' Only index 2 of restrictions filters the result; the other positions, such as the
            ' table type at index 3, are ignored here, while OleDb applies each non-null
            ' restriction.
            If restrictions IsNot Nothing AndAlso restrictions.Length > 2 AndAlso restrictions(2) IsNot Nothing Then only = restrictions(2).ToString
            Dim dt As New DataTable(If(cols, "Columns", "Tables"))
            For Each n In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", If(cols, "COLUMN_NAME", "TABLE_TYPE")}
                dt.Columns.Add(n, GetType(String))
            Next
            Dim tr = New OleDbCommand("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite!_%' ESCAPE '!' ORDER BY name", Me).ExecuteReader
            Do While tr.Read
                Dim t As String = tr(0)
                If only IsNot Nothing AndAlso Not t.Equals(only, StringComparison.OrdinalIgnoreCase) Then Continue Do
                If Not cols Then dt.Rows.Add(DBNull.Value, DBNull.Value, t, "TABLE") : Continue Do
                For Each c In OleDbCommand.ColumnNames(Sq, "main", t)
                    dt.Rows.Add(DBNull.Value, DBNull.Value, t, c)
                Next
            Loop
            Return dt
        End Function
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    ' I '?' sono legati in ordine di posizione; i nomi dati ad AddWithValue non contano.
    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)
        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = name, .Value = value}
            Add(p) : Return p
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub
        Public Sub New(sql As String)
            CommandText = sql
        End Sub
        Public Sub New(sql As String, cn As OleDbConnection)
            CommandText = sql : Connection = cn
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return CInt(Run(False))
        End Function
        Public Function ExecuteReader() As OleDbDataReader
            Return CType(Run(True), OleDbDataReader)
        End Function
        ''' <summary>
        ''' Disposing does nothing in this stub, unlike OleDbCommand, which releases its resources.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Private Const RX As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

        Friend Shared Function ColumnNames(cn As SqliteConnection, db As String, table As String) As List(Of String)
            Dim l As New List(Of String)
            Using c As New SqliteCommand("PRAGMA """ & db & """.table_info(""" & table & """)", cn), r = c.ExecuteReader
                While r.Read : l.Add(r("name").ToString) : End While
            End Using
            Return l
        End Function

        Private Function Run(asReader As Boolean) As Object
            If Connection Is Nothing OrElse Connection.Sq Is Nothing Then Throw New InvalidOperationException("Connection is not open")
            Dim cn = Connection.Sq
            ' le stringhe tra apici sono messe da parte: le riscritture non le toccano
            Dim lits As New List(Of String)
            Dim s = Regex.Replace(CommandText, "'(?:[^']|'')*'", Function(m)
                                                                      lits.Add(m.Value) : Return ChrW(1) & (lits.Count - 1) & ChrW(2)
                                                                  End Function)
            ' The column's declared type is never changed here and 0 is returned without running
            ' anything, whereas Jet alters the column.
            If Regex.IsMatch(s, "^\s*ALTER\s+TABLE\s+\S+\s+ALTER\s+COLUMN\b", RX) Then Return 0 ' tipi dinamici
            Dim np = 0
            s = Regex.Replace(s, "\?", Function(m)
                                           np += 1 : Return "@p" & (np - 1)
                                       End Function)
            ' [percorso file].tabella -> ATTACH DATABASE con alias jetN
            Dim files As New List(Of String)
            s = Regex.Replace(s, "\[([^\]]*[\\/.][^\]]*)\]\.", Function(m)
                                                                   If Not files.Contains(m.Groups(1).Value) Then files.Add(m.Groups(1).Value)
                                                                   Return "jet" & files.IndexOf(m.Groups(1).Value) & "."
                                                               End Function)
            ' DELETE * FROM t / DELETE t.* FROM (join) WHERE ...
            s = Regex.Replace(s, "^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", RX)
            s = Regex.Replace(s, "^\s*DELETE\s+(\w+)\.\*\s+FROM\s+(.*)$", "DELETE FROM $1 WHERE rowid IN (SELECT $1.rowid FROM $2)", RX)
            ' UPDATE (a LEFT JOIN b ON cond) SET a.c=expr WHERE w -> c=(SELECT expr FROM b WHERE cond): senza riga in b, Null
            Dim m2 = Regex.Match(s, "^\s*UPDATE\s*\(\s*(\w+)\s+LEFT\s+JOIN\s+(\w+)\s+ON\s+(.+?)\)\s*SET\s+(.+?)(\s+WHERE\s+.*)?$", RX)
            If m2.Success Then
                Dim sets As New List(Of String)
                For Each a In m2.Groups(4).Value.Split(","c)
                    Dim kv = a.Split({"="c}, 2)
                    sets.Add(Regex.Replace(kv(0).Trim, "^\w+\.", "") & "=(SELECT " & kv(1) & " FROM " & m2.Groups(2).Value & " WHERE " & m2.Groups(3).Value & ")")
                Next
                s = "UPDATE " & m2.Groups(1).Value & " SET " & String.Join(", ", sets) & m2.Groups(5).Value
            End If
            For Each f In files ' ATTACH creerebbe un file vuoto
                If Not IO.File.Exists(f) Then Throw New IO.FileNotFoundException("Could not find file '" & f & "'.", f)
            Next
            Try
                For i = 0 To files.Count - 1
                    Using c As New SqliteCommand("ATTACH DATABASE @f AS jet" & i, cn)
                        c.Parameters.Add(New SqliteParameter("@f", files(i))) : c.ExecuteNonQuery()
                    End Using
                Next
                ' SELECT * INTO t FROM src: la tabella nasce con le colonne (e i tipi) di src
                m2 = Regex.Match(s, "^\s*SELECT\s+(.+?)\s+INTO\s+(\w+)\s+FROM\s+(.+)$", RX)
                If m2.Success Then
                    Dim src = Regex.Match(m2.Groups(3).Value, "^\s*(?:(\w+)\.)?(\w+)\s*$")
                    Dim def As Object = Nothing
                    If m2.Groups(1).Value.Trim = "*" AndAlso src.Success Then
                        Using c As New SqliteCommand("SELECT sql FROM " & If(src.Groups(1).Success, src.Groups(1).Value, "main") & ".sqlite_master WHERE type='table' AND name=@n COLLATE NOCASE", cn)
                            c.Parameters.Add(New SqliteParameter("@n", src.Groups(2).Value)) : def = c.ExecuteScalar
                        End Using
                    End If
                    If def Is Nothing OrElse IsDBNull(def) Then
                        s = "CREATE TABLE " & m2.Groups(2).Value & " AS SELECT " & m2.Groups(1).Value & " FROM " & m2.Groups(3).Value
                    Else
                        Using c As New SqliteCommand("CREATE TABLE " & m2.Groups(2).Value & " " & def.ToString.Substring(def.ToString.IndexOf("("c)), cn)
                            c.ExecuteNonQuery()
                        End Using
                        s = "INSERT INTO " & m2.Groups(2).Value & " SELECT * FROM " & m2.Groups(3).Value
                    End If
                End If
                ' INSERT INTO t SELECT ... senza elenco: Jet accoppia le colonne per nome, SQLite per posizione
                m2 = Regex.Match(s, "^\s*INSERT\s+INTO\s+(\w+)\s+SELECT\s+(.+?)\s+FROM\s+(.+)$", RX)
                If m2.Success Then
                    Dim names As New List(Of String)
                    If m2.Groups(2).Value.Trim = "*" Then
                        Dim src = Regex.Match(m2.Groups(3).Value, "^\s*(?:(\w+)\.)?(\w+)")
                        names = ColumnNames(cn, If(src.Groups(1).Success, src.Groups(1).Value, "main"), src.Groups(2).Value)
                    Else
                        For Each a In m2.Groups(2).Value.Split(","c)
                            names.Add(Regex.Match(a, "(\w+)\s*$").Groups(1).Value)
                        Next
                    End If
                    s = "INSERT INTO " & m2.Groups(1).Value & " (" & String.Join(",", names) & ") SELECT " & m2.Groups(2).Value & " FROM " & m2.Groups(3).Value
                End If
                s = Regex.Replace(s, ChrW(1) & "(\d+)" & ChrW(2), Function(m) lits(CInt(m.Groups(1).Value)))
                Using c As New SqliteCommand(s, cn)
                    For i = 0 To Math.Min(np, Parameters.Count) - 1
                        c.Parameters.Add(New SqliteParameter("@p" & i, If(Parameters(i).Value, DBNull.Value)))
                    Next
                    If Not asReader Then Return c.ExecuteNonQuery()
                    Using r = c.ExecuteReader
                        Return New OleDbDataReader(r)
                    End Using
                End Using
            Finally
                For i = 0 To files.Count - 1
                    Using c As New SqliteCommand("DETACH DATABASE jet" & i, cn)
                        c.ExecuteNonQuery()
                    End Using
                Next
            End Try
        End Function
    End Class

    ' Le righe sono lette tutte subito: nessun lock resta aperto tra un comando e l'altro.
    Public Class OleDbDataReader
        Private ReadOnly names As String(), rows As New List(Of Object())
        Private pos As Integer = -1

        Friend Sub New(r As SqliteDataReader)
            names = New String(r.FieldCount - 1) {}
            Dim types(r.FieldCount - 1) As String
            For i = 0 To names.Length - 1
                names(i) = r.GetName(i) : types(i) = If(r.GetDataTypeName(i), "").ToUpperInvariant
            Next
            While r.Read
                Dim row(names.Length - 1) As Object
                For i = 0 To names.Length - 1
                    row(i) = Conv(r, i, types(i))
                Next
                rows.Add(row)
            End While
        End Sub

        ' Numeri come li da' Jet: SMALLINT -> Short, BYTE -> Byte, altri interi -> Integer.
        Private Shared Function Conv(r As SqliteDataReader, i As Integer, t As String) As Object
            Dim v As Object
            Try
                v = r.GetValue(i)
            Catch ex As FormatException ' data non leggibile: resta testo
                v = r.GetString(i)
            End Try
            If TypeOf v Is Long Then
                Dim n = CLng(v)
                If (t.StartsWith("SMALLINT") OrElse t.StartsWith("SHORT")) AndAlso n >= Short.MinValue AndAlso n <= Short.MaxValue Then Return CShort(n)
                If (t.StartsWith("BYTE") OrElse t.StartsWith("TINYINT")) AndAlso n >= 0 AndAlso n <= 255 Then Return CByte(n)
                If n >= Integer.MinValue AndAlso n <= Integer.MaxValue Then Return CInt(n)
            End If
            Return v
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return rows.Count > 0
            End Get
        End Property
        Public Function Read() As Boolean
            If pos < rows.Count Then pos += 1
            Return pos < rows.Count
        End Function
        Default Public ReadOnly Property Item(i As Integer) As Object
            Get
                ' Before the first Read pos is -1, and after the last row it equals rows.Count, so
                ' the list throws ArgumentOutOfRangeException; OleDbDataReader throws
                ' InvalidOperationException when no row is current.
                Return rows(pos)(i)
            End Get
        End Property
        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Dim i = Array.FindIndex(names, Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException(name)
                Return rows(pos)(i)
            End Get
        End Property
        ''' <summary>
        ''' Close does nothing here, so Read and the indexers keep working afterwards, unlike
        ''' OleDbDataReader, which throws InvalidOperationException once closed.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

End Namespace
