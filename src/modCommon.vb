''' <summary>
''' Shared helpers used across the forms. dbAccess exposes one lazily created clsAccessMDB, which
''' SetPurpose, SetDiagramType and SetShape query to fill ComboBoxes through an ID/NAME DataTable.
''' The other routines check path characters, calendar dates, tree nodes and locked files, clean a
''' directory recursively, filter digits and read a registry setting. The path check and the cleaner
''' depend on CG_INVALID_PATH_CHARS and CG_APP_WORK_PATH from modConst. Many routines write start
''' and end entries through clsLogger around their work.
''' </summary>
Module modCommon
    Private _clsDB As clsAccessMDB
    ''' <summary>
    ''' データベースアクセス用クラス内包
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property dbAccess() As clsAccessMDB
        Get
            ' Created on the first read and reused afterwards, so every caller shares one
            ' clsAccessMDB instance.
            If _clsDB Is Nothing Then
                _clsDB = New clsAccessMDB
            End If
            dbAccess = _clsDB
        End Get
    End Property
    ''' <summary>
    ''' パスの中に無効な文字(?"<>|)が含まれているかどうか
    ''' </summary>
    ''' <param name="p_str_check"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ContainInvalidPathChar(ByVal p_str_check As String) As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim l_int_i As Integer
        ' An empty string returns False; p_str_check must not be Nothing because IndexOf is called
        ' on it.
        ContainInvalidPathChar = False
        ' Walks CG_INVALID_PATH_CHARS and stops at the first character found, so "a/b" returns
        ' True on the first entry.
        For l_int_i = LBound(CG_INVALID_PATH_CHARS) To UBound(CG_INVALID_PATH_CHARS)
            If p_str_check.IndexOf(CG_INVALID_PATH_CHARS(l_int_i)) >= 0 Then
                ContainInvalidPathChar = True
                Exit For
            End If
        Next


    End Function
    ''' <summary>
    ''' ディレクトリをクリーニングします
    ''' </summary>
    ''' <param name="p_str_dir"></param>
    ''' <remarks></remarks>
    Friend Sub CleanDirectory(ByVal p_str_dir As String)
        ' Empties p_str_dir depth-first: first the files, then each subdirectory by recursion,
        ' then the directory itself. CG_APP_WORK_PATH is emptied but kept. A path that does not
        ' exist is ignored.
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        If System.IO.Directory.Exists(p_str_dir) Then
            Dim l_str_path As String
            Dim l_ary_file() As String = System.IO.Directory.GetFiles(p_str_dir)
            Dim l_fi As System.IO.FileInfo
            Dim l_di As System.IO.DirectoryInfo
            Dim l_str_dirName As String
            For Each l_str_path In l_ary_file
                l_fi = New System.IO.FileInfo(l_str_path)
                ' File.Delete refuses read-only files, so that attribute is replaced by Normal
                ' first.
                If (l_fi.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                    l_fi.Attributes = System.IO.FileAttributes.Normal
                End If
                Call System.IO.File.Delete(l_str_path)
            Next
            Dim l_ary_dir() As String = System.IO.Directory.GetDirectories(p_str_dir)
            For Each l_str_dirName In l_ary_dir
                Call CleanDirectory(l_str_dirName)
            Next

            l_di = New System.IO.DirectoryInfo(p_str_dir)
            If (l_di.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                ' Replacing all attributes with Directory clears ReadOnly so the folder can be
                ' deleted.
                l_di.Attributes = System.IO.FileAttributes.Directory
            End If
            ' Plain string comparison: the work folder is kept only when passed exactly as
            ' CG_APP_WORK_PATH builds it, for example without a trailing backslash. Its subfolders
            ' are still removed by the recursive calls.
            If p_str_dir <> CG_APP_WORK_PATH Then
                Call l_di.Delete(True)
            End If
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    ''' <summary>
    ''' 入力が有効な日付かを判定します
    ''' </summary>
    ''' <param name="iYear"></param>
    ''' <param name="iMonth"></param>
    ''' <param name="iDay"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsDate(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal iDay As Integer) As Boolean
        Dim Days As Integer
        ' Year and month are checked first because DaysInMonth throws for a year outside 1 to 9999
        ' or a month outside 1 to 12.
        If iYear < DateTime.MinValue.Year OrElse iYear > DateTime.MaxValue.Year Then
            Return False
        End If
        If iMonth < DateTime.MinValue.Month OrElse iMonth > DateTime.MaxValue.Month Then
            Return False
        End If
        ' The upper day bound depends on month and leap year: February of a non-leap year gives
        ' 28, so day 29 returns False and day 28 returns True.
        Days = DateTime.DaysInMonth(iYear, iMonth)
        If iDay < DateTime.MinValue.Day OrElse iDay > Days Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' True when the node's clsItem has type ITEM_TYPE_PAGE and the upper-cased first seven
    ''' characters of its Name equal EXTENT_ITEM_COMMON_NAME, or otherwise when the parent node is
    ''' drawn in blue. A Tag of Nothing leaves the decision to the parent colour; a Tag of another
    ''' type makes CType throw.
    ''' </summary>
    Public Function IsExtItemNode(ByRef p_node As TreeNode, Optional ByRef p_bl_rerun As Boolean = True) As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim l_cls_item As clsItem
        IsExtItemNode = False
        l_cls_item = CType(p_node.Tag, clsItem)
        If Not l_cls_item Is Nothing Then
            IsExtItemNode = False
            If l_cls_item.TYPE = ITEM_TYPE_PAGE AndAlso l_cls_item.Name.Length >= 5 Then
                If EXTENT_ITEM_COMMON_NAME.Equals(UCase(Left(l_cls_item.Name, 7))) Then
                    IsExtItemNode = True
                End If
            End If
        End If
        If IsExtItemNode = False AndAlso Not p_node.Parent Is Nothing Then
            ' Only the direct parent is consulted, not higher ancestors.
            If p_node.Parent.ForeColor = Color.Blue Then
                IsExtItemNode = True
            End If
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Function


    ''' <summary>
    ''' Loads purposes whose DeleteFlag is 0, in displayOrder, into an ID/NAME DataTable and binds
    ''' it so the list shows NAME and SelectedValue gives the Int32 ID. GetInt32 and GetString need
    ''' both columns non-null with those types.
    ''' </summary>
    Public Sub SetPurpose(ByRef p_ddl_target As ComboBox)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim l_str_query As String
        Dim l_dt_table As New DataTable
        Dim l_dr_addRow As DataRow

        l_str_query = "select * from purpose where DeleteFlag = 0 order by displayOrder"

        l_dt_table.Clear()
        l_dt_table.Columns.Add("ID", GetType(System.Int32))
        l_dt_table.Columns.Add("NAME", GetType(System.String))
        Using rd As OleDb.OleDbDataReader = dbAccess.executeQuery(l_str_query)
            Do While rd.Read
                l_dr_addRow = l_dt_table.NewRow
                l_dr_addRow.Item("ID") = rd.GetInt32(rd.GetOrdinal("ID"))
                l_dr_addRow.Item("NAME") = rd.GetString(rd.GetOrdinal("NAME"))
                l_dt_table.Rows.Add(l_dr_addRow)
            Loop

            rd.Close()

            l_dt_table.AcceptChanges()
            p_ddl_target.DataSource = l_dt_table
            p_ddl_target.DisplayMember = "NAME"
            p_ddl_target.ValueMember = "ID"
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    ''' <summary>
    ''' Same binding as SetPurpose over every DiagramType row, with no deleted filter and no ORDER
    ''' BY, so the row order is left to the database.
    ''' </summary>
    Public Sub SetDiagramType(ByRef p_ddl_target As ComboBox)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim l_str_query As String
        Dim l_dt_table As New DataTable
        Dim l_dr_addRow As DataRow

        l_str_query = "select * from DiagramType"

        l_dt_table.Clear()
        l_dt_table.Columns.Add("ID", GetType(System.Int32))
        l_dt_table.Columns.Add("NAME", GetType(System.String))
        Using rd As OleDb.OleDbDataReader = dbAccess.executeQuery(l_str_query)
            Do While rd.Read
                l_dr_addRow = l_dt_table.NewRow
                l_dr_addRow.Item("ID") = rd.GetInt32(rd.GetOrdinal("ID"))
                l_dr_addRow.Item("NAME") = rd.GetString(rd.GetOrdinal("NAME"))
                l_dt_table.Rows.Add(l_dr_addRow)
            Loop

            rd.Close()

            l_dt_table.AcceptChanges()
            p_ddl_target.DataSource = l_dt_table
            p_ddl_target.DisplayMember = "NAME"
            p_ddl_target.ValueMember = "ID"
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    ''' <summary>
    ''' Lists shapes of the given diagram type and purpose that are not deleted, have at least one
    ''' item row, and either have a non-empty list name or are named Diagram. The result is bound as
    ''' ID/NAME like SetPurpose.
    ''' </summary>
    Public Sub SetShape(ByVal p_str_purposeId As String, ByVal p_str_diagramID As String, ByRef p_ddl_target As ComboBox)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim l_str_query As String
        Dim l_dt_table As New DataTable
        Dim l_dr_addRow As DataRow
        Dim l_int_purposeId As Integer
        Dim l_int_diagramID As Integer

        ' TryParse leaves 0 on failure, so an empty or non-numeric ID filters on 0 instead of
        ' raising an error.
        Integer.TryParse(p_str_purposeId, l_int_purposeId)
        Integer.TryParse(p_str_diagramID, l_int_diagramID)

        l_str_query = " select distinct id,name,DisplayOrder " & _
                      " from shape " & _
                      " where DiagramTypeID = " & l_int_diagramID & _
                      " and purposeid = " & _
                              " " & l_int_purposeId & _
                      " and ((listdispname is not null " & _
                      "   and listdispname <> '') " & _
                      " or name = 'Diagram' ) " & _
                      " and deleteflag = 0 " & _
                      " and exists( select * from item " & _
                      "            where shape.id = item.shapeid) " & _
                      " order by DisplayOrder"
        l_dt_table.Clear()
        l_dt_table.Columns.Add("ID", GetType(System.Int32))
        l_dt_table.Columns.Add("NAME", GetType(System.String))
        Using rd As OleDb.OleDbDataReader = dbAccess.executeQuery(l_str_query)
            Do While rd.Read
                l_dr_addRow = l_dt_table.NewRow
                l_dr_addRow.Item("ID") = rd.GetInt32(rd.GetOrdinal("ID"))
                l_dr_addRow.Item("NAME") = rd.GetString(rd.GetOrdinal("NAME"))
                l_dt_table.Rows.Add(l_dr_addRow)
            Loop

            rd.Close()

            l_dt_table.AcceptChanges()
            p_ddl_target.DataSource = l_dt_table
            p_ddl_target.DisplayMember = "NAME"
            p_ddl_target.ValueMember = "ID"
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    ''' <summary>
    ''' Keeps only the ASCII digits 0 to 9, in order: "A1-2b3" gives "123", and text without digits
    ''' gives an empty string.
    ''' </summary>
    Public Function ExtractNumber(ByVal p_str_target As String) As String
        Dim l_int_i As Integer
        Dim l_str_ret As String = ""

        Dim l_str_number As String = "0123456789"


        For l_int_i = 0 To p_str_target.Length - 1
            If l_str_number.IndexOf(p_str_target.Chars(l_int_i)) > -1 Then
                l_str_ret = l_str_ret & p_str_target.Chars(l_int_i)
            End If
        Next

        Return l_str_ret

    End Function
    ''' <summary>
    ''' レジストリから保存されている設定値を取得する
    ''' </summary>
    ''' <param name="p_str_appNm"></param>
    ''' <param name="p_str_sectionNm"></param>
    ''' <param name="p_str_key"></param>
    ''' <param name="p_dia_control"></param>
    ''' <remarks></remarks>
    Friend Sub GetDefaultSetting(ByRef p_str_appNm As String, _
                                 ByVal p_str_sectionNm As String, _
                                 ByVal p_str_key As String, _
                                 ByVal p_dia_control As Control)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim l_str_setting As String
        ' GetSetting reads the Visual Basic program-settings area of the current user's registry;
        ' the empty default means a missing key leaves the control's Text unchanged.
        l_str_setting = GetSetting(p_str_appNm, p_str_sectionNm, p_str_key, "")
        If l_str_setting <> "" Then
            p_dia_control.Text = l_str_setting
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    ''' <summary>
    ''' ファイルが開かれているか確認する
    ''' </summary>
    ''' <param name="p_str_fileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsOpen(ByVal p_str_fileName As String) As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        IsOpen = False
        ' GetTempFileName creates an empty temporary file; it is deleted on both branches so its
        ' name can serve as a free rename target.
        Dim l_str_tmp As String = IO.Path.GetTempFileName

        If Not System.IO.File.Exists(p_str_fileName) Then
            System.IO.File.Delete(l_str_tmp)
            IsOpen = False
        Else
            Try
                System.IO.File.Delete(l_str_tmp)
                ' A file held open by another process cannot be renamed, so an IOException from
                ' either Move is taken as open. A successful round trip puts the file back under
                ' its own name. Other exception types are not caught here.
                System.IO.File.Move(p_str_fileName, l_str_tmp)
                System.IO.File.Move(l_str_tmp, p_str_fileName)
            Catch ex As System.IO.IOException
                IsOpen = True
            End Try
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Function

End Module
