' Stand-in for the Jet OLE DB engine, which runs only on Windows. It declares the System.Data.OleDb
' classes that the program calls, with only the members it calls, and does their work on the same
' database file kept in SQLite, through Mono.Data.Sqlite. The Jet SQL that the program sends is
' turned into SQLite's here: Switch and Int become functions, alias.table.column names the column
' of a derived table, and result columns are named as Jet names them ("table.column" where a name
' repeats). Built into the program only when it is not built on Windows.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' In this stub it derives straight from Exception, unlike System.Data.OleDb's OleDbException,
    ''' which derives from DbException and ExternalException, so a handler for either of those does
    ''' not catch it here.
    ''' </summary>
    Public Class OleDbException
        Inherits Exception

        ''' <summary>
        ''' This public constructor exists only in this stub; the library's OleDbException offers
        ''' none.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Private Shared _functionsRegistered As Boolean = False
        Private _sqlite As SqliteConnection
        Public Property ConnectionString As String

        Friend ReadOnly Property Sqlite() As SqliteConnection
            Get
                If _sqlite Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
                Return _sqlite
            End Get
        End Property

        ''' <summary>
        ''' Only Data Source is read from the connection string in this stub; Provider, a database
        ''' password or any other key that Jet would act on is ignored.
        ''' </summary>
        Public Sub Open()
            If _sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            ' SQLite is native code and does not see MONO_IOMAP, so the path gets forward slashes.
            Dim source As String = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Replace("\"c, "/"c)
            If Not IO.File.Exists(source) Then
                Throw New OleDbException("Could not find file '" & source & "'.", Nothing)
            End If
            If Not _functionsRegistered Then
                SqliteFunction.RegisterFunction(GetType(JetSwitchFunction))
                SqliteFunction.RegisterFunction(GetType(JetIntFunction))
                _functionsRegistered = True
            End If
            Try
                _sqlite = New SqliteConnection("Data Source=" & source)
                _sqlite.Open()
            Catch ex As SqliteException
                _sqlite = Nothing
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            If _sqlite IsNot Nothing Then
                _sqlite.Dispose()
                _sqlite = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Sqlite.BeginTransaction())
        End Function
    End Class

    Public Class OleDbTransaction
        Implements IDisposable

        Private _sqlite As SqliteTransaction

        Friend Sub New(ByVal p_transaction As SqliteTransaction)
            _sqlite = p_transaction
        End Sub

        Public Sub Commit()
            _sqlite.Commit()
        End Sub

        Public Sub Rollback()
            _sqlite.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Private _sql As String
        Private _connection As OleDbConnection

        ''' <summary>
        ''' In this stub p_transaction is dropped. With System.Data.OleDb the command runs inside
        ''' it, and a command given no transaction on a connection with a pending one throws. Here
        ''' every command simply runs inside whatever SQLite transaction is open on the connection.
        ''' </summary>
        Public Sub New(ByVal p_sql As String, ByVal p_connection As OleDbConnection, ByVal p_transaction As OleDbTransaction)
            _sql = p_sql
            _connection = p_connection
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Try
                Using command As New SqliteCommand(JetSql.Translate(_sql, _connection.Sqlite), _connection.Sqlite)
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        Return New OleDbDataReader(reader)
                    End Using
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Using command As New SqliteCommand(JetSql.Translate(_sql, _connection.Sqlite), _connection.Sqlite)
                    Return command.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Holds the whole result, read when the command ran, so the program may run other commands
    ''' or close the connection while it is open.
    ''' </summary>
    Public Class OleDbDataReader
        Implements IDisposable

        Private _names As New List(Of String)
        Private _rows As New List(Of Object())
        Private _index As Integer = -1

        Friend Sub New(ByVal p_reader As SqliteDataReader)
            For i As Integer = 0 To p_reader.FieldCount - 1
                _names.Add(p_reader.GetName(i))
            Next
            While p_reader.Read()
                Dim row(p_reader.FieldCount - 1) As Object
                For i As Integer = 0 To p_reader.FieldCount - 1
                    row(i) = p_reader.GetValue(i)
                    ' Jet gives its Long Integer columns as Int32.
                    If TypeOf row(i) Is Long AndAlso CLng(row(i)) >= Integer.MinValue AndAlso CLng(row(i)) <= Integer.MaxValue Then
                        row(i) = CInt(row(i))
                    End If
                Next
                _rows.Add(row)
            End While
        End Sub

        Public ReadOnly Property HasRows() As Boolean
            Get
                Return _rows.Count > 0
            End Get
        End Property

        Public Function Read() As Boolean
            _index += 1
            Return _index < _rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal p_index As Integer) As Object
            Get
                If _index < 0 OrElse _index >= _rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
                Return _rows(_index)(p_index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal p_name As String) As Object
            Get
                Return Item(GetOrdinal(p_name))
            End Get
        End Property

        Public Function GetOrdinal(ByVal p_name As String) As Integer
            For i As Integer = 0 To _names.Count - 1
                If String.Equals(_names(i), p_name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(p_name)
        End Function

        Public Function GetInt32(ByVal p_index As Integer) As Integer
            Return DirectCast(Item(p_index), Integer)
        End Function

        Public Function GetString(ByVal p_index As Integer) As String
            Return DirectCast(Item(p_index), String)
        End Function

        Public Sub Close()
            ' In this stub Close only moves past the last row, so a later Read returns False and
            ' the columns stay readable through HasRows. With OleDbDataReader, calling Read on a
            ' closed reader throws InvalidOperationException.
            _index = _rows.Count
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>
    ''' Jet's Switch(condition, value, ...): the value after the first true condition.
    ''' </summary>
    <SqliteFunction(Name:="switch", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class JetSwitchFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            For i As Integer = 0 To args.Length - 2 Step 2
                If Not IsDBNull(args(i)) AndAlso Convert.ToDouble(args(i)) <> 0 Then Return args(i + 1)
            Next
            Return DBNull.Value
        End Function
    End Class

    ''' <summary>
    ''' Jet's Int(number): the largest whole number not above it.
    ''' </summary>
    <SqliteFunction(Name:="int", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetIntFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return CLng(Math.Floor(Convert.ToDouble(args(0), Globalization.CultureInfo.InvariantCulture)))
        End Function
    End Class

    ''' <summary>
    ''' Turns the Jet SQL the program sends into SQLite's.
    ''' </summary>
    Friend Module JetSql
        Private ReadOnly _threePartName As New Regex("'(?:[^']|'')*'|""[^""]*""|\[[^\]]*\]|\b(?<a>[A-Za-z_]\w*)\.(?<t>[A-Za-z_]\w*)\.(?<c>[A-Za-z_]\w*)\b")

        Friend Function Translate(ByVal p_sql As String, ByVal p_connection As SqliteConnection) As String
            Return zTranslate(p_sql, p_connection, New HashSet(Of String)(StringComparer.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' Works from the innermost parentheses out, so a derived table's columns are named before
        ''' the query around it refers to them.
        ''' </summary>
        Private Function zTranslate(ByVal p_sql As String, ByVal p_connection As SqliteConnection, ByVal p_qualified As HashSet(Of String)) As String
            Dim result As New Text.StringBuilder
            Dim mask As String = zMask(p_sql)
            Dim start As Integer = -1
            Dim depth As Integer = 0
            Dim last As Integer = 0
            For i As Integer = 0 To p_sql.Length - 1
                If mask(i) = "("c Then
                    If depth = 0 Then start = i
                    depth += 1
                ElseIf mask(i) = ")"c Then
                    depth -= 1
                    If depth = 0 Then
                        result.Append(p_sql, last, start + 1 - last)
                        result.Append(zTranslate(p_sql.Substring(start + 1, i - start - 1), p_connection, p_qualified))
                        last = i
                    End If
                End If
            Next
            result.Append(p_sql, last, p_sql.Length - last)

            ' alias.table.column: the derived table's "table.column" where Jet qualified the name,
            ' its plain column otherwise.
            Dim sql As String = _threePartName.Replace(result.ToString(), _
                Function(m As Match)
                    If Not m.Groups("a").Success Then Return m.Value
                    Dim qualified As String = m.Groups("t").Value & "." & m.Groups("c").Value
                    If p_qualified.Contains(qualified) Then Return m.Groups("a").Value & ".""" & qualified & """"
                    Return m.Groups("a").Value & "." & m.Groups("c").Value
                End Function)
            Return zNameColumns(sql, p_connection, p_qualified)
        End Function

        ''' <summary>
        ''' Names a select's result columns as Jet does: plainly where the name is unique, and
        ''' "source.column" where it repeats. A star over several tables is spelled out for this.
        ''' </summary>
        Private Function zNameColumns(ByVal p_sql As String, ByVal p_connection As SqliteConnection, ByVal p_qualified As HashSet(Of String)) As String
            Dim mask As String = zMask(p_sql)
            Dim head As Match = Regex.Match(mask, "^\s*select\s+(distinct\s+)?", RegexOptions.IgnoreCase)
            If Not head.Success Then Return p_sql
            Dim fromAt As Match = Regex.Match(mask, "\bfrom\b", RegexOptions.IgnoreCase)
            If Not fromAt.Success Then Return p_sql
            Dim rest As String = p_sql.Substring(fromAt.Index)
            Dim exprs As New List(Of String)
            Dim names As New List(Of String)
            Dim sources As New List(Of String)

            Dim itemStart As Integer = head.Length
            For i As Integer = head.Length To fromAt.Index
                If i = fromAt.Index OrElse mask(i) = ","c Then
                    Dim item As String = p_sql.Substring(itemStart, i - itemStart).Trim()
                    Dim itemMask As String = mask.Substring(itemStart, i - itemStart).Trim()
                    itemStart = i + 1
                    Dim star As Match = Regex.Match(item, "^(\w+)\.\*$")
                    Dim column As Match = Regex.Match(item, "^(\w+)\.(\w+)$")
                    If star.Success Then
                        zAddStar(star.Groups(1).Value, rest, p_connection, exprs, names, sources)
                    ElseIf item = "*" Then
                        Dim tables As String() = zPlainTables(rest)
                        If tables Is Nothing Then Return p_sql
                        For Each table As String In tables
                            zAddStar(table, rest, p_connection, exprs, names, sources)
                        Next
                    ElseIf Regex.IsMatch(itemMask, "\sas\s", RegexOptions.IgnoreCase) Then
                        exprs.Add(item)
                        names.Add(Nothing)
                        sources.Add(Nothing)
                    ElseIf column.Success Then
                        exprs.Add(item)
                        names.Add(column.Groups(2).Value)
                        sources.Add(column.Groups(1).Value)
                    Else
                        exprs.Add(item)
                        names.Add(item)
                        sources.Add(Nothing)
                    End If
                End If
            Next

            Dim list As New List(Of String)
            For i As Integer = 0 To exprs.Count - 1
                If names(i) Is Nothing Then
                    list.Add(exprs(i))
                    Continue For
                End If
                Dim name As String = names(i)
                If sources(i) IsNot Nothing AndAlso names.FindAll(Function(n) String.Equals(n, names(i), StringComparison.OrdinalIgnoreCase)).Count > 1 Then
                    name = sources(i) & "." & names(i)
                    p_qualified.Add(name)
                End If
                list.Add(exprs(i) & " AS """ & name & """")
            Next
            Return p_sql.Substring(0, head.Length) & String.Join(", ", list) & " " & rest
        End Function

        Private Sub zAddStar(ByVal p_source As String, ByVal p_rest As String, ByVal p_connection As SqliteConnection, _
                             ByVal p_exprs As List(Of String), ByVal p_names As List(Of String), ByVal p_sources As List(Of String))
            Using command As New SqliteCommand("SELECT " & p_source & ".* " & p_rest & " LIMIT 0", p_connection)
                Using reader As SqliteDataReader = command.ExecuteReader()
                    For i As Integer = 0 To reader.FieldCount - 1
                        p_exprs.Add(p_source & ".""" & reader.GetName(i) & """")
                        p_names.Add(reader.GetName(i))
                        p_sources.Add(p_source)
                    Next
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' The names of a FROM list of plain tables ("from item, shape as s"), or Nothing.
        ''' </summary>
        Private Function zPlainTables(ByVal p_rest As String) As String()
            Dim fromList As Match = Regex.Match(zMask(p_rest), "^from\s+(.*?)(\s+(where|order|group)\b.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim tables As New List(Of String)
            For Each part As String In fromList.Groups(1).Value.Split(","c)
                Dim table As Match = Regex.Match(part.Trim(), "^(\w+)(\s+(as\s+)?(\w+))?$", RegexOptions.IgnoreCase)
                If Not table.Success Then Return Nothing
                tables.Add(If(table.Groups(4).Success, table.Groups(4).Value, table.Groups(1).Value))
            Next
            If tables.Count < 2 Then Return Nothing
            Return tables.ToArray()
        End Function

        ''' <summary>
        ''' The text with every character inside quotes, brackets or parentheses replaced by '_',
        ''' so that what stands at the top level can be found by position.
        ''' </summary>
        Private Function zMask(ByVal p_sql As String) As String
            Dim mask As Char() = p_sql.ToCharArray()
            Dim depth As Integer = 0
            Dim quote As Char = Nothing
            For i As Integer = 0 To mask.Length - 1
                Dim c As Char = p_sql(i)
                If quote <> Nothing Then
                    If c = quote Then quote = Nothing
                    mask(i) = "_"c
                ElseIf c = "'"c OrElse c = """"c Then
                    quote = c
                    mask(i) = "_"c
                ElseIf c = "["c Then
                    quote = "]"c
                    mask(i) = "_"c
                ElseIf c = "("c Then
                    If depth > 0 Then mask(i) = "_"c
                    depth += 1
                ElseIf c = ")"c Then
                    depth -= 1
                    If depth > 0 Then mask(i) = "_"c
                ElseIf depth > 0 Then
                    mask(i) = "_"c
                End If
            Next
            Return New String(mask)
        End Function
    End Module

End Namespace
