' Reads and writes string values in the Windows registry, with the hive chosen through the regRoot
' enum and turned into a Microsoft.Win32.Registry root key by a private helper. Both public
' functions log their start and end through clsLogger. A read of a missing subkey gives Nothing
' instead of raising an error. A write creates the subkey when it is absent and, on a permission
' error, shows a message box and returns False.
Option Strict On
Option Explicit On

Imports Microsoft.Win32

Module modRegistryAccess

    ''' <summary>
    ''' Each of the five members maps to one Registry root in zGetRegKeyFromRegRoot, so an integer
    ''' outside 0 to 4 cast to this type resolves to no key.
    ''' </summary>
    Public Enum regRoot
        _hkey_class_root = 0
        _hkey_current_user = 1
        _hkey_local_machine = 2
        _hkey_users = 3
        _hkey_current_config = 4
    End Enum


    '***************************************************************
    '機能
    'レジストリより文字列を取得
    '
    '戻り値： 文字列
    '
    '***************************************************************
    Public Function GetStringValue(ByVal p_registory As regRoot, _
                                    ByVal p_str_registoryPath As String, _
                                    ByVal p_str_target As String) As String
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim v_regKey As RegistryKey = zGetRegKeyFromRegRoot(p_registory)

        ' The subkey is opened read-only, so no write right is needed; a path that does not exist
        ' gives Nothing rather than an exception, which the check below turns into a Nothing
        ' result.
        Dim v_regSubKey As RegistryKey = v_regKey.OpenSubKey(p_str_registoryPath, False)

        '取得した値の戻り
        If Not v_regSubKey Is Nothing Then
            ' A missing value name yields Nothing from GetValue, and CStr passes that through as
            ' Nothing; a non-string value such as a DWORD comes back as its text form.
            GetStringValue = CStr(v_regSubKey.GetValue(p_str_target))
            ' Only the opened subkey is closed; the root keys come from the shared Registry
            ' fields.
            v_regSubKey.Close()
        Else
            GetStringValue = Nothing
        End If

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Function

    '***************************************************************
    '機能
    'レジストリルートより、レジストリキーに変換する
    '
    '戻り値： RegistryKey
    '
    '***************************************************************
    Private Function zGetRegKeyFromRegRoot(ByVal p_regRoot As regRoot) As RegistryKey
        ' Any value not matched by these five branches falls through to Nothing.
        If p_regRoot = regRoot._hkey_class_root Then
            zGetRegKeyFromRegRoot = Registry.ClassesRoot
        ElseIf p_regRoot = regRoot._hkey_current_config Then
            zGetRegKeyFromRegRoot = Registry.CurrentConfig
        ElseIf p_regRoot = regRoot._hkey_current_user Then
            zGetRegKeyFromRegRoot = Registry.CurrentUser
        ElseIf p_regRoot = regRoot._hkey_local_machine Then
            zGetRegKeyFromRegRoot = Registry.LocalMachine
        ElseIf p_regRoot = regRoot._hkey_users Then
            zGetRegKeyFromRegRoot = Registry.Users
        Else
            zGetRegKeyFromRegRoot = Nothing
        End If
    End Function

    '***************************************************************
    '機能
    'レジストリに文字列および文字列化できるオブジェクトを書き込む
    '
    '戻り値： True[成功]
    '         False[失敗]
    '***************************************************************
    Public Function WriteStringValue(ByVal p_registory As regRoot, _
                                        ByVal p_str_registoryPath As String, _
                                        ByVal p_str_target As String, _
                                        ByVal p_str_value As String) As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        ' Starting at False means any exit before the assignment after SetValue reports failure.
        WriteStringValue = False

        Try
            Dim v_regKey As RegistryKey = zGetRegKeyFromRegRoot(p_registory)

            ' レジストリが存在しないときは、作成する
            Dim v_regSubKey As RegistryKey = v_regKey.CreateSubKey(p_str_registoryPath)

            ' Passing a String to SetValue stores the value as a registry string.
            v_regSubKey.SetValue(p_str_target, p_str_value)
            v_regSubKey.Close()

            WriteStringValue = True

        Catch ex As Exception When TypeOf ex Is System.Security.SecurityException OrElse TypeOf ex Is UnauthorizedAccessException
            ' A missing right to the key is caught here. The user sees the key path, the full
            ' exception goes to the log, and the result stays False.
            MsgBox("レジストリへのアクセスに失敗しました。" + vbCrLf + "下記のレジストリに対する" + _
                   "アクセスや変更の権限が足りない可能性があります。" + vbCrLf + p_str_registoryPath, _
                    MsgBoxStyle.OkOnly, modConst.CG_DIALOG_TITLE_ERROR)

            ' ログ出力

            clsLogger.getInstance.WriteLog(ex.ToString, clsLogger.logMode._error)

            WriteStringValue = False
        End Try

        ' Exceptions other than the two caught above leave the function before this line, so no
        ' end entry is logged for them.
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Function

End Module
