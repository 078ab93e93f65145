' Builds a distribution archive from a creator name, a comment, an optional template file and an
' optional collection (.ecf) file, and copies that archive to a path the user picks. btnOK_Click
' runs four steps in a fixed order, and each step returns False to stop the chain: zInputCheck
' validates the inputs, zCreateDistributionFile writes an XML info file into the config folder,
' zCopyToWork fills the working folder, and zCompressFileOutput zips that folder. The
' working-folder step copies the info file, so the XML must be written first, and the zip step
' needs the filled folder. The collection file and the subject files it lists are read and
' rewritten as INI-style files through the kernel32 profile functions. The text box values and the
' chosen radio button are saved per user after a successful run and restored when the form loads.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports Ionic.Zip

Public Class frmCreateDistributionFile

    ''' <summary>
    ''' With Auto, the string arguments are marshalled as Unicode on current Windows; the value is
    ''' copied into the StringBuilder up to nSize characters, and the return value is the count
    ''' copied, not counting the terminating null.
    ''' </summary>
    Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileString" ( _
     ByVal lpAppName As String, _
     ByVal lpKeyName As String, _
     ByVal lpDefault As String, _
     ByVal lpReturnedString As System.Text.StringBuilder, _
     ByVal nSize As Int32, _
     ByVal lpFileName As String) As Int32

    ''' <summary>
    ''' Returns the key's value read as an integer, or nDefault when the key is absent.
    ''' </summary>
    Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" Alias "GetPrivateProfileInt" ( _
    ByVal lpAppName As String, _
    ByVal lpKeyName As String, _
    ByVal nDefault As Integer, _
    ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Without Auto, VB marshals these strings as ANSI; a zero return means the write failed, which
    ''' zGalleryCopyToWork checks.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileString" ( _
  ByVal lpAppName As String, _
  ByVal lpKeyName As String, _
  ByVal lpString As String, _
  ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Moves the option group, the separator line and both buttons up by 60 pixels and shrinks the
    ''' form by the same amount; it runs once from Load, and a second call would shift everything
    ''' again.
    ''' </summary>
    Private Sub zSetFormDisplay()
        '追加分（デザイン上の指定は逆）
        grbOption.Location = New System.Drawing.Point(grbOption.Location.X, grbOption.Location.Y - 60)
        lblLine.Location = New System.Drawing.Point(lblLine.Location.X, lblLine.Location.Y - 60)
        btnOK.Location = New System.Drawing.Point(btnOK.Location.X, btnOK.Location.Y - 60)
        btnCancel.Location = New System.Drawing.Point(btnCancel.Location.X, btnCancel.Location.Y - 60)
        Me.Height = Me.Height - 60
    End Sub
    ''' <summary>
    ''' 配布ファイルを構成するコンフィグファイルをワーキングフォルダに作成する
    ''' </summary>
    ''' <returns>True:成功
    ''' False:失敗</returns>
    ''' <remarks></remarks>
    Private Function zCreateDistributionFile() As Boolean

        ' Writes the XML info file that zCopyToWork later copies into the working folder; the
        ' return value tells btnOK_Click whether to go on.
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim declaredReturnBoolean As Boolean = False
        Dim configFileName As String
        Dim user As String
        Dim comment As String
        Dim createDate As System.DateTime
        Dim createDateStr As String
        Dim configData As String
        Dim template As String
        Dim gallery As String

        user = txtCreater.Text
        comment = txtComment.Text
        ' The timestamp uses a 14-digit year-to-second layout, so the stored text sorts in time
        ' order.
        createDate = System.DateTime.Now
        createDateStr = createDate.ToString("yyyyMMddHHmmss")

        configData = zGetSelectedRadioButtonTag(grbDistributionFile)
        configData = "User Folder"
        Dim works As String = ""
        If configData.Equals(CStr(rbtInstallFolder.Tag)) Then
            works = "Private"
        Else
            works = "Private"
        End If

        ' Both branches above give "Private", so the template and gallery elements hold either
        ' that text or the none tag, chosen only by whether the matching text box is filled.
        If Not txtTemplate.Text.Equals(String.Empty) Then
            template = works
        Else
            template = CG_DEFINITION_NONE_TAG
        End If

        If Not txtGallery.Text.Equals(String.Empty) Then
            gallery = works
        Else
            gallery = CG_DEFINITION_NONE_TAG
        End If

        Dim configFile As XmlTextWriter = Nothing
        Try
            ' File.Delete does not throw when the file is missing, so the first run works and any
            ' earlier info file is replaced.
            configFileName = Path.Combine(CG_APP_CONF_PATH, CG_DISTRIBUTION_INFO_FILE)
            File.Delete(configFileName)

            ' File.CreateText gives a UTF-8 StreamWriter; closing the XmlTextWriter in Finally
            ' also closes that stream.
            configFile = New XmlTextWriter(File.CreateText(configFileName))
            configFile.Formatting = Formatting.Indented

            configFile.WriteStartDocument()
            configFile.WriteStartElement(CG_DISTRIBUTION_TAG_ROOT)
            configFile.WriteElementString(CG_DISTRIBUTION_TAG_VERSION, CG_APP_VERSION)
            configFile.WriteElementString(CG_DISTRIBUTION_TAG_CREATE_DATE, createDateStr)
            configFile.WriteElementString(CG_DISTRIBUTION_TAG_CREATOR, user)
            configFile.WriteElementString(CG_DISTRIBUTION_TAG_COMMENT, comment)
            configFile.WriteElementString(CG_DISTRIBUTION_TAG_CONFIGDATA, configData)
            configFile.WriteElementString(CG_DISTRIBUTION_TAG_TEMPLATE, template)
            configFile.WriteElementString(CG_DISTRIBUTION_TAG_GALLERY, gallery)
            ' Closes the root element; Close in Finally ends the document.
            configFile.WriteEndElement()

            ' Only the three exception types below are caught; any other one propagates to
            ' btnOK_Click, whose Finally re-enables the button.
            declaredReturnBoolean = True
        Catch exSecurity As System.Security.SecurityException
            MsgBox("セキュリティエラー", MsgBoxStyle.Critical, CG_DIALOG_TITLE_ERROR)
            clsLogger.getInstance.WriteLog(exSecurity.ToString, clsLogger.logMode._error)
        Catch ioex As IOException
            MsgBox("IOエラー", , CG_DIALOG_TITLE_WARNING)
            clsLogger.getInstance.WriteLog(ioex.ToString, clsLogger.logMode._error)
        Catch ex As System.UnauthorizedAccessException
            MsgBox("ファイル操作権限エラー", , CG_DIALOG_TITLE_ERROR)
            clsLogger.getInstance.WriteLog(ex.ToString, clsLogger.logMode._error)
        Finally
            If configFile IsNot Nothing Then
                configFile.Close()
            End If
            clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        End Try
        Return declaredReturnBoolean

    End Function

    ''' <summary>
    ''' 設定ファイルから、指定されたセクション・キーの値を取得する
    ''' </summary>
    ''' <param name="p_str_ApplicationName">示されたファイルのセクション 名を示す</param>
    ''' <param name="p_str_KeyName">設定ファイルから取得するキーの名前を指定する。</param>
    ''' <param name="p_str_Default">設定ファイルの中にキーが存在しなかった場合に返す値</param>
    ''' <param name="p_str_FileName">設定ファイルの名前を示す。パスもつけること。</param>
    ''' <returns>設定ファイルから読み込んだ結果</returns>
    ''' <remarks></remarks>
    Private Function getPrivateProfile(ByVal p_str_ApplicationName As String, _
                                       ByVal p_str_KeyName As String, _
                                       ByVal p_str_Default As String, _
                                       ByVal p_str_FileName As String) As String

        ' Reads one key from an INI-style file and strips comments, quotes and tabs, so every ECF
        ' lookup in this form goes through here.
        clsLogger.getInstance.WriteLog(Me.Name, "getPrivateProfile", Nothing, clsLogger.logMode._start)

        ' With 128 characters of capacity, values longer than 127 characters come back cut short.
        Dim returnString As New System.Text.StringBuilder(128)
        Dim returnValue As String = String.Empty
        Dim copiedCount As Integer
        copiedCount = GetPrivateProfileString(p_str_ApplicationName, _
                                    p_str_KeyName, _
                                    p_str_Default, _
                                    returnString, _
                                    returnString.Capacity, _
                                    p_str_FileName)

        returnValue = returnString.ToString

        ' When nothing is copied, the text "0" is returned rather than an empty string, so a
        ' missing subject count parses to zero subjects and the loops that use it do not run.
        If copiedCount = 0 Then
            Return copiedCount.ToString()
        End If

        'コメント部分を削除
        returnValue = Mid(returnValue, 1, InStr(returnValue & vbNullChar, vbNullChar) - 1)
        If InStr(returnValue, "#") > 0 Then
            returnValue = Mid(returnValue, 1, InStr(returnValue, "#") - 1)
        End If
        returnValue = Replace(Replace(Trim(returnValue), Chr(34), ""), vbTab, "")

        Return returnValue

    End Function

    ''' <summary>
    ''' ECFファイルから定義内容を抽出する
    ''' </summary>
    ''' <returns>ECFファイルから抽出された各々のバーのファイル名（フルパス）
    ''' サブジェクトが存在しない場合はNothingを返す</returns>
    ''' <remarks></remarks>
    Private Function zGetEcfFileDefinition() As String()

        ' Reads the subject count and then each subject name from the collection file's subject
        ' section, and looks up each name's path key; it returns Nothing when the gallery box is
        ' empty or the count is zero.
        clsLogger.getInstance.WriteLog(Me.Name, "zGetEcfFileDefinition", Nothing, clsLogger.logMode._start)

        Dim cg_subjectCount As Integer
        Dim cg_ecfPath As String = txtGallery.Text
        Dim cgByrFilePaths As String() = Nothing
        Dim cgBarCodes() As String = Nothing
        If Not cg_ecfPath = "" Then
            Dim cg_count As String = getPrivateProfile(CG_GARTEDOR_ECF_SUBJECT, CG_GARTEDOR_ECF_SUBJECT_COUNT, vbNullChar, cg_ecfPath)
            ' CInt throws InvalidCastException when the stored count is not numeric.
            cg_subjectCount = CInt(cg_count)
            For cg_Subjects_loop As Integer = 0 To cg_subjectCount - 1
                ReDim Preserve cgBarCodes(cg_Subjects_loop)
                Dim cg_subject As String = getPrivateProfile(CG_GARTEDOR_ECF_SUBJECT, CStr(cg_Subjects_loop), vbNullChar, cg_ecfPath)
                ' Only one leading dot is removed: ".A" becomes "A", and "..A" becomes ".A".
                If cg_subject.IndexOf(".") = 0 Then
                    cg_subject = cg_subject.Substring(1)
                End If
                cgBarCodes(cg_Subjects_loop) = cg_subject
            Next cg_Subjects_loop
            If Not IsNothing(cgBarCodes) Then
                For indexer As Integer = 0 To cgBarCodes.Length - 1
                    ReDim Preserve cgByrFilePaths(indexer)
                    cgByrFilePaths(indexer) = getPrivateProfile(cgBarCodes(indexer), CG_GARTEDOR_ECF_SUBJECT_PATH, vbNullChar, cg_ecfPath)
                Next
            End If
        End If

        clsLogger.getInstance.WriteLog(Me.Name, "zGetEcfFileDefinition", Nothing, clsLogger.logMode._end)

        Return cgByrFilePaths
    End Function

    ''' <summary>
    ''' 指定されたグループボックス内の選択されたラジオボタンオブジェクトのタグを返す
    ''' </summary>
    ''' <param name="p_box_group">選択された項目を返したいグループボックスオブジェクト</param>
    ''' <returns>選択されたラジオボタンオブジェクトのタグ
    ''' ひとつも選択されていない場合はString.empty</returns>
    ''' <remarks></remarks>
    Private Function zGetSelectedRadioButtonTag(ByVal p_box_group As GroupBox) As String
        ' Returns the tag of the last checked radio button among the group box's direct children,
        ' or "" when none is checked.
        clsLogger.getInstance.WriteLog(Me.Name, "zGetSelectedRadioButtonTag", Nothing, clsLogger.logMode._start)
        Dim declaredReturnString As String = ""
        ' The new RadioButton is only a placeholder; it is replaced by each radio button found.
        Dim buttonObject As New RadioButton

        For Each o As Object In p_box_group.Controls
            If TypeOf o Is RadioButton Then
                buttonObject = CType(o, RadioButton)
                If buttonObject.Checked Then
                    declaredReturnString = CStr(buttonObject.Tag)
                End If
            End If
        Next
        clsLogger.getInstance.WriteLog(Me.Name, "zGetSelectedRadioButtonTag", Nothing, clsLogger.logMode._end)
        Return declaredReturnString
    End Function

    ''' <summary>
    ''' 作業用フォルダに配布ファイル作成のためのデータを収集する
    ''' </summary>
    ''' <returns>作業用フォルダ作成に成功した場合にTrue, 失敗した場合はFalseを返す</returns>
    ''' <remarks></remarks>
    Private Function zCopyToWork() As Boolean

        ' Rebuilds the working folder from scratch on each call, so the File.Copy calls below,
        ' which do not overwrite, meet no leftover files; exceptions from the copies are not
        ' caught here.
        clsLogger.getInstance.WriteLog(Me.Name, "zCopyToWork", Nothing, clsLogger.logMode._start)
        Dim ret As Boolean = True
        If Directory.Exists(CG_APP_WORK_PATH) Then
            CleanDirectory(CG_APP_WORK_PATH)
        End If
        Directory.CreateDirectory(CG_APP_WORK_PATH)

        'セットアップ情報作成
        File.Copy(Path.Combine(CG_APP_CONF_PATH, CG_DISTRIBUTION_INFO_FILE), _
                  Path.Combine(CG_APP_WORK_PATH, CG_DISTRIBUTION_INFO_FILE))

        '定義ファイル用ディレクトリ作成
        Dim configPath As String = Path.Combine(CG_APP_WORK_PATH, CG_CONFIG_DIR_NAME) ' Configフォルダのパス

        Directory.CreateDirectory(configPath)

        ' Directory.GetFiles lists only the top level of the config folder, so subfolders are not
        ' copied; the info file is among these files, so it also lands in the Config subfolder.
        Dim cg_def_ColDefinitions As String() = Directory.GetFiles(CG_APP_CONF_PATH)
        Dim cg_ColDefinitions_newpath As String

        For Each cg_ColDefinition_path As String In cg_def_ColDefinitions
            cg_ColDefinitions_newpath = Path.Combine(configPath, Path.GetFileName(cg_ColDefinition_path))
            File.Copy(cg_ColDefinition_path, cg_ColDefinitions_newpath)
        Next

        'テンプレートコピー
        Dim templatespath As String
        Dim template_path As String
        templatespath = Path.Combine(CG_APP_WORK_PATH, CG_TEMPLATE_DIR_NAME)
        Directory.CreateDirectory(templatespath)
        If Not txtTemplate.Text = String.Empty Then
            template_path = txtTemplate.Text
            ' The template keeps the file name after its last backslash; the Template folder is
            ' created even when no template is given.
            File.Copy(template_path, Path.Combine(templatespath _
                                                  , template_path.Substring(template_path.LastIndexOf("\") + 1)))
        End If

        'ギャラリー用ディレクトリ作成
        Dim gallerypath As String
        gallerypath = Path.Combine(CG_APP_WORK_PATH, CG_GALLERY_DIR_NAME)

        Directory.CreateDirectory(gallerypath)

        ' The return value reflects only the gallery step, because the steps above either succeed
        ' or throw.
        ret = zGalleryCopyToWork()

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return ret
    End Function

    ''' <summary>
    ''' 作業用フォルダを圧縮し、指定された場所に出力する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>結果成功の検証はしていない</remarks>
    Private Function zCompressFileOutput() As Boolean
        ' Zips the working folder into the history folder under a timestamp name and then copies
        ' that archive to the output path, so a dated copy of each run stays in history.
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim nowTime As DateTime
        Dim fileName As String
        Dim historyFileName As String
        Dim outputFileName As String
        Dim declaredReturnBoolean As Boolean = False
        Try
            nowTime = Now
            fileName = nowTime.ToString("yyyyMMddHHmmss") + CG_COMPRESS_FILE_EXTENSION
            historyFileName = Path.Combine(CG_APP_HISTORY_PATH, fileName)
            ' CreateDirectory does nothing when the folder already exists.
            Directory.CreateDirectory(CG_APP_HISTORY_PATH)

            '拡張子によって作成するファイル名を変更する
            If Path.GetExtension(txtDistributionFile.Text) = String.Empty Then
                outputFileName = txtDistributionFile.Text + CG_COMPRESS_FILE_EXTENSION
                txtDistributionFile.Text = txtDistributionFile.Text + CG_COMPRESS_FILE_EXTENSION
            Else
                outputFileName = txtDistributionFile.Text
            End If

            Try
                ' Encoding.Default writes entry names in the system ANSI code page; with no
                ' archive path given, AddDirectory puts the folder's contents at the root of the
                ' archive.
                Using _zip As New Ionic.Zip.ZipFile(Encoding.Default)
                    _zip.CompressionLevel = Ionic.Zlib.CompressionLevel.BestCompression
                    _zip.AddDirectory(CG_APP_WORK_PATH)
                    _zip.Save(historyFileName)
                End Using
            Catch ex2 As Exception
                MsgBox("配布ファイル作成時にエラーが発生しました。" & vbCrLf & _
                "作成先のフォルダに対して書き込み権限を持っているか確認してください。", , CG_DIALOG_TITLE_WARNING)
                clsLogger.getInstance.WriteLog(ex2.ToString, clsLogger.logMode._error)
                ' No archive was made, so there is nothing to copy.
                Return declaredReturnBoolean
            End Try
            ' This copy does not overwrite; an existing output file was deleted in zInputCheck
            ' after the user agreed. Apart from PathTooLongException, an IOException here
            ' propagates to btnOK_Click.
            File.Copy(historyFileName, outputFileName)
        Catch ex As PathTooLongException
            MsgBox("指定されたファイル名ではパスが長すぎるため処理ができません。" & vbCrLf & _
                    "より階層の浅い別フォルダへの出力をお試しください。" & vbCrLf, , CG_DIALOG_TITLE_ERROR)
            clsLogger.getInstance.WriteLog(Me.Name, "zCompressFileOutput", ex.ToString, clsLogger.logMode._error)
            Return declaredReturnBoolean
        End Try
        declaredReturnBoolean = True
        clsLogger.getInstance.WriteLog(Me.Name, "zCompressFileOutput", Nothing, clsLogger.logMode._end)
        Return declaredReturnBoolean
    End Function

    ''' <summary>
    ''' Opens the dialog in the folder when the path is an existing folder; otherwise, if the part
    ''' before the last backslash is an existing folder, opens there with the rest as the file name.
    ''' For example, "C:\out\dist.igb" with C:\out present gives InitialDirectory "C:\out" and
    ''' FileName "dist.igb". A path starting with a backslash or naming no existing folder leaves
    ''' the dialog unchanged.
    ''' </summary>
    Private Sub zSetFileDialogDefault(ByVal p_fdi_fileDialog As FileDialog, ByVal p_str_path As String)
        clsLogger.getInstance.WriteLog(Me.Name, "zSetFileDialogDefault", Nothing, clsLogger.logMode._start)
        If Not p_str_path = String.Empty Then
            If Directory.Exists(p_str_path) Then
                p_fdi_fileDialog.InitialDirectory = p_str_path
                p_fdi_fileDialog.FileName = String.Empty
            ElseIf p_str_path.IndexOf("\") > 0 AndAlso Directory.Exists(p_str_path.Substring(0, p_str_path.LastIndexOf("\"))) Then
                p_fdi_fileDialog.InitialDirectory = p_str_path.Substring(0, p_str_path.LastIndexOf("\"))
                p_fdi_fileDialog.FileName = p_str_path.Substring(p_str_path.LastIndexOf("\") + 1)
            End If
        End If
        clsLogger.getInstance.WriteLog(Me.Name, "zSetFileDialogDefault", Nothing, clsLogger.logMode._end)

    End Sub

    ''' <summary>
    ''' 入力チェック
    ''' ファイルの存在確認、指定された形式のファイルの指定など
    ''' </summary>
    ''' <returns>True:成功
    ''' False:失敗</returns>
    ''' <remarks></remarks>
    Private Function zInputCheck() As Boolean

        ' Runs the checks in order and returns at the first failure with a message; a non-empty
        ' gallery or template path must name an existing file with the right extension.
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim declaredReturnBoolean As Boolean = False
        ' Each invalid character is tested against all three paths before the next character, and
        ' the first hit is the one reported.
        For Each invalidChar As Char In CG_INVALID_PATH_CHARS
            If txtDistributionFile.Text.IndexOf(invalidChar) <> -1 Then
                MsgBox("配布ファイルのパスに無効な文字が含まれています。" & vbCrLf & _
                       "「" & invalidChar & "」を含まないパスを指定してください。", , CG_DIALOG_TITLE_WARNING)
                Return declaredReturnBoolean
            End If
            If txtGallery.Text.IndexOf(invalidChar) <> -1 Then
                MsgBox("ギャラリーファイルのパスに無効な文字が含まれています。" & vbCrLf & _
                       "「" & invalidChar & "」を含まないパスを指定してください。", , CG_DIALOG_TITLE_WARNING)
                Return declaredReturnBoolean
            End If
            If txtTemplate.Text.IndexOf(invalidChar) <> -1 Then
                MsgBox("テンプレートファイルのパスに無効な文字が含まれています。" & vbCrLf & _
                       "「" & invalidChar & "」を含まないパスを指定してください。", , CG_DIALOG_TITLE_WARNING)
                Return declaredReturnBoolean
            End If
        Next
        If txtDistributionFile.Text = "" Then
            Call MsgBox("配布ファイルの作成場所を指定してください。", , CG_DIALOG_TITLE_WARNING)
            Return declaredReturnBoolean
        End If

        Dim folderPath As String
        ' The folder is the text before the last backslash, so "C:\out\dist.igb" gives "C:\out";
        ' text with no backslash is treated as a folder name as a whole.
        If Not txtDistributionFile.Text.LastIndexOf("\"c) = -1 Then
            folderPath = txtDistributionFile.Text.Substring(0, (txtDistributionFile.Text.LastIndexOf("\"c)))
        Else
            folderPath = txtDistributionFile.Text
        End If
        If Not Directory.Exists(folderPath) Then
            Call MsgBox("指定されたフォルダは存在しません。" & Environment.NewLine & "  ", , CG_DIALOG_TITLE_WARNING)
            Return declaredReturnBoolean
        End If

        ' A path such as "C:\out\.igb" has an empty file name and is rejected here.
        If Path.GetFileNameWithoutExtension(txtDistributionFile.Text).Equals(String.Empty) Then
            Call MsgBox("ファイル名が入力されていません。" & vbCrLf & "有効なファイル名を入力してください。", , CG_DIALOG_TITLE_WARNING)
            Return declaredReturnBoolean
        End If
        ' A name without an extension is written with ".igb", so that is the file checked below.
        If Path.GetExtension(txtDistributionFile.Text) = String.Empty Then
            txtDistributionFile.Text = txtDistributionFile.Text + CG_COMPRESS_FILE_EXTENSION
        End If

        If Not txtGallery.Text = String.Empty Then
            If Not File.Exists(txtGallery.Text) Then
                Call MsgBox("指定されたコレクションファイルは存在しません。" & Environment.NewLine & "存在するコレクションファイルを指定してください。", , CG_DIALOG_TITLE_WARNING)
                Return declaredReturnBoolean
            End If
            If Not Path.GetExtension(txtGallery.Text).ToLower = ".ecf" Then
                Call MsgBox("指定されたファイルはコレクションファイルではありません。" & vbCrLf & "コレクションファイル(.ECF)を指定してください。", , CG_DIALOG_TITLE_WARNING)
                Return declaredReturnBoolean
            End If
        End If

        If Not txtTemplate.Text = String.Empty Then
            If Not File.Exists(txtTemplate.Text) Then
                Call MsgBox("指定されたテンプレートファイルは存在しません。" & Environment.NewLine & "存在するファイルを指定してください。", , CG_DIALOG_TITLE_WARNING)
                Return declaredReturnBoolean
            End If
            If Not Path.GetExtension(txtTemplate.Text).ToLower = ".igt" Then
                Call MsgBox("指定されたファイルはテンプレートファイルではありません。" & vbCrLf & "テンプレートファイル（.igt）を指定してください。", , CG_DIALOG_TITLE_WARNING)
                Return declaredReturnBoolean
            End If
        End If
        ' After the user agrees to overwrite, the old file is deleted at once; the
        ' create-and-delete probe then tests write and delete rights in the target folder, and any
        ' exception becomes a warning and False.
        Try
            If File.Exists(txtDistributionFile.Text) Then
                Dim tmpmsgboxEnum As MsgBoxResult = MsgBox("ファイルはすでに存在しています。" & Environment.NewLine & "上書きしますか。", MsgBoxStyle.OkCancel, CG_DIALOG_TITLE_CONFIRM)
                If tmpmsgboxEnum = MsgBoxResult.Ok Then
                    File.Delete(txtDistributionFile.Text)
                Else
                    Return declaredReturnBoolean
                End If
            End If
            Dim tmpStreamObject As System.IO.FileStream = File.Create(txtDistributionFile.Text)
            tmpStreamObject.Close()
            File.Delete(txtDistributionFile.Text)
        Catch ex As Exception
            MsgBox("指定されたフォルダでのファイル作成に失敗しました。" & vbCrLf & "ファイルの作成や削除の権限がない可能性があります。", , CG_DIALOG_TITLE_WARNING)
            Return declaredReturnBoolean
        End Try

        declaredReturnBoolean = True
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

        Return declaredReturnBoolean

    End Function

    ''' <summary>
    ''' 指定したグループボックス内に選択されているRadioButtonオブジェクトのnameをレジストリに格納する
    ''' </summary>
    ''' <param name="p_grp_box">レジストリに格納したいRadioButtonオブジェクトが所属するグループボックス</param>
    ''' <remarks>レジストリは[SaveSetting]の仕様(HKEY_CURRENT_USER\VB and VBA Program Settings\Application Name\Section Name)
    ''' 他のアプリケーションでは参照しない</remarks>
    Private Sub zReserveRadioButtonSetting(ByVal p_grp_box As GroupBox)
        ' Stores the name of the checked radio button under a key equal to the group box name, in
        ' a section named after the form; when none is checked, nothing is written and any earlier
        ' value stays.
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim i As Integer
        Dim rdobuffer As System.Windows.Forms.RadioButton
        For i = 0 To p_grp_box.Controls.Count - 1
            If TypeOf p_grp_box.Controls(i) Is RadioButton Then
                rdobuffer = DirectCast(p_grp_box.Controls(i), System.Windows.Forms.RadioButton)
                If rdobuffer.Checked = True Then
                    SaveSetting(Application.ProductName, Me.Name, p_grp_box.Name, rdobuffer.Name)
                End If
            End If
        Next
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    ''' <summary>
    ''' 指定されたグループボックスを迫るラジオボタンに対してレジストリに格納したものを選択状態にする
    ''' </summary>
    ''' <param name="p_grp_box">レジストリから選択状態を復元するラジオボタンが所属するグループボックス</param>
    ''' <returns>操作に成功した場合にTrue, 失敗した場合はFalse</returns>
    ''' <remarks>レジストリを参照して選択状態を復元するので、選択された状態で
    ''' [ZReserveRadioButtonSetting]で格納されていないと反応しません</remarks>
    Private Function zSetRadioButtonDefault(ByVal p_grp_box As GroupBox) As Boolean
        ' Checks the radio button whose name matches the saved value and returns True only if one
        ' matched, so Load can fall back to rbtInstallFolder on the first run or when a saved name
        ' no longer exists.
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim i As Integer
        Dim declaredReturnBoolean As Boolean = False
        Dim rdowork As RadioButton
        Dim default_selectedname As String
        default_selectedname = GetSetting(Application.ProductName, Me.Name, p_grp_box.Name, "")
        For i = 0 To p_grp_box.Controls.Count - 1
            If TypeOf p_grp_box.Controls(i) Is RadioButton Then
                rdowork = DirectCast(p_grp_box.Controls(i), System.Windows.Forms.RadioButton)
                If rdowork.Name = default_selectedname Then
                    rdowork.Checked = True
                    declaredReturnBoolean = True
                End If
            End If
        Next

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return declaredReturnBoolean
    End Function

    ''' <summary>
    ''' Copies the collection file into the gallery work folder, then copies each subject file it
    ''' lists beside it and rewrites the copy's path keys to bare file names, so the archived
    ''' collection refers to files in its own folder. Every check failure shows a message and
    ''' returns False; a failed key write throws.
    ''' </summary>
    Private Function zGalleryCopyToWork() As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        'ギャラリーデータ抽出
        Dim cgFileAttributes As FileAttributes
        Dim cg_subjectCount As Integer
        Dim cgByrFilePaths As String() = Nothing
        Dim cgBarCodes() As String = Nothing
        Dim result As Boolean = True

        Dim cgSbjFileName As String
        Dim cg_ecfPath As String = txtGallery.Text
        Dim cgSbjFilePathSolidified As String
        Dim cgSbjFileWork As String
        Dim sbjCount As String
        Dim cgSbjFilePath As String

        Dim ecfFolder As String
        ecfFolder = Path.Combine(CG_APP_WORK_PATH, CG_GALLERY_DIR_NAME)
        If Not cg_ecfPath = "" Then
            cgSbjFileName = Path.Combine(ecfFolder, cg_ecfPath.Substring((cg_ecfPath.LastIndexOf("\") + 1)))
            ' Overwrite is allowed, since the gallery folder was emptied earlier in zCopyToWork.
            File.Copy(cg_ecfPath, cgSbjFileName, True)
            '属性変更
            cgFileAttributes = File.GetAttributes(cgSbjFileName)
            ' Read-only is cleared so WritePrivateProfileString can rewrite the copy, and hidden
            ' is cleared so it is plainly visible; Xor clears the bit only because it was just
            ' tested as set.
            If (cgFileAttributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                File.SetAttributes(cgSbjFileName, cgFileAttributes Xor FileAttributes.ReadOnly)
            End If
            cgFileAttributes = File.GetAttributes(cgSbjFileName)
            If (cgFileAttributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                File.SetAttributes(cgSbjFileName, cgFileAttributes Xor FileAttributes.Hidden)
            End If

            ' The subject list is read from the copy, which zCopyToWork's fresh gallery folder
            ' holds alone at this point.
            sbjCount = getPrivateProfile(CG_GARTEDOR_ECF_SUBJECT, CG_GARTEDOR_ECF_SUBJECT_COUNT, vbNullChar, cgSbjFileName)
            cg_subjectCount = CInt(sbjCount)
            For cg_Subjects_loop As Integer = 0 To cg_subjectCount - 1
                cgSbjFilePath = getPrivateProfile(CG_GARTEDOR_ECF_SUBJECT, CStr(cg_Subjects_loop), vbNullChar, cgSbjFileName)
                If cgSbjFilePath.IndexOf(".") = 0 Then
                    cgSbjFilePath = cgSbjFilePath.Substring(1)
                End If
                ' Growing the array leaves the new last slot as Nothing, so the search below
                ' compares against earlier names plus that empty slot, and Equals with Nothing is
                ' False.
                ReDim Preserve cgBarCodes(cg_Subjects_loop)

                '同一バーコード名検出処理
                For cg_wc_search As Integer = LBound(cgBarCodes) To UBound(cgBarCodes)
                    If cgSbjFilePath.Equals(cgBarCodes(cg_wc_search)) Then
                        MsgBox("配布ファイルに指定されたコレクションが同じ名称のサブジェクト（" & cgSbjFilePath & "）を保持しています。" & vbCrLf & _
                               "重複したサブジェクト名を削除して、再度操作を実行してください。", , CG_DIALOG_TITLE_WARNING)
                        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
                        result = False
                        Return result
                    End If
                Next

                cgBarCodes(cg_Subjects_loop) = cgSbjFilePath
            Next cg_Subjects_loop
            If Not IsNothing(cgBarCodes) Then
                For indexer As Integer = 0 To cgBarCodes.Length - 1
                    ReDim Preserve cgByrFilePaths(indexer)
                    cgSbjFileWork = getPrivateProfile(cgBarCodes(indexer), CG_GARTEDOR_ECF_SUBJECT_PATH, vbNullChar, cgSbjFileName)

                    ' A rooted path such as "D:\data\s1.sbj" maps to gallery\s1.sbj; a relative
                    ' "s1.sbj" beside an ECF in "C:\col" resolves to "C:\col\s1.sbj" and maps to
                    ' the same place.
                    If Path.IsPathRooted(cgSbjFileWork) Then
                        cgSbjFilePathSolidified = Path.Combine(ecfFolder, New FileInfo(cgSbjFileWork).Name)
                    Else
                        ' 同じフォルダにサブジェクトファイルがある場合に発生するパターン
                        Dim cgEcf As New FileInfo(cg_ecfPath)
                        cgSbjFileWork = Path.Combine(cgEcf.DirectoryName, cgSbjFileWork)
                        cgSbjFilePathSolidified = Path.Combine(ecfFolder, New FileInfo(cgSbjFileWork).Name)
                    End If

                    ' 同じ名称のファイルが存在するか応答する
                    If File.Exists(cgSbjFilePathSolidified) Then

                        MsgBox("指定されたコレクションファイルは、同じファイル名のサブジェクトファイル(.SBJ)を参照しています。" & vbCrLf & _
                               "コレクションから参照するサブジェクトにはそれぞれ違う名前をつけてください。", _
                               MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_WARNING)

                        result = False
                        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

                        Return result

                    End If

                    If Not File.Exists(cgSbjFileWork) Then
                        MsgBox("コレクションファイルから参照されているファイル(" & cgSbjFileWork & ")が見つけられません。" & _
                                "該当のファイルが削除された、もしくはアクセスするのに十分な権限がないことなどが考えられます。" & _
                                "ファイルを確認し、再度実行してください。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_WARNING)

                        result = False
                        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

                        Return result

                    Else
                        File.Copy(cgSbjFileWork, cgSbjFilePathSolidified, True)

                        '定義ファイルの書き換え
                        If WritePrivateProfileString(cgBarCodes(indexer), CG_GARTEDOR_ECF_SUBJECT_PATH, (New FileInfo(cgSbjFilePathSolidified)).Name, cgSbjFileName) = 0 Then
                            clsLogger.getInstance.WriteLog("ECFファイルの更新に失敗しました。", clsLogger.logMode._warning)
                            MsgBox("コレクションファイル(.ECF)の更新に失敗しました。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_ERROR)
                            Throw New System.Exception("ECFファイルの更新に失敗しました。")
                        End If
                    End If
                Next
            End If
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return result
    End Function

    ''' <summary>
    ''' Closes without saving any settings.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        clsLogger.getInstance.WriteLog(Me.Name, "btnCancel_Click", Nothing, clsLogger.logMode._start)

        Me.Close()
        clsLogger.getInstance.WriteLog(Me.Name, "btnCancel_Click", Nothing, clsLogger.logMode._end)

    End Sub

    ''' <summary>
    ''' Restores the five text boxes from the same keys that btnOK_Click saves, then the radio
    ''' selection, and only then moves the controls, once.
    ''' </summary>
    Private Sub frmCreateDistributionFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        GetDefaultSetting(Application.ProductName, Me.Name, txtCreater.Name, txtCreater)
        GetDefaultSetting(Application.ProductName, Me.Name, txtDistributionFile.Name, txtDistributionFile)
        GetDefaultSetting(Application.ProductName, Me.Name, txtGallery.Name, txtGallery)
        GetDefaultSetting(Application.ProductName, Me.Name, txtTemplate.Name, txtTemplate)
        GetDefaultSetting(Application.ProductName, Me.Name, txtComment.Name, txtComment)

        ' On the first run nothing is stored, so the install-folder button becomes the default.
        If Not zSetRadioButtonDefault(grbDistributionFile) Then
            rbtInstallFolder.Checked = True
        End If
        zSetFormDisplay()

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    ''' <summary>
    ''' The dialog is seeded only when the text has no invalid path characters, because
    ''' zSetFileDialogDefault passes the text to Directory and Substring calls.
    ''' </summary>
    Private Sub btnTemplateRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTemplateRef.Click

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        If Not ContainInvalidPathChar(txtTemplate.Text) Then
            zSetFileDialogDefault(openTemplate, txtTemplate.Text)
        End If

        openTemplate.Filter = "テンプレートファイル(*.igt)|*.igt"
        Dim tmpresultEnum As System.Windows.Forms.DialogResult
        tmpresultEnum = openTemplate.ShowDialog()
        If tmpresultEnum = Windows.Forms.DialogResult.OK _
            Or tmpresultEnum = Windows.Forms.DialogResult.Yes Then
            ' Forward slashes become backslashes so later code that splits on "\" sees every
            ' folder boundary.
            txtTemplate.Text = openTemplate.FileName.Replace("/", "\")
        End If
        openTemplate.Dispose()

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    ''' <summary>
    ''' Same pattern as the template browser, with the save dialog and the .igb filter; the dialog
    ''' is disposed in Finally even when ShowDialog throws.
    ''' </summary>
    Private Sub btnDistributionFileRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDistributionFileRef.Click

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        If Not ContainInvalidPathChar(txtDistributionFile.Text) Then
            zSetFileDialogDefault(saveDistributionFile, txtDistributionFile.Text)
        End If

        Try
            saveDistributionFile.Filter = "配布ファイル(*.igb)|*.igb"
            Dim tmpresultEnum As System.Windows.Forms.DialogResult

            tmpresultEnum = saveDistributionFile.ShowDialog()
            If tmpresultEnum = Windows.Forms.DialogResult.OK _
                Or tmpresultEnum = Windows.Forms.DialogResult.Yes Then
                txtDistributionFile.Text = saveDistributionFile.FileName.Replace("/", "\")
            End If
        Finally
            saveDistributionFile.Dispose()
            clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern for the collection file, with the .ecf filter.
    ''' </summary>
    Private Sub btnGalleryRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGalleryRef.Click

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        If Not ContainInvalidPathChar(txtGallery.Text) Then
            zSetFileDialogDefault(openGallery, txtGallery.Text)
        End If
        Try
            openGallery.Filter = "コレクションファイル(*.ecf)|*.ecf"

            Dim tmpresultEnum As System.Windows.Forms.DialogResult
            tmpresultEnum = openGallery.ShowDialog()
            If tmpresultEnum = Windows.Forms.DialogResult.OK _
                Or tmpresultEnum = Windows.Forms.DialogResult.Yes Then
                txtGallery.Text = openGallery.FileName.Replace("/", "\")
            End If
        Finally
            openGallery.Dispose()
            clsLogger.getInstance.WriteLog(Me.Name, "btnGalleryRef_Click", Nothing, clsLogger.logMode._end)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the four steps in order and stops at the first one that returns False; exceptions are
    ''' not caught here, but Finally re-enables the button in every case.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        clsLogger.getInstance.WriteLog(Me.Name, "btnOK_Click", Nothing, clsLogger.logMode._start)

        Try
            btnOK.Enabled = False
            '入力チェック
            If Not zInputCheck() Then
                Return
            End If
            If Not zCreateDistributionFile() Then
                Return
            End If
            If Not zCopyToWork() Then
                Return
            End If
            If Not zCompressFileOutput() Then
                Return
            End If

            ' Settings are stored only after the archive has been copied, so a failed run keeps
            ' the previous defaults.
            SaveSetting(Application.ProductName, Me.Name, txtCreater.Name, txtCreater.Text)
            SaveSetting(Application.ProductName, Me.Name, txtDistributionFile.Name, txtDistributionFile.Text)
            SaveSetting(Application.ProductName, Me.Name, txtGallery.Name, txtGallery.Text)
            SaveSetting(Application.ProductName, Me.Name, txtTemplate.Name, txtTemplate.Text)
            SaveSetting(Application.ProductName, Me.Name, txtComment.Name, txtComment.Text)
            zReserveRadioButtonSetting(grbDistributionFile)

            ' Checks the path that may now carry the ".igb" added in zInputCheck. An
            ' EFS-encrypted output gets a reminder to decrypt it before handing it out.
            If (File.GetAttributes(txtDistributionFile.Text) And FileAttributes.Encrypted) = FileAttributes.Encrypted Then
                MsgBox("配布ファイルの作成を終了しました。" & Environment.NewLine & _
                    "作成したファイルは暗号化されていますので" & Environment.NewLine & _
                    "ファイルを復号した後、各ユーザーに配布してください。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_WARNING)
            Else
                MsgBox("配布ファイルの作成を終了しました。" & Environment.NewLine & _
                "作成したファイルをユーザーへ配布してください。", MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_INFORMATION)
            End If

            ' The working folder is cleaned after the closing message, once its contents are in
            ' the archive.
            Me.Close()
            CleanDirectory(CG_APP_WORK_PATH)
        Finally
            btnOK.Enabled = True
        End Try
        clsLogger.getInstance.WriteLog(Me.Name, "btnOK_Click", Nothing, clsLogger.logMode._end)

    End Sub

End Class
