' Represents one distribution package, a zip archive named by path, and moves its contents into
' the application's folders. GetDistributionInfo extracts only the distribution info entry into
' the work folder on its first call and caches the resulting clsDistributionInfo. Load first uses
' zCanLoad to confirm that no target configuration file is open. It then extracts the configData/
' entries into a cleared work folder, writes the product version and build number into the
' extracted definition database through the shared dbAccess object, and replaces the configuration
' folder with that extracted copy. Both paths clear the shared work folder before extracting.
Imports ProDMAdministratorkit.modConst
Imports ProDMAdministratorkit.modCommon

Public Class clsDistributionFile

    Private _fileName As String
    Private _distributionInfo As clsDistributionInfo
    Private _defaultIgs As Boolean = False

    Public Sub New(p_str_fileName As String, Optional ByVal p_bool_isDefaultIgs As Boolean = False)
        _fileName = p_str_fileName
        _defaultIgs = p_bool_isDefaultIgs
    End Sub


    Public Function IsDefaultIgs() As Boolean
        Return _defaultIgs
    End Function


    Friend Sub setDistributionInfo(p_cls_distributionInfo As clsDistributionInfo)
        _distributionInfo = p_cls_distributionInfo
    End Sub


    ''' <summary>
    ''' Returns the literal "default" for the default package and otherwise returns the stored name
    ''' unchanged.
    ''' </summary>
    Friend Function GetDistributionFileShowName() As String
        If IsDefaultIgs() Then
            Return "default"
        End If
        Return _fileName
    End Function


    Friend Function GetDistributionFileFullPath() As String
        Return _fileName
    End Function


    Friend Function GetDistributionInfo() As clsDistributionInfo
        Dim readOptions As New Ionic.Zip.ReadOptions
        ' Extraction happens once. Later calls, and any object preset with setDistributionInfo,
        ' skip the archive entirely.
        If IsNothing(_distributionInfo) Then
            CleanDirectory(CG_APP_WORK_PATH)
            ' Entry names are decoded with the system default code page, so the name comparisons
            ' below match archives that stored names in that encoding.
            readOptions.Encoding = Text.Encoding.Default
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(_fileName, readOptions)
                zip.ExtractExistingFile = Ionic.Zip.ExtractExistingFileAction.OverwriteSilently
                For i As Integer = 0 To zip.Count - 1

                    ' The match is exact and case-sensitive, and only the first match is
                    ' extracted. If nothing matches, the work folder stays empty, yet the object
                    ' below is still built on that path.
                    If zip.Item(i).FileName = CG_DISTRIBUTION_INFO_FILE Then
                        zip.Item(i).Extract(CG_APP_WORK_PATH)
                        Exit For
                    End If

                Next
            End Using
            Me._distributionInfo = New clsDistributionInfo(System.IO.Path.Combine(CG_APP_WORK_PATH, CG_DISTRIBUTION_INFO_FILE))
        End If
        Return _distributionInfo
    End Function


    Friend Function Load() As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim zipEntry As Ionic.Zip.ZipEntry
        Dim readOptions As New Ionic.Zip.ReadOptions
        Dim result As Boolean = False
        If zCanLoad() Then
            readOptions.Encoding = Text.Encoding.Default
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(_fileName, readOptions)
                CleanDirectory(CG_APP_WORK_PATH)
                zip.ExtractExistingFile = Ionic.Zip.ExtractExistingFileAction.OverwriteSilently
                For Each zipEntry In zip
                    ' Compares the first 11 characters case-insensitively. "configData/conf/a.mdb"
                    ' and "ConfigData/x" qualify; "other/configData/x" does not.
                    If LCase(Left(zipEntry.FileName, Len("configData/"))).Equals("configdata/") Then
                        ' Skips entries whose names resolve outside the work folder, such as
                        ' "configData/../../x".
                        If zIsInsideDirectory(CG_APP_WORK_PATH, zipEntry.FileName) Then
                            zipEntry.Extract(CG_APP_WORK_PATH)
                        End If
                    End If
                Next
                System.Threading.Thread.Sleep(100)
                ' Opens the extracted copy under the work folder, not the live configuration, so
                ' the version stamp travels with the files copied below.
                dbAccess.connect(System.IO.Path.Combine(System.IO.Path.Combine(CG_APP_WORK_PATH, CG_CONFIG_DIR_NAME), CG_DEFINITION_FILE))
                ' The update runs when the reader is created. The returned reader is not kept, and
                ' the version and build values are concatenated directly into the SQL text.
                dbAccess.executeQuery("update subcode set value3='" & CG_PRODUCT_VERSION & "',value4='" & CG_BUILD_NO & "' where Code = 'LOCALIZE' and SubCode = '1020'")
                ' Clearing the connection means that later dbAccess calls without a path reconnect
                ' to the default configuration file, which the next steps replace.
                dbAccess.close()
                System.Threading.Thread.Sleep(100)
                ' The configuration folder is emptied and then refilled from the extracted copy
                ' with overwrite. This happens after the database is closed but while the archive
                ' is still open.
                CleanDirectory(CG_APP_CONF_PATH)
                My.Computer.FileSystem.CopyDirectory(System.IO.Path.Combine(CG_APP_WORK_PATH, CG_CONFIG_DIR_NAME), CG_APP_CONF_PATH, True)
            End Using
            result = True
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return result
    End Function


    Private Function zIsInsideDirectory(ByVal p_str_baseDir As String, ByVal p_str_entryName As String) As Boolean
        ' An empty base falls back to the current directory. The trailing separator stops
        ' "C:\work" from accepting "C:\work2\x". With base "C:\work\", the entry
        ' "configData/../../x" resolves to "C:\x" and is rejected.
        Dim basePath As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(p_str_baseDir), ".", p_str_baseDir))
        If Not basePath.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            basePath &= System.IO.Path.DirectorySeparatorChar
        End If
        Dim entryPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(basePath, p_str_entryName.Replace("/"c, System.IO.Path.DirectorySeparatorChar)))
        Return entryPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function


    Private Function zCanLoad() As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim zipEntry As Ionic.Zip.ZipEntry
        Dim targetPath As String
        Dim readOptions As New Ionic.Zip.ReadOptions
        Dim result As Boolean = True
        readOptions.Encoding = Text.Encoding.Default
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(_fileName, readOptions)
            For Each zipEntry In zip
                If LCase(Left(zipEntry.FileName, Len("configData/"))).Equals("configdata/") Then
                    ' Maps each configData/ entry to its location under CG_APP_PATH by replacing
                    ' "/" with the platform separator.
                    targetPath = System.IO.Path.Combine(CG_APP_PATH, Replace(zipEntry.FileName, "/", System.IO.Path.DirectorySeparatorChar))
                    'This program updates distributionInfo.xml and the config files.
                    'If a file is opened by Windows Explorer, the distribution file can not be imported.
                    If IsOpen(targetPath) Then
                        ' The scan stops at the first open file, so each attempt reports only one
                        ' path in the warning dialog, and Load extracts nothing.
                        result = False
                        MsgBox("システムで使用するファイルが開かれているため、取り込みできません。" & vbCrLf _
                               & "下記のファイルを閉じた後、再度取り込み処理を実行してください。" & vbCrLf _
                               & targetPath, MsgBoxStyle.OkOnly, CG_DIALOG_TITLE_WARNING)
                        Exit For
                    End If
                End If
            Next
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return result
    End Function
End Class
