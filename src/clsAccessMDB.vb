' Wraps one OLE DB connection to an Access database file, opened with the Jet 4.0 provider, plus
' at most one pending transaction kept in a field. executeQuery and ExecuteNonQuery open the
' default definition file lazily when there is no connection, and they pass the current
' transaction to each command, so statements run inside it after beginTransaction. commit and
' rollback dispose and clear the transaction whether or not they succeed, so the next unit of work
' needs a new beginTransaction. close disposes and clears the connection, so a later query
' reconnects.
Imports ProDMAdministratorkit.modCommon


Public Class clsAccessMDB
    Private _connection As OleDb.OleDbConnection = Nothing
    Private _transaction As OleDb.OleDbTransaction = Nothing
    Private _mdb_path As String = System.IO.Path.Combine(CG_APP_CONF_PATH, CG_DEFINITION_FILE)

    Public Function getConnection() As OleDb.OleDbConnection
        Return _connection
    End Function

    ''' <summary>
    ''' With no path given, opens the definition file under the application configuration folder.
    ''' Each failure is logged by its kind and rethrown, so callers still see the original exception
    ''' type.
    ''' </summary>
    Public Sub connect(Optional ByVal p_str_mdbPath As String = Nothing)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        If p_str_mdbPath Is Nothing Then
            p_str_mdbPath = System.IO.Path.Combine(CG_APP_CONF_PATH, CG_DEFINITION_FILE)
        End If
        Try
            Dim connString As String = "Provider=Microsoft.Jet.OLEDB.4.0;"
            connString &= "Data Source=" & p_str_mdbPath & ";"
            _connection = New OleDb.OleDbConnection
            _connection.ConnectionString = connString
            _connection.Open()
        Catch ex2 As System.InvalidOperationException
            clsLogger.getInstance.WriteLog("DB Connection is already opened.", clsLogger.logMode._error)
            Throw ex2
        Catch ex As OleDb.OleDbException
            clsLogger.getInstance.WriteLog("DB Connection Open error.", clsLogger.logMode._error)
            Throw ex
        Catch ex3 As System.Exception
            clsLogger.getInstance.WriteLog("DB Connection Open error.", clsLogger.logMode._error)
            Throw ex3
        End Try

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub


    Friend Sub close()
        ' Close sits in a Try so that Dispose and the reset to Nothing still happen if Close
        ' throws, which leaves the object ready for a fresh connect.
        If _connection Is Nothing = False Then
            Try
                _connection.Close()
            Finally
                _connection.Dispose()
                _connection = Nothing
            End Try
        End If
    End Sub


    Friend Function beginTransaction() As Boolean
        Dim result As Boolean = False
        Try
            ' Needs an open connection. If connect was never called, the exception is only logged
            ' and the function returns False instead of throwing.
            _transaction = _connection.BeginTransaction()
            result = True
        Catch ex As Exception
            clsLogger.getInstance.WriteLog("BeginTransaction error." & vbCrLf & ex.ToString, clsLogger.logMode._error)
        End Try
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

        Return result
    End Function


    Friend Function commit() As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim result As Boolean = False
        Try
            ' With no transaction begun, _transaction is Nothing and this throws. The error is
            ' only logged, so the caller gets False.
            _transaction.Commit()
            result = True
        Catch ex As Exception
            clsLogger.getInstance.WriteLog("commitTransaction error." & vbCrLf & ex.ToString, clsLogger.logMode._error)
        Finally
            ' The transaction is disposed and cleared in every case, so commands that follow
            ' commit run with no transaction.
            If Not _transaction Is Nothing Then
                _transaction.Dispose()
            End If
            If Not _transaction Is Nothing Then
                _transaction = Nothing
            End If
        End Try
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return result
    End Function


    Friend Function rollback() As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Try
            _transaction.Rollback()
            ' Assigning to the function name sets the return value. On failure it keeps the
            ' Boolean default, False.
            rollback = True
        Catch ex As Exception
            clsLogger.getInstance.WriteLog("rollback erro." & vbCrLf & ex.ToString, clsLogger.logMode._error)
        Finally
            If Not _transaction Is Nothing Then
                _transaction.Dispose()
            End If
            If Not _transaction Is Nothing Then
                _transaction = Nothing
            End If
        End Try
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Function


    ''' <summary>
    ''' To select data from database
    ''' </summary>
    ''' <param name="p_str_select"></param>
    ''' <returns>OleDbDataReader</returns>
    ''' <remarks></remarks>
    Friend Function executeQuery(ByVal p_str_select As String) As OleDb.OleDbDataReader
        ' Reconnects to the default definition file after close, or if connect was never called. A
        ' connection already open on another path is reused.
        If _connection Is Nothing Then connect()
        Dim dbcommand As OleDb.OleDbCommand = Nothing
        Dim dbReader As OleDb.OleDbDataReader = Nothing
        Try
            ' Passing _transaction attaches the command to the pending transaction. Outside a
            ' transaction it is Nothing.
            dbcommand = New OleDb.OleDbCommand(p_str_select, _connection, _transaction)
            dbReader = dbcommand.ExecuteReader
        Catch ex2 As System.InvalidOperationException
            clsLogger.getInstance.WriteLog("Database select error." & vbCrLf & ex2.ToString, clsLogger.logMode._error)
            Throw ex2
        Catch ex As OleDb.OleDbException
            clsLogger.getInstance.WriteLog("Database select error." & vbCrLf & ex.ToString, clsLogger.logMode._error)
            Throw ex
        End Try
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        ' The reader comes back open and depends on the connection, so it must be read before
        ' close is called.
        Return dbReader
    End Function


    ''' <summary>
    ''' To insert/update/delete data from database
    ''' </summary>
    ''' <param name="p_str_select"></param>
    ''' <param name="p_int_count"></param>
    ''' <remarks></remarks>
    Friend Sub ExecuteNonQuery(ByVal p_str_select As String, Optional ByRef p_int_count As Integer = 0)
        ' Only InvalidOperationException is logged here. An OleDbException from the statement
        ' propagates without a log entry.
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim rows As Integer
        If _connection Is Nothing Then connect()
        Dim dbcommand As OleDb.OleDbCommand = New OleDb.OleDbCommand(p_str_select, _connection, _transaction)
        Try
            rows = dbcommand.ExecuteNonQuery()
        Catch ex2 As System.InvalidOperationException
            clsLogger.getInstance.WriteLog("Insert/update/delete Error." & vbCrLf & ex2.ToString, clsLogger.logMode._error)
            Throw ex2
        End Try
        ' Gives the caller the affected-row count through the optional ByRef argument. Callers
        ' that omit the argument do not see it.
        p_int_count = rows
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

End Class
