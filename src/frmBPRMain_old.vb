''' <summary>
''' Main menu form whose buttons each hide the menu, open one sub-form as a modal dialog, then show
''' the menu again after it closes. On load it copies the configuration folder through
''' frmMain.zCopyConfigData. Only load, import and close write start/end log entries.
''' </summary>
Public Class frmBPRMain_old

    Private Sub btnImportDistributionFile_Click(sender As Object, e As EventArgs) Handles btnImportDistributionFile.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Try
            ' Using disposes the sub-form after ShowDialog returns; closing a modal dialog does
            ' not dispose it, so each click would otherwise leave a form undisposed.
            Using f As frmImportDistributionFile = New frmImportDistributionFile()
                'フォームを表示する
                Me.Hide()
                'フォームの表示が終了するまで待機
                f.ShowDialog()
            End Using
        Finally
            ' Finally shows the menu again even if the sub-form throws, so the application is not
            ' left without a visible window.
            Me.Show()
        End Try
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        ' Close raises the closing events before returning, so the end entry is logged after them.
        Me.Close()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnCreateDistributionFile_Click(sender As Object, e As EventArgs) Handles btnCreateDistributionFile.Click
        Try
            Using f As frmCreateDistributionFile = New frmCreateDistributionFile()
                'フォームを表示する
                Me.Hide()
                'フォームの表示が終了するまで待機
                f.ShowDialog()
            End Using
        Finally
            Me.Show()
        End Try
    End Sub

    Private Sub btnDictionaryEdit_Click(sender As Object, e As EventArgs) Handles btnDictionaryEdit.Click
        Try
            Using f As frmEditmDictionaryItem = New frmEditmDictionaryItem()
                'フォームを表示する
                Me.Hide()
                'フォームの表示が終了するまで待機
                f.ShowDialog()
            End Using
        Finally
            Me.Show()
        End Try
    End Sub

    ''' <summary>
    ''' The configuration copy runs before the menu is first displayed.
    ''' </summary>
    Private Sub frmBPRMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        '設定情報を保持しているフォルダをコピーする
        frmMain.zCopyConfigData()

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
End Class
