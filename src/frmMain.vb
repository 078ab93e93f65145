' Acts as the launcher menu: on load it makes sure the configuration folder holds the setup
' defaults, and each button either hides this form while a child form runs modally or opens the
' dictionary file. zCopyConfigData compares an install timestamp read from the registry with a
' first-import timestamp kept through SaveSetting, and re-extracts the defaults from the bundled
' archive when needed. Each launcher handler pairs Hide before ShowDialog with Show in a Finally
' block, so the menu reappears once the child closes, even after an exception. Most handlers
' bracket their work with start and end log entries.
Imports System.IO
Imports Ionic.Zip
Public Class frmMain
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        '自画面を閉じる
        Me.Close()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        '設定ファイルを実行フォルダにコピー
        zCopyConfigData()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnCreateDistributionFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateDistributionFile.Click
        Try
            Using frm As New frmCreateDistributionFile()
                ' The menu stays hidden for the whole modal session; Show in Finally brings it
                ' back even if the dialog throws, and is harmless if construction failed before
                ' Hide.
                Me.Hide()
                frm.ShowDialog()
            End Using
        Finally
            Show()
        End Try

    End Sub

    Friend Sub zCopyConfigData()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim regInstallDate As String = ""
        Dim saveInstallDate As String = ""

        Dim ro As New ReadOptions
        'インストール日時をレジストリから取得する
        regInstallDate = modRegistryAccess.GetStringValue(regRoot._HKEY_LOCAL_MACHINE, CG_REG_INSTALL_SETTING, CG_REG_INSTALL_DATE)
        ' An empty registry value becomes "0" so that CLng below does not fail on an empty string.
        If String.Empty.Equals(regInstallDate) Then
            regInstallDate = "0"
        End If

        '初回取込日時 "yyyyMMddHHmmss" を取得し、インストール日時と比較する。
        'インストール日時の方が新しいか、設定データが無い場合、設定データを
        'すべて破棄し、アプリケーションディレクトリに設定データを置く（解凍）。
        saveInstallDate = GetSetting(Application.ProductName, Me.Name, "FirstImportDate", "")

        ' When nothing has been saved yet this becomes "0"; if both values are missing the test
        ' below is 0 >= 0, which is true, so defaults are extracted.
        If String.Empty.Equals(saveInstallDate) Then
            saveInstallDate = "0"
        End If
        ' With >=, an equal timestamp also triggers re-extraction; Or evaluates both sides, and a
        ' missing definition file alone also forces it.
        If CLng(regInstallDate) >= CLng(saveInstallDate) Or File.Exists(Path.Combine(modConst.CG_APP_CONF_PATH, CG_DEFINITION_FILE)) = False Then
            '現存しているファイルを一旦削除
            CleanDirectory(modConst.CG_APP_CONF_PATH)
            ' Entry names in the archive are decoded with the system default code page, so names
            ' written in the local encoding are read correctly.
            ro.Encoding = System.Text.Encoding.Default
            'システム配布のセットアップ初期設定を初期ディレクトリに展開
            Using zip As ZipFile = ZipFile.Read(modConst.CG_APP_SYSTEM_DEFAULT_IGB_FILE, ro)
                ' Extracts every entry matching *.* under the config directory inside the archive
                ' into the application path.
                zip.ExtractSelectedEntries("*.*", CG_CONFIG_DIR_NAME, modConst.CG_APP_PATH)
            End Using
            '初回取込日時を "yyyyMMddHHmmss" で更新し、終了
            SaveSetting(Application.ProductName, Me.Name, "FirstImportDate", Now.ToString("yyyyMMddHHmmss"))
        End If
    End Sub

    Private Sub btnMaintenance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaintenance.Click

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Try
            Using frm As New frmDataMaintenance()
                Me.Hide()
                frm.ShowDialog()
            End Using
        Finally
            Show()
        End Try
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    Private Sub btnExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcel.Click
        Try
            Using frm As New frmExcelMaintenance()
                Me.Hide()
                frm.ShowDialog()
            End Using
        Finally
            Me.Show()
        End Try
    End Sub

    Private Sub btnDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDictionary.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        If File.Exists(modConst.CG_DICTIONARY_FILE) Then
            Try
                ' Opens the file through its shell file association; any launch failure is
                ' reported as a probable missing Excel installation.
                Process.Start(modConst.CG_DICTIONARY_FILE)
            Catch ex As Exception
                MsgBox("辞書を起動することができません。" & vbNewLine & "Excelがインストールされているか確認してください。", MsgBoxStyle.OkOnly, modConst.CG_DIALOG_TITLE_WARNING)
            End Try
        Else
            MsgBox("メンテナンス対象の辞書ファイルが存在しません。", MsgBoxStyle.OkOnly, modConst.CG_DIALOG_TITLE_WARNING)
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnImportDistributionFile_Click(sender As System.Object, e As System.EventArgs) Handles btnImportDistributionFile.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        '配布ファイルの取込を行うフォームを開く
        Try
            Using frm As New frmImportDistributionFile()
                Me.Hide()
                frm.ShowDialog()
            End Using
        Finally
            Show()
        End Try

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
End Class
