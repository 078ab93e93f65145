' Entry point for the program. It installs global exception handlers, lets only one instance run
' by way of a named mutex, initializes the logger, and then runs either the admin form or the
' regular main form depending on the command line. Any exception that escapes the run is shown to
' the user with the error log path and then logged. On every exit path the database connection and
' the logger are closed.
Imports System
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms

Public Class clsStartApplication
    <STAThread()> _
    Public Shared Sub main()
        'グローバルな例外の捕捉。
        'Windows アプリケーションで再試行、無視、終了が組み込まれたエラー メッセージを完全に抑制する
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
        AddHandler Thread.GetDomain.UnhandledException, AddressOf Application_UnhandledException

        ' The mutex is named after the product, so a second process using the same name fails the
        ' zero-wait WaitOne and shows the already-running message.
        Dim app As New Mutex(False, Application.ProductName)

        ' Fixes date and number formatting, such as the log timestamps and the "/" separator in
        ' displayed dates, to the invariant culture.
        Application.CurrentCulture = CultureInfo.InvariantCulture
        Try
            'ミューテックスの所有権を要求する
            If (app.WaitOne(0, False) = True) Then

                clsLogger.getInstance.initialize()
                ' Only a command line of exactly "/admin" opens frmMain; anything else, including
                ' none, opens frmBPRMain. The CType gives both branches of If a common Form type.
                Application.Run(If(Command() = "/admin", New frmMain(), CType(New frmBPRMain(), Form)))
            Else
                MsgBox("アプリケーションは既に起動しています。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_WARNING)
            End If

            '例外
        Catch ex As Exception
            MsgBox("想定外のエラーが発生しました。" + vbCrLf + "下記のファイルをContosoまで送付ください。" + vbCrLf + vbCrLf + clsLogger.getInstance.getErrorLogPath, MsgBoxStyle.Critical, CG_DIALOG_TITLE_WARNING)
            clsLogger.getInstance.WriteLog(ex.ToString, clsLogger.logMode._error)

        Finally
            ' Keeps the mutex from being collected, and so let go, while the forms run.
            GC.KeepAlive(app)
            'Access接続をクローズ
            dbAccess.close()

            'loggerをクローズ
            If (clsLogger.getInstance IsNot Nothing) Then
                clsLogger.getInstance.close()
            End If

        End Try
    End Sub

    'ループ処理を終了するためにIoループ内部で例外を補足していた場合、その方法として、グローバル例外ハンドラーを使う案
    Public Shared Sub Application_ThreadException(ByVal sender As [Object], ByVal e As ThreadExceptionEventArgs)
        Throw (e.Exception)

    End Sub

    Public Shared Sub Application_UnhandledException(ByVal sender As [Object], ByVal e As UnhandledExceptionEventArgs)

        Dim ex As Exception = CType(e.ExceptionObject, Exception)


        If Not ex Is Nothing Then
            Throw ex
        End If

    End Sub
End Class
