' Process-wide logger reached only through getInstance, because the constructor is private and the
' single instance is created when the type loads. initialize must run before anything is written:
' it opens an append-mode info log and error log in a per-day folder under the application path.
' Until then every WriteLog call does nothing. All WriteLog overloads end in the four-argument
' one, which writes each entry to the info log and copies warnings and errors to the error log.
' close releases both writers at shutdown.
Imports System.IO

Public Class clsLogger

    Private _stream_writer As StreamWriter
    Private _stream_errWriter As StreamWriter
    Private _str_logPath As String = "log"
    Private _str_logName As String = "info.log"
    Private _str_errLogName As String = "err.log"
    ''' <summary>
    ''' Stays "" until initialize opens the writers, so a message showing getErrorLogPath before
    ''' then shows no path.
    ''' </summary>
    Private _str_errLogFullName = ""

    Public Shared _cls_logger As clsLogger = New clsLogger

    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsLogger
        Return _cls_logger
    End Function

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub initialize()
        'execute path
        Dim str_filePath As String = ""
        Dim str_errorLogPath As String


        Try
            str_filePath = Path.Combine(CG_APP_PATH, _str_logPath)
            ' The day folder is chosen once, from today's date as yyyyMMdd, so a run that crosses
            ' midnight keeps writing into the folder of the day it started.
            str_filePath = Path.Combine(str_filePath, DateTime.Today.ToString("yyyyMMdd"))
            ' CreateDirectory also creates the missing parent "log" folder and does nothing when
            ' the folder already exists.
            Directory.CreateDirectory(str_filePath)

            str_errorLogPath = Path.Combine(str_filePath, _str_errLogName)
            str_filePath = Path.Combine(str_filePath, Me._str_logName)

            ' A second initialize call keeps the writers and error path from the first call.
            If (_stream_writer Is Nothing) Then
                _str_errLogFullName = str_errorLogPath
                ' Both files are opened for appending in the system's default encoding, so
                ' repeated runs on the same day add to the same files.
                _stream_writer = New StreamWriter(str_filePath, True, System.Text.Encoding.Default)
                _stream_errWriter = New StreamWriter(str_errorLogPath, True, System.Text.Encoding.Default)
            End If

        Catch ex As Exception
            ' The failure is shown to the user and then rethrown, so main's handler also sees it.
            MsgBox("Log File Create error!" + vbCrLf + vbCrLf + ex.ToString, MsgBoxStyle.Critical, CG_DIALOG_TITLE_ERROR)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' メッセージログをファイルに書き込む
    ''' </summary>
    ''' <param name="p_str_frmName">フォーム名</param>
    ''' <param name="p_str_funcName">ファンクション名</param>
    ''' <param name="p_str_message">メッセージ</param>
    ''' <param name="p_log_mode"> Log Mode (START/END/INFO/WARNING/ERROR)</param>
    ''' <remarks></remarks>
    Friend Sub WriteLog(ByVal p_str_frmName As String, ByVal p_str_funcName As String, ByVal p_str_message As String, ByVal p_log_mode As logMode)
        ' The timestamp uses the current culture's default format, which main sets to invariant.
        Dim dtm_thisTime As DateTime = Now
        Dim str_nowDateTime As String = dtm_thisTime.ToString

        ' A non-empty message starts on its own line below the header. In VB, Nothing also
        ' compares equal to String.Empty, so a Nothing message adds no line break.
        If (p_str_message <> String.Empty) Then
            p_str_message = vbCrLf + p_str_message
        End If

        If (_stream_writer IsNot Nothing) Then
            _stream_writer.WriteLine(str_nowDateTime + " " + p_str_frmName + " " + p_str_funcName + " " + zLogTypeToString(p_log_mode) + " user=" + (Environment.UserName) + " " + p_str_message)
            _stream_writer.Flush()
        End If

        If (_stream_errWriter IsNot Nothing) Then
            If (p_log_mode = logMode._error Or p_log_mode = logMode._warning) Then
                _stream_errWriter.WriteLine(str_nowDateTime + " " + p_str_frmName + " " + p_str_funcName + " " + zLogTypeToString(p_log_mode) + " user=" + (Environment.UserName) + " " + p_str_message)
            End If
            ' Flushed on every call, even when the entry was not an error or a warning.
            _stream_errWriter.Flush()
        End If

    End Sub

    Friend Sub WriteLog(ByVal p_str_funcName As String, ByVal p_str_message As String, ByVal p_log_mode As logMode)


        ' The form name is Nothing, which concatenates as an empty string, leaving a double space
        ' in the header.
        WriteLog(Nothing, p_str_funcName, p_str_message, p_log_mode)

    End Sub

    ''' <summary>
    ''' Any value not listed yields "", leaving that header field blank.
    ''' </summary>
    Private Function zLogTypeToString(ByVal p_log_mode As logMode) As String

        Dim str_logMode = ""

        Select Case p_log_mode
            Case logMode._start
                str_logMode = "START"
            Case logMode._end
                str_logMode = "END"

            Case logMode._warning
                str_logMode = "WARNING"

            Case logMode._error
                str_logMode = "ERROR"

            Case logMode._info
                str_logMode = "INFO"

        End Select

        Return str_logMode
    End Function


    ''' <summary>
    ''' Dispose sits in Finally so each writer is disposed even if Close throws.
    ''' </summary>
    Friend Sub close()

        Try
            If (_stream_writer IsNot Nothing) Then
                _stream_writer.Close()
            End If

        Finally
            If (_stream_writer IsNot Nothing) Then
                _stream_writer.Dispose()
            End If

        End Try


        Try
            If (_stream_errWriter IsNot Nothing) Then
                _stream_errWriter.Close()
            End If

        Finally
            If (_stream_errWriter IsNot Nothing) Then
                _stream_errWriter.Dispose()
            End If

        End Try


    End Sub

    Friend Sub WriteLog(ByVal p_str_message As String, ByVal p_log_mode As logMode)
        ' StackFrame(1) is the method that called this overload, so the log names the caller's
        ' class and method rather than the logger's.
        Dim str_frmName As String = New System.Diagnostics.StackFrame(1).GetMethod().DeclaringType.Name
        Dim str_funcName As String = New System.Diagnostics.StackFrame(1).GetMethod().Name
        WriteLog(str_frmName, str_funcName, p_str_message, p_log_mode)
    End Sub

    Friend Sub WriteLog(ByVal p_log_mode As logMode)
        Dim str_frmName As String = New System.Diagnostics.StackFrame(1).GetMethod().DeclaringType.Name
        Dim str_funcName As String = New System.Diagnostics.StackFrame(1).GetMethod().Name
        WriteLog(str_frmName, str_funcName, Nothing, p_log_mode)
    End Sub

    Public Function getErrorLogPath() As String
        Return _str_errLogFullName
    End Function

    'loggerモード
    Public Enum logMode
        _start
        _end
        _info
        _warning
        _error
    End Enum


End Class
