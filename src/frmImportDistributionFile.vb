' Lets the user pick a distribution package (an .igb zip), shows its metadata and the product
' version from its definition database, and on OK loads it and saves the shown values as this
' form's settings. The Reference and Default buttons fill the text boxes through
' zSetDefinitionInfoFromDistribution and then zSetProductVersion. The order matters because the
' second one checks the version that the first one wrote. OK rebuilds the package from the path
' box, and the Load event reads back the values that OK saved, using the same product, form and
' control-name keys. zSetProductVersion empties and reuses the shared work folder on each call.
Imports System.IO
Imports System.Security
Imports System.Text
Imports Ionic.Zip
Imports System.Data.OleDb
Imports System.Xml
'---------------------------------------------------------------------------------------
'       Form    : frmImportDistributionFile
'       機能    : 既存配布ファイル情報設定フォーム
'---------------------------------------------------------------------------------------
Public Class frmImportDistributionFile

    '***************************************************************************
    '* イベント
    '***************************************************************************
    '---------------------------------------------------------------------------------------
    '       機能    : [btnReference]クリックイベント。配布ファイル指定ダイアログを表示する
    '       引数    : sender - イベント発生元
    '                 e      - イベント引数
    '       戻り値  : なし
    '       備考    : なし
    '---------------------------------------------------------------------------------------
    Private Sub btnReference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReference.Click
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        Dim objOpenFileDialog As OpenFileDialog = New OpenFileDialog()
        Dim clsDistribution As clsDistributionFile
        Try
            ' The form is disabled while the dialog and package reading run. The Finally block
            ' re-enables it even if reading the package throws.
            Me.Enabled = False
            objOpenFileDialog.Filter = "配布ファイル (*.igb)|*.igb"
            objOpenFileDialog.CheckFileExists = True
            objOpenFileDialog.CheckPathExists = True
            If objOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The dialog already demands an existing file, so this check only catches a file
                ' that vanishes between the dialog closing and this line.
                If IO.File.Exists(objOpenFileDialog.FileName) Then
                    clsDistribution = New clsDistributionFile(objOpenFileDialog.FileName, False)
                    ' The package's values go in first, so that zSetProductVersion sees the new
                    ' version text when it applies its version rewrite.
                    Call zSetDefinitionInfoFromDistribution(clsDistribution)
                    Call zSetProductVersion(objOpenFileDialog.FileName)
                Else
                    MsgBox("指定されたファイルは存在しません。配布ファイルを取り込む際は、存在するファイルを指定してください。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_WARNING)
                End If
            End If
        Finally
            Me.Enabled = True
        End Try
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    '---------------------------------------------------------------------------------------
    '       機能    : [btnOK]クリックイベント。取込実行
    '       引数    : sender - イベント発生元
    '                 e      - イベント引数
    '       戻り値  : なし
    '       備考    : なし
    '---------------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        Dim clsDistribution As clsDistributionFile = Nothing
        Try
            Me.Enabled = False

            ' The word "default", in any letter case, stands for the built-in package. This is the
            ' value the Default button leaves in the box.
            If LCase(txtDistributionFilePath.Text).Equals("default") Then
                clsDistribution = New clsDistributionFile(CG_APP_SYSTEM_DEFAULT_IGB_FILE, True)
            ElseIf Not File.Exists(txtDistributionFilePath.Text) Then
                MsgBox("指定されたファイルは存在しません。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_WARNING)
                txtComment.Text = String.Empty
                txtCreateTime.Text = String.Empty
                txtCreator.Text = String.Empty
                txtDestributePosition.Text = String.Empty
                txtVersion.Text = String.Empty
            Else
                ' Only the extension is checked, compared in lower case with
                ' CG_COMPRESS_FILE_EXTENSION. Exit Sub still runs the Finally block, so the form
                ' is re-enabled.
                If Not Path.GetExtension(txtDistributionFilePath.Text).ToLower.Equals(CG_COMPRESS_FILE_EXTENSION) Then
                    MsgBox("指定されたファイルは配布ファイルではありません。配布ファイルを指定してください。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_WARNING)
                    Exit Sub
                End If
                clsDistribution = New clsDistributionFile(txtDistributionFilePath.Text, False)
                ' A typed path shows its own package's values, which are the ones saved below.
                Call zSetDefinitionInfoFromDistribution(clsDistribution)
                Call zSetProductVersion(txtDistributionFilePath.Text)
            End If

            If Not clsDistribution Is Nothing Then
                ' The app-wide dbAccess connection is closed before Load runs. If Load returns
                ' False, no setting is saved and the form stays open.
                dbAccess.close()
                If clsDistribution.Load Then
                    ' The path key stores the package's show name, not the raw box text. For the
                    ' default package this may differ from the "default" typed by the Default
                    ' button.
                    SaveSetting(Application.ProductName, Me.Name, txtDistributionFilePath.Name, clsDistribution.GetDistributionFileShowName)
                    SaveSetting(Application.ProductName, Me.Name, txtComment.Name, txtComment.Text)
                    SaveSetting(Application.ProductName, Me.Name, txtCreateTime.Name, txtCreateTime.Text)
                    SaveSetting(Application.ProductName, Me.Name, txtCreator.Name, txtCreator.Text)
                    SaveSetting(Application.ProductName, Me.Name, txtDestributePosition.Name, txtDestributePosition.Text)
                    SaveSetting(Application.ProductName, Me.Name, txtVersion.Name, txtVersion.Text)
                    SaveSetting(Application.ProductName, Me.Name, txtProductVersion.Name, txtProductVersion.Text)
                    ' The message depends only on IsDefaultIgs. A typed "default" and the Default
                    ' button both lead to the "initialised" message.
                    If clsDistribution.IsDefaultIgs Then
                        MsgBox("初期化しました。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_INFORMATION)
                    Else
                        MsgBox("配布ファイルの取り込みに成功しました。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_INFORMATION)
                    End If

                    ' Mono keeps a disabled dialog open on Close.
                    Me.Enabled = True
                    Me.Close()
                End If
            End If
        Finally
            ' This runs after Close too. It re-enables the form on the failure paths where Load
            ' returned False or an exception was thrown.
            Me.Enabled = True
        End Try
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    '---------------------------------------------------------------------------------------
    '       機能    : [btnDefaultDefinition]クリックイベント。デフォルト配布ファイルから読み込む
    '       引数    : sender - イベント発生元
    '                 e      - イベント引数
    '       戻り値  : なし
    '       備考    : なし
    '---------------------------------------------------------------------------------------
    Private Sub btnDefaultDefinition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefaultDefinition.Click
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        Dim clsDistribution As clsDistributionFile
        Try
            Me.Enabled = False
            ' The True flag marks the built-in package, matching the "default" branch in
            ' btnOK_Click.
            clsDistribution = New clsDistributionFile(CG_APP_SYSTEM_DEFAULT_IGB_FILE, True)
            Call zSetDefinitionInfoFromDistribution(clsDistribution)
            Call zSetProductVersion(CG_APP_SYSTEM_DEFAULT_IGB_FILE)
            ' This overwrites the show name that zSetDefinitionInfoFromDistribution just wrote. OK
            ' then takes the "default" branch instead of checking the path as a file.
            txtDistributionFilePath.Text = "default"
        Finally
            Me.Enabled = True
        End Try
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    '------------------------------------------------------------------------------ 
    '       機能    : txtDistributionFilePath_TextChanged 
    '                 ファイル名変更イベント（処理なし）
    '       引数    : sender  - テキストボックス 
    '                 e       - テキスト変更情報 
    '       戻り値  : なし 
    '       備考    : なし 
    '------------------------------------------------------------------------------ 

    Private Sub txtDistributionFilePath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDistributionFilePath.TextChanged
    End Sub

    '---------------------------------------------------------------------------------------
    '       機能    : フォームロードイベント。前回の設定値を読み込む
    '       引数    : sender - イベント発生元
    '                 e      - イベント引数
    '       戻り値  : なし
    '       備考    : なし
    '---------------------------------------------------------------------------------------
    Private Sub frmImportDistributionFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Each box is filled from the setting stored under its own control name, the same key that
        ' btnOK_Click writes with SaveSetting.
        GetDefaultSetting(Application.ProductName, Me.Name, txtDistributionFilePath.Name, txtDistributionFilePath)

        GetDefaultSetting(Application.ProductName, Me.Name, txtComment.Name, txtComment)
        GetDefaultSetting(Application.ProductName, Me.Name, txtCreateTime.Name, txtCreateTime)
        GetDefaultSetting(Application.ProductName, Me.Name, txtCreator.Name, txtCreator)
        GetDefaultSetting(Application.ProductName, Me.Name, txtDestributePosition.Name, txtDestributePosition)
        GetDefaultSetting(Application.ProductName, Me.Name, txtVersion.Name, txtVersion)
        GetDefaultSetting(Application.ProductName, Me.Name, txtProductVersion.Name, txtProductVersion)
        ' With no saved product version, for example when OK has never succeeded, the product
        ' version is read from the built-in package. This also extracts that package into the work
        ' folder.
        If String.Empty.Equals(txtProductVersion.Text) Then
            Call zSetProductVersion(CG_APP_SYSTEM_DEFAULT_IGB_FILE)
        End If

        ' This is the same version rewrite as in zSetProductVersion, applied here to restored
        ' settings. A saved version 2.1.7 with product version 1.3.0 is shown as 3.0.0.
        If "2.1.7".Equals(txtVersion.Text) And "1.3.0".Equals(txtProductVersion.Text) Then
            txtVersion.Text = "3.0.0"
        End If

        ' Saved English folder labels are rewritten to the Japanese display labels that
        ' GetDisplayDistributionFolder fills in. Any other text is left as it is.
        If txtDestributePosition.Text = "Install Folder" Then
            txtDestributePosition.Text = "共有"
        ElseIf txtDestributePosition.Text = "User Folder" Then
            txtDestributePosition.Text = "ユーザー毎"
        End If
    End Sub
    '***************************************************************************
    '* メソッド
    '***************************************************************************
    '---------------------------------------------------------------------------------------
    '       機能    : ゲットした配布ファイルに応じて、自動的に入力可能な内容を取り込むフィールドに設定する
    '       引数    : p_cls_distributionFile - 配布ファイル
    '       戻り値  : なし
    '       備考    : なし
    '---------------------------------------------------------------------------------------
    Private Sub zSetDefinitionInfoFromDistribution(ByVal p_cls_distributionFile As clsDistributionFile)
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        ' This copies the package's metadata into the boxes, starting with the show name for the
        ' path box. It does not touch the product version, which zSetProductVersion sets.
        Dim objDistributionInfo As clsDistributionInfo = p_cls_distributionFile.GetDistributionInfo
        txtDistributionFilePath.Text = p_cls_distributionFile.GetDistributionFileShowName()
        txtComment.Text = objDistributionInfo.GetComment
        txtCreateTime.Text = objDistributionInfo.GetShowDateString
        txtCreator.Text = objDistributionInfo.GetCreator
        txtVersion.Text = objDistributionInfo.GetVersion
        txtDestributePosition.Text = objDistributionInfo.GetDisplayDistributionFolder
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    '---------------------------------------------------------------------------------------
    '       機能    : 配布ファイル内の定義データからBPR+バージョンを取得して表示する
    '       引数    : p_str_igbPath - 配布ファイルパス
    '       戻り値  : なし
    '       備考    : なし
    '---------------------------------------------------------------------------------------
    Private Sub zSetProductVersion(ByVal p_str_igbPath As String)
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        Dim objAccessMdb As clsAccessMDB
        Dim objReader As OleDbDataReader
        Dim objOptions As ReadOptions = New ReadOptions
        objAccessMdb = New clsAccessMDB

        ' create config data work directory
        CleanDirectory(CG_APP_WORK_PATH)

        ' Entry names are decoded with the system default code page.
        objOptions.Encoding = System.Text.Encoding.Default
        Using objZip As ZipFile = ZipFile.Read(p_str_igbPath, objOptions)
            objZip.ExtractExistingFile = ExtractExistingFileAction.OverwriteSilently
            For i As Integer = 0 To objZip.Count - 1
                ' Only the first entry whose name matches this exact path is taken. The comparison
                ' is case-sensitive and uses forward slashes.
                If objZip.Item(i).FileName = "ConfigData/definition.mdb" Then
                    ' Extraction keeps the entry's folder, so the file lands in a subfolder of the
                    ' work path. The connect call below builds that same nested path from the
                    ' config folder and definition file constants.
                    objZip.Item(i).Extract(CG_APP_WORK_PATH)
                    Exit For
                End If
            Next
        End Using
        objAccessMdb.connect(IO.Path.Combine(IO.Path.Combine(CG_APP_WORK_PATH, CG_CONFIG_DIR_NAME), CG_DEFINITION_FILE))
        ' Only the first row's value3 is used. If the query returns no rows, txtProductVersion
        ' keeps whatever text it already had.
        objReader = objAccessMdb.executeQuery("select value3 from subcode where subcode = '1020'")
        If objReader.HasRows Then
            If objReader.Read() Then
                txtProductVersion.Text = objReader.GetString(0)
            End If
        End If

        ' This rewrite depends on txtVersion already holding the package's version, which is why
        ' callers run zSetDefinitionInfoFromDistribution first. For example, 2.1.7 with 1.3.0
        ' becomes 3.0.0.
        If "2.1.7".Equals(txtVersion.Text) And "1.3.0".Equals(txtProductVersion.Text) Then
            txtVersion.Text = "3.0.0"
        End If
        ' The reader is not closed on its own. Only the connection is closed here, after the text
        ' boxes have been updated.
        objAccessMdb.close()
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub
End Class
