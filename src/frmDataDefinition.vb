''' <summary>
''' Dialog that edits one item of the data definition tree and writes it to the Item and ItemList
''' tables.
''' </summary>
Public Class frmDataDefinition
    ''' <summary>
    ''' Chooses between inserting a new Item row with a freshly numbered ID and rewriting the row
    ''' whose keys Load worked out. zSetItemData, zSetPlace, zAfterSetFormData, zRegistData,
    ''' btnOK_Click and the type-change handler all branch on it.
    ''' </summary>
    Public Enum registMode
        add = 1
        update = 2
    End Enum
    ''' <summary>
    ''' Update is the default when SetMode is not called.
    ''' </summary>
    Private _RegMode As registMode = registMode.update

    '共通項目かどうかのステータスを保持
    Public Enum CommonItemType
        ''' <summary>
        ''' Of these values, common is the one the code here branches on. It makes Load switch the
        ''' keys to the referenced item, makes zSetPlace show "共通" and is passed on to frmShareItem.
        ''' </summary>
        notShare = 0
        share = 1
        common = 2
    End Enum
    ''' <summary>
    ''' Stays notShare unless SetCommonItemType is called before the form loads.
    ''' </summary>
    Private _CommonItemType As CommonItemType = CommonItemType.notShare

    '項目追加によるアイテムアドか　ページの追加によるアド化を保持
    Public Enum extendItemType
        ''' <summary>
        ''' Records what kind of extension the dialog adds. It narrows the type list in
        ''' zSetTypeCombo, decides in zSetPlace whether the selected node or its parent is the
        ''' place, and picks which boxes zAfterSetFormData opens. NotExtend takes the general type
        ''' filter.
        ''' </summary>
        NotExtend = 0
        Page = 1
        Genre = 2
        Item = 3
    End Enum
    ''' <summary>
    ''' Stays NotExtend unless SetAddExtendItemType is called, and with NotExtend zAfterSetFormData
    ''' ends with the display order box disabled.
    ''' </summary>
    Private _ext_item_type As extendItemType = extendItemType.NotExtend

    '外部から定義体ツリーを継承(画面間の連携されているかもしれない)
    Private _tvDataDefinition As TreeView

    'フォームの各項目には複数のイベントを紐づけているが、頻繁に動く挙動が邪魔なので
    'イベントを一時的に制御するためのフラグ
    Private _eventFlg As Boolean = False

    ''' <summary>
    ''' Back color of cell (0,0), captured in Load before any recoloring and restored when the user
    ''' switches to a list type.
    ''' </summary>
    Private _dataTable_BackGround_color As Color
    ''' <summary>
    ''' Grid line color, captured in Load. zSetDataList and the type-change handler paint the lines
    ''' with the background color so the grid looks empty.
    ''' </summary>
    Private _dataTable_Grid_color As Color
    ''' <summary>
    ''' Shape key of the item being edited. It is the first part of the node name, or the reference
    ''' shape in common mode, and every query and write in this form filters on it.
    ''' </summary>
    Private _int_shape_ID As Integer
    ''' <summary>
    ''' Item key paired with _int_shape_ID. In add mode zRegistData replaces it with the number from
    ''' zGetNewItemID before the insert, so zInsertItemList then writes its list rows under the new
    ''' item.
    ''' </summary>
    Private _int_item_ID As Integer
    ''' <summary>
    ''' Display order as loaded, converted from the box text at the end of Load. btnOK_Click
    ''' compares the final text with it to choose between a tree refresh and a node rename.
    ''' </summary>
    Private _default_displayOrder As Integer
    ''' <summary>
    ''' The setters must be called before the form is shown, since Load reads their values.
    ''' </summary>
    Public Sub SetAddExtendItemType(ByVal p_mode_add As extendItemType)
        _ext_item_type = p_mode_add
    End Sub
    Public Sub SetMode(ByVal p_mode As registMode)
        _RegMode = p_mode
    End Sub
    Public Sub SetCommonItemType(ByVal p_type As CommonItemType)
        _CommonItemType = p_type
    End Sub
    ''' <summary>
    ''' Load reads SelectedNode, so the tree must be set and have a selection before showing.
    ''' </summary>
    Public Sub setTreeView(ByRef p_tvDataDef As TreeView)
        ' The form keeps this tree. Load, zSetPlace, zAfterSetFormData, zRegistData and
        ' btnOK_Click read its SelectedNode, and btnOK_Click writes back either the node text or
        ' the owning form's refresh flag.
        _tvDataDefinition = p_tvDataDef
    End Sub

    ''' <summary>
    ''' Load runs in a fixed order: the combo and condition list are filled first so zSetItemData
    ''' has entries to select, zSetDataList then reads the selected type, zAfterSetFormData
    ''' overrides the enabled states, and the display order is saved last, once the stored value is
    ''' in its box.
    ''' </summary>
    Private Sub frmDataDefinition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        ' Node names are "shapeID" or "shapeID_itemID". For example, "12_3" gives shape 12 and
        ' item 3, and "12" leaves the item ID at 0. Each part converts implicitly to Integer, so a
        ' non-numeric part throws.
        Dim tmp_strarr_keys() As String = Split(_tvDataDefinition.SelectedNode.Name, "_")
        '図形ID、場合によって項目IDが一緒に連結されている
        _int_shape_ID = tmp_strarr_keys(0)
        If tmp_strarr_keys.Length > 1 Then
            _int_item_ID = tmp_strarr_keys(1)
        End If

        '初期状態のセル色を保存
        _dataTable_Grid_color = dtgDataList.GridColor
        ' The grid starts with its new-row placeholder, so cell (0,0) exists here. Its color and
        ' the grid color are kept so ddlType_SelectedIndexChanged can restore them after hiding
        ' the grid.
        _dataTable_BackGround_color = dtgDataList(0, 0).Style.BackColor

        '共有項目の場合(再利用してるとか共用項目元が大元の選択された項目には紐づいてくること)
        If TypeOf _tvDataDefinition.SelectedNode.Tag Is clsItem Then
            ' A shared item is recognised by the node's tag rather than by the mode passed in.
            ' Nodes whose tag is of another type skip this block and keep the IDs taken from the
            ' name.
            Dim tmp_item As clsItem = _tvDataDefinition.SelectedNode.Tag
            If tmp_item.IsSharedItem Then
                '共有項目を選択された時
                If _CommonItemType = CommonItemType.common Then
                    ' From here on the item row, its list rows and the final write all use the
                    ' referenced keys, so in common mode the dialog reads and saves the source
                    ' item instead of the node's own key.
                    _int_shape_ID = tmp_item.ReferenceShapeID
                    _int_item_ID = tmp_item.ReferenceItemID
                End If
                ' The check box shows the shared state and the button opens frmShareItem. For a
                ' node that is not shared, both stay as the designer left them.
                chkCommon.Checked = True
                btnCommon.Enabled = True
            End If
        End If

        '初期状態でフォームの制御を行っているので
        'フラグを抑止してから値設定⇒項目状態制御を行う
        _eventFlg = False
        '初期状態のコンボ＆リスト群に項目を設定する
        zBeforeSetFormData()
        ' From this point user-driven events apply their rules. zSetItemData still lowers the flag
        ' itself around each stored check and type selection it makes.
        _eventFlg = True

        '現在の値をもとに各項目の状態を制御
        zSetFormData()

        '各項目の状態を設定後に追加設定情報を補正する
        zAfterSetFormData()

        '処理の最後にデフォルトの表示順を退避してデータ更新時にリフレッシュするかを判定する
        _default_displayOrder = txtDisplayOrder.Text
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    ''' <summary>
    ''' Fills the type combo, the place text and the condition list. zSetItemData selects stored
    ''' values from the combo and the list, so this must run before it.
    ''' </summary>
    Private Sub zBeforeSetFormData()
        zSetTypeCombo()
        ' zSetPlace reads the selected node, and in update mode its parent, so both must exist
        ' when the form loads.
        zSetPlace()
        zSetInputCondition()
    End Sub
    ''' <summary>
    ''' The blocks run in order and later assignments win: the mode branch, then the type rules,
    ''' then IsNotEditable, the display-order rule and CanEditNameOnly. The last of these therefore
    ''' override everything above.
    ''' </summary>
    Private Sub zAfterSetFormData()
        'カスタムデータが空欄であればカスタムデータ単位で関連する項目を制御
        If String.Empty.Equals(txtCustomData.Text) Then
            chlInputBox.Enabled = False
            txtLength.Enabled = False
        End If
        ' The range boxes begin closed and open only when a checked condition calls for a range.
        ' The IsNotEditable and CanEditNameOnly blocks further down can close them again.
        txtInputConditionFrom.Enabled = False
        txtInputConditionTo.Enabled = False
        ' IDs 5 and 6 are the conditions zInputCheck validates as numeric and date ranges, so only
        ' they open the range boxes.
        For inputCondition As Integer = 0 To chlInputBox.CheckedItems.Count - 1
            ' Items of the bound list are DataRowView objects, so the ID is read through
            ' row("ID"), and the Or evaluates both comparisons.
            If chlInputBox.CheckedItems(inputCondition).row("ID") = INPUT_CONDITION_NUMERIC_ERROR_BETWEEN Or chlInputBox.CheckedItems(inputCondition).row("ID") = INPUT_CONDITION_DATE_ERROR Then
                txtInputConditionFrom.Enabled = True
                txtInputConditionTo.Enabled = True
                Exit For
            End If
        Next

        '追加モードの場合は項目関連については全てDisableにする
        If _RegMode = registMode.add And _ext_item_type = extendItemType.Item Then
            ' Adding a plain item opens every field, and the type and flag rules below then close
            ' what the chosen type cannot use.
            txtCustomData.Enabled = True
            txtDisplayOrder.Enabled = True
            txtInnerName.Enabled = True
            txtItemName.Enabled = True
            txtLength.Enabled = True
            grbStatus.Enabled = True
            ddlType.Enabled = True
            chlInputBox.Enabled = True

        ElseIf _RegMode = registMode.add And _ext_item_type = extendItemType.Page Then
            ' An extension page is known by its identifier, so it gets the common one.
            txtInnerName.Text = EXTENT_ITEM_COMMON_NAME
            ' For a page extension the inner name is fixed, and custom data and type are locked.
            ' The combo holds only the page type anyway, as zSetTypeCombo filters it.
            txtCustomData.Enabled = False
            txtDisplayOrder.Enabled = True
            txtInnerName.Enabled = False
            txtItemName.Enabled = True
            txtLength.Enabled = True
            grbStatus.Enabled = True
            ddlType.Enabled = False
            chlInputBox.Enabled = False
        ElseIf _RegMode = registMode.add And _ext_item_type = extendItemType.Genre Then
            ' A genre extension is set up like a page, except that the inner name stays editable
            ' and no name is prefilled.
            txtCustomData.Enabled = False
            txtDisplayOrder.Enabled = True
            txtInnerName.Enabled = True
            txtItemName.Enabled = True
            txtLength.Enabled = True
            grbStatus.Enabled = True
            ddlType.Enabled = False
            chlInputBox.Enabled = False
        Else
            '追加モードではないのでそもそも速度targetが存在しうるものは全てDisableに
            txtInnerName.Enabled = False
            ' Reached in update mode and in add mode without an extension. The update in
            ' zRegistData does not write Name, so in update mode the inner name box only displays
            ' the stored value.
            txtCustomData.Enabled = False
            'Button項目は表示順とか表示名とか変更できればいい
            txtDisplayOrder.Enabled = True
            txtItemName.Enabled = True
            ddlType.Enabled = False
            grbStatus.Enabled = True
            ddlType.Enabled = False
            chlInputBox.Enabled = True
        End If
        '選択したタイプによって制御を行う
        If ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_LABEL)) Or ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_FRAME)) Or _
            ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_PAGE)) Or ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_GENRE)) Or _
            ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_PROCESS_INFO)) Or ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_COMMAND_BUTTON)) Then
            ' SelectedValue holds the string ID from the bound table, so each constant is turned
            ' into a string for Equals. Types in this group take neither conditions nor a length,
            ' and a disabled length box also makes zInputCheck skip the length check.
            chlInputBox.Enabled = False
            txtLength.Enabled = False
        ElseIf ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_CHECK_BOX)) Or ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_RADIO_BUTTON)) Or _
        ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_CHECK_TEXT)) Or ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_RADIO_TEXT)) Then
            ' Extended choice types keep their conditions but drop the length. The type-change
            ' handler also resets their length text to "0".
            chlInputBox.Enabled = True
            txtLength.Enabled = False
        Else
            ' Every other type takes both. A type outside the two lists above therefore reopens
            ' the length box even in update mode.
            chlInputBox.Enabled = True
            txtLength.Enabled = True
        End If

        'カスタムデータは空でなければ制御を行う
        If txtCustomData.Enabled And _
            String.Empty.Equals(txtCustomData.Text) Then
            ' The "bp_" prefill keeps the TextChanged prefix warning quiet. zInputCheck still
            ' rejects the bare prefix, so a suffix must be typed.
            txtCustomData.Text = "bp_"
        End If

        'LIstタイプでDDであればリストは選択不能にする
        If ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_COMMAND_BUTTON)) And Not If(TryCast(_tvDataDefinition.SelectedNode.Tag, clsItem), New clsItem).IsDictionaryButton Then
            ' The grid lock for command buttons depends on the node's IsDictionaryButton, and with
            ' a locked grid zRegistData leaves the stored list rows as they are. When the tag is
            ' not a clsItem, a new clsItem is queried, so its initial flag value decides.
            dtgDataList.Enabled = False
        End If
        '核変数項目の場合一部の属性は固定とする
        If If(TryCast(_tvDataDefinition.SelectedNode.Tag, clsItem), New clsItem).IsNotEditable Then
            ' For items marked IsNotEditable the data fields and the Enable and Disable buttons
            ' are locked. Display, Hide and the item name stay as earlier blocks left them, and
            ' the next block decides the display order.
            txtCustomData.Enabled = False
            txtInnerName.Enabled = False
            txtInputConditionFrom.Enabled = False
            txtInputConditionTo.Enabled = False
            txtLength.Enabled = False
            txtPlace.Enabled = False
            rbEnable.Enabled = False
            rbDisable.Enabled = False
            ddlType.Enabled = False
            chlInputBox.Enabled = False
            dtgDataList.Enabled = False
        End If
        '項目追加によるアドは表示順が操作可能
        If _ext_item_type = extendItemType.Genre Or _ext_item_type = extendItemType.Item Then
            ' This rule runs after the mode block, so an update (NotExtend) and a page extension
            ' end with the display order closed. zInputCheck then skips its number check, but
            ' zRegistData still converts the box text.
            txtDisplayOrder.Enabled = True
        Else
            txtDisplayOrder.Enabled = False
        End If
        If If(TryCast(_tvDataDefinition.SelectedNode.Tag, clsItem), New clsItem).CanEditNameOnly Then
            ' Items marked CanEditNameOnly keep only the item name and whatever the display order
            ' rule left open. With the grid disabled, their list rows are not rewritten.
            txtCustomData.Enabled = False
            txtInnerName.Enabled = False
            txtInputConditionFrom.Enabled = False
            txtInputConditionTo.Enabled = False
            txtLength.Enabled = False
            txtPlace.Enabled = False
            grbStatus.Enabled = False
            rbDisable.Enabled = False
            rbDisplay.Enabled = False
            rbEnable.Enabled = False
            rbHide.Enabled = False
            ddlType.Enabled = False
            chlInputBox.Enabled = False
            dtgDataList.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' zSetDataList runs after zSetItemData because it reads the selected type to decide whether
    ''' the grid is usable.
    ''' </summary>
    Private Sub zSetFormData()
        zSetItemData()
        zSetDataList()
    End Sub

    Private Sub zSetInputCondition()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim tmp_dt_subcode As New DataTable
        Dim tmp_dr_subcode As DataRow
        Dim tmp_str_sql As String

        ' Each SubCode becomes an item whose value is the code and whose text is "code:value". For
        ' example, SubCode "5" with Value "x" shows "5:x". IDs stay strings, which the string
        ' comparisons elsewhere rely on.
        tmp_str_sql = " select *  from subcode " & _
                        " where code = 'InputCondition' " & _
                        " order by displayorder"
        tmp_dt_subcode.Clear()
        tmp_dt_subcode.Columns.Add("ID", GetType(String))
        tmp_dt_subcode.Columns.Add("NAME", GetType(String))
        ' SubCode and Value are read with GetString, so every InputCondition row must hold text in
        ' both. Rows arrive in displayorder, which is the order the list shows and the order in
        ' which zRegistData joins the checked IDs.
        Using tmp_odr_subcode = dbAccess.executeQuery(tmp_str_sql)
            While tmp_odr_subcode.Read = True
                tmp_dr_subcode = tmp_dt_subcode.NewRow()
                tmp_dr_subcode.Item("ID") = tmp_odr_subcode.GetString(tmp_odr_subcode.GetOrdinal("SubCode"))
                tmp_dr_subcode.Item("NAME") = tmp_odr_subcode.GetString(tmp_odr_subcode.GetOrdinal("SubCode")) & _
                                              ":" & tmp_odr_subcode.GetString(tmp_odr_subcode.GetOrdinal("Value"))
                ' Rows are added without a duplicate test, so two rows with the same SubCode give
                ' two items, and zSetItemData checks only the first match.
                tmp_dt_subcode.Rows.Add(tmp_dr_subcode)
            End While
            tmp_odr_subcode.Close()
            tmp_dt_subcode.AcceptChanges()
            ' The source is bound after all rows are added. Binding a DataTable makes each item a
            ' DataRowView, which is why the other methods read the ID through row("ID").
            chlInputBox.DataSource = tmp_dt_subcode
            chlInputBox.DisplayMember = "NAME"
            chlInputBox.ValueMember = "ID"
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    ''' <summary>
    ''' Loads the stored list rows into the grid. For types that carry no list, it first disables
    ''' the grid and paints the first cell and the lines in the background color so the grid reads
    ''' as empty.
    ''' </summary>
    Private Sub zSetDataList()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        'データテーブル操作可能なタイプ以外は選択できないように無効扱いにする
        '初期こんぷうっ時点でやる
        If ddlType.SelectedValue <> ITEM_TYPE_LIST_BOX And _
            ddlType.SelectedValue <> ITEM_TYPE_COMBO_BOX And _
            ddlType.SelectedValue <> ITEM_TYPE_RADIO_BUTTON And _
            ddlType.SelectedValue <> ITEM_TYPE_CHECK_BOX And _
            ddlType.SelectedValue <> ITEM_TYPE_COMMAND_BUTTON And _
            ddlType.SelectedValue <> ITEM_TYPE_EXT_COMBO_BOX And _
            ddlType.SelectedValue <> ITEM_TYPE_EXT_RADIO_BUTTON And _
            ddlType.SelectedValue <> ITEM_TYPE_EXT_CHECK_BOX And _
            ddlType.SelectedValue <> ITEM_TYPE_DROPDOWN_LIST And _
            ddlType.SelectedValue <> ITEM_TYPE_MULTI And _
            ddlType.SelectedValue <> ITEM_TYPE_LIST_BOX_SINGLE And _
            ddlType.SelectedValue <> ITEM_TYPE_EXT_CHECK_TEXT And _
            ddlType.SelectedValue <> ITEM_TYPE_EXT_RADIO_TEXT Then
            ' Visual Basic's late binding compares the string ID numerically with each constant. A
            ' disabled grid also tells zRegistData to leave itemList alone, so non-list types do
            ' not rewrite their list rows.
            dtgDataList.Enabled = False
            dtgDataList(0, 0).Style.BackColor = dtgDataList.BackgroundColor
            dtgDataList.GridColor = dtgDataList.BackgroundColor
        End If
        Dim tmp_str_sql As String
        ' Uses the keys Load set, so in common mode these are the referenced item's rows, read in
        ' dispOrder order.
        tmp_str_sql = " select *  from itemList " & _
                      " where shapeID = " & CStr(_int_shape_ID) & " and ItemID = " & _
                      CStr(_int_item_ID) & _
                      " order by dispOrder"
        Using tmp_dr_itemlist = dbAccess.executeQuery(tmp_str_sql)
            While tmp_dr_itemlist.Read = True
                ' A NULL value still adds an empty row, keeping row positions in stored dispOrder
                ' sequence.
                If Not IsDBNull(tmp_dr_itemlist.Item("Value")) Then
                    ' Rows.Add puts each value above the grid's new-row placeholder, so the
                    ' placeholder stays last, which zInsertItemList relies on when it skips a
                    ' final empty row.
                    dtgDataList.Rows.Add(tmp_dr_itemlist.GetString(tmp_dr_itemlist.GetOrdinal("Value")))
                Else
                    dtgDataList.Rows.Add("")
                End If
            End While
            tmp_dr_itemlist.Close()
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    Private Sub zSetPlace()
        ' In update mode the selected node is the item itself, so its parent's path is shown and
        ' that parent must exist.
        If _CommonItemType = CommonItemType.common Then
            '共通項目「として」登録する場合は「共通」とする
            txtPlace.Text = "共通"
        Else
            '新規登録の場合は選択項目そのものを表示階層とする
            If _ext_item_type <> extendItemType.NotExtend And _RegMode = registMode.add Then
                ' When an extension is being added, the selected node is the future parent, so its
                ' own path is the place. FullPath joins the node texts from the root with the
                ' tree's separator.
                txtPlace.Text = _tvDataDefinition.SelectedNode.FullPath()
            Else
                '更新の場合は選択項目の親を航層とする
                txtPlace.Text = _tvDataDefinition.SelectedNode.Parent.FullPath
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the type combo from the Type codes, filtered by the extension mode, so only the types
    ''' allowed for what is being added can be picked.
    ''' </summary>
    Private Sub zSetTypeCombo()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim tmp_dt_sql As New DataTable
        Dim tmp_dr_sql As DataRow
        Dim tmp_str_sql As String
        Dim tmp_str_addsql As String

        ' This reader is opened before the Using block and handed to it, so it is still disposed
        ' on every exit from the block.
        Dim tmp_odr_sql As OleDb.OleDbDataReader

        ' SubCode is text, so int() is applied before comparing. BETWEEN is inclusive, so Item
        ' allows codes 10 to 14 and 22 to 23, and the default excludes 10 to 14.
        If _ext_item_type = extendItemType.Page Then
            'ページ追加によるアドは「test」のみできる仕様
            tmp_str_addsql = " where int(sub.subcode) = " & CStr(ITEM_TYPE_PAGE)
        ElseIf _ext_item_type = extendItemType.Genre Then
            '項目追加によるアド時は「項目名のみ」のみできる仕様
            tmp_str_addsql = " where int(sub.subcode) = " & CStr(ITEM_TYPE_EXT_GENRE)
        ElseIf _ext_item_type = extendItemType.Item Then
            '項目追加によるアド時はcheckboxやcomboboxなどの選択項目は追加できない仕様
            tmp_str_addsql = " where (int(sub.subcode) between " & CStr(ITEM_TYPE_EXT_TEXT) & " and " & CStr(ITEM_TYPE_EXT_RADIO_BUTTON) & _
                                                    ") or (int(sub.subcode) between " & CStr(ITEM_TYPE_EXT_CHECK_TEXT) & _
                                                    " and " & CStr(ITEM_TYPE_EXT_RADIO_TEXT) & ")"
        Else
            '選択項目は「listbox」のみの選択はできず、「roplist,combobox」のいずれかのみ選択するロジックに変更
            tmp_str_addsql = " where not int(sub.subcode) between " & CStr(ITEM_TYPE_EXT_TEXT) & " and " & CStr(ITEM_TYPE_EXT_RADIO_BUTTON)
        End If

        ' The mode filter applies to the derived table named sub, which is why its WHERE clause
        ' refers to sub.subcode. A Page extension gets exactly the page type, and a Genre
        ' extension exactly the genre type.
        tmp_str_sql = " select * from " & _
                            "(Select * from SubCode " & _
                            " where code = 'Type') as sub  " & _
                            tmp_str_addsql & _
                            " order by sub.displayorder"

        tmp_dt_sql.Clear()
        tmp_dt_sql.Columns.Add("ID", GetType(String))
        tmp_dt_sql.Columns.Add("NAME", GetType(String))
        tmp_odr_sql = dbAccess.executeQuery(tmp_str_sql)
        Using tmp_odr_sql
            With tmp_odr_sql
                While .Read = True
                    tmp_dr_sql = tmp_dt_sql.NewRow()
                    tmp_dr_sql.Item("ID") = .GetString(.GetOrdinal("SubCode"))
                    tmp_dr_sql.Item("NAME") = .GetString(.GetOrdinal("SubCode")) & _
                                ":" & .GetString(.GetOrdinal("Value"))
                    tmp_dt_sql.Rows.Add(tmp_dr_sql)
                End While
                .Close()
                tmp_dt_sql.AcceptChanges()
                ' Binding the table can raise SelectedIndexChanged. Load calls this while
                ' _eventFlg is False, so that handler does nothing yet.
                ddlType.DataSource = tmp_dt_sql
                ddlType.DisplayMember = "NAME"
                ddlType.ValueMember = "ID"
            End With
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    ''' <summary>
    ''' In add mode only the status and the length get defaults. In update mode the Item row for the
    ''' current keys fills the boxes, checks the stored conditions, selects the stored type and
    ''' splits the stored range.
    ''' </summary>
    Private Sub zSetItemData()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim tmp_str_sql As String

        ' A length of "0" is written as null by zRegistData.
        If _RegMode = registMode.add Then
            '全てdefault値
            rbEnable.Checked = True
            txtLength.Text = "0"
        Else
            tmp_str_sql = " select *  from item " & _
                          " where shapeid = " & CStr(_int_shape_ID) & " and id = " & CStr(_int_item_ID)

            Dim tmp_InputCondition As String
            Dim tmp_status As String
            Dim tmp_type As Integer
            Dim tmp_format As String
            Dim tmp_array() As String
            Dim i As Integer

            Using tmp_odr_item = dbAccess.executeQuery(tmp_str_sql)
                Try
                    ' Only the first returned row is read. When no row comes back, the boxes keep
                    ' what they held.
                    If tmp_odr_item.Read() Then

                        If Not IsDBNull(tmp_odr_item.Item("Name")) Then
                            '内部名称
                            txtInnerName.Text = tmp_odr_item.Item("Name")
                        End If
                        If Not IsDBNull(tmp_odr_item.Item("DispName")) Then
                            '表示名
                            txtItemName.Text = tmp_odr_item.GetString(tmp_odr_item.GetOrdinal("DispName"))
                        End If
                        If Not IsDBNull(tmp_odr_item.Item("DisplayOrder")) Then
                            '表示順
                            txtDisplayOrder.Text = tmp_odr_item.GetInt32(tmp_odr_item.GetOrdinal("DisplayOrder"))
                        End If
                        If Not IsDBNull(tmp_odr_item.Item("Length")) Then
                            '長さ
                            txtLength.Text = tmp_odr_item.GetInt32(tmp_odr_item.GetOrdinal("Length"))
                        End If
                        If Not IsDBNull(tmp_odr_item.Item("CustomDataName")) Then
                            'カスタムデータ
                            txtCustomData.Text = tmp_odr_item.GetString(tmp_odr_item.GetOrdinal("CustomDataName")).Trim()
                        End If
                        If Not IsDBNull(tmp_odr_item.Item("Attribute")) Then
                            '表示順
                            tmp_status = tmp_odr_item.GetString(tmp_odr_item.GetOrdinal("Attribute"))
                        Else
                            tmp_status = ""
                        End If
                        ' Type is read without a null check, so the row must carry one. Types 9
                        ' and 18 each lock two status buttons.
                        If tmp_odr_item.GetInt32(tmp_odr_item.GetOrdinal("Type")) = ITEM_TYPE_PAGE Then
                            rbDisable.Enabled = False
                            rbDisplay.Enabled = False
                        ElseIf tmp_odr_item.GetInt32(tmp_odr_item.GetOrdinal("Type")) = ITEM_TYPE_EXT_GENRE Then
                            rbDisable.Enabled = False
                            rbHide.Enabled = False
                        End If
                        If Not IsDBNull(tmp_odr_item.Item("InputCondition")) Then
                            '表示順
                            tmp_InputCondition = tmp_odr_item.GetString(tmp_odr_item.GetOrdinal("InputCondition"))
                            ' InputCondition holds space-separated IDs. For example, "1 5" checks
                            ' items 1 and 5, and IDs with no matching item are ignored. The flag
                            ' is dropped so the ItemCheck rules do not reject a stored
                            ' combination.
                            tmp_array = Split(tmp_InputCondition, " ")
                            For i = LBound(tmp_array) To UBound(tmp_array)
                                tmp_InputCondition = tmp_array(i)
                                Dim j As Integer
                                For j = 0 To chlInputBox.Items.Count - 1
                                    '選択されている入力条件を順番に捜査し該当する項目をチェック状態にする
                                    If chlInputBox.Items(j).row("ID").Equals(tmp_InputCondition) Then
                                        _eventFlg = False
                                        chlInputBox.SetItemChecked(j, True)
                                        _eventFlg = True
                                        Exit For
                                    End If
                                Next

                            Next
                        End If
                        ' An empty or unknown Attribute falls back to Display.
                        Select Case tmp_status
                            Case "Enable"
                                rbEnable.Select()
                            Case "Disable"
                                rbDisable.Select()
                            Case "Hide"
                                rbHide.Select()
                            Case Else
                                rbDisplay.Select()
                        End Select

                        tmp_type = tmp_odr_item.GetInt32(tmp_odr_item.GetOrdinal("Type"))
                        Dim tmp_idx As Integer
                        ' If no entry matches the stored type, the selection stays where data
                        ' binding left it.
                        For tmp_idx = 0 To ddlType.Items.Count - 1
                            ' The bound ID is text, so CInt turns it into a number before it is
                            ' compared with the stored integer type.
                            If CInt(ddlType.Items(tmp_idx)("ID")) = tmp_type Then
                                ' The stored type is shown without the reset a user's type change makes, which
                                ' would uncheck the input conditions just loaded.
                                _eventFlg = False
                                ddlType.SelectedIndex = tmp_idx
                                _eventFlg = True
                                Exit For
                            End If
                        Next
                        If Not IsDBNull(tmp_odr_item.Item("format")) Then
                            '入力範囲
                            tmp_format = tmp_odr_item.GetString(tmp_odr_item.GetOrdinal("format"))
                            ' Format is "from~to", for example "10~200". Anything without exactly
                            ' one "~" leaves both boxes empty.
                            tmp_array = Split(tmp_format, "~")
                            If tmp_array.Length = 2 Then
                                txtInputConditionFrom.Text = tmp_array(0)
                                txtInputConditionTo.Text = tmp_array(1)
                            End If
                        End If
                    End If
                Finally
                    ' The Finally closes the reader even when a GetInt32 or GetString call throws,
                    ' before Using disposes it.
                    tmp_odr_item.Close()
                End Try
            End Using
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    ''' <summary>
    ''' Closing here writes nothing, because all saving happens in btnOK_Click.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        '入力内容のチェック
        If zInputCheck() Then
            ' Nothing is written unless every check in zInputCheck passes. A failure leaves the
            ' dialog open with its values.
            zRegistData()

            ' The tree is flagged for refresh on add or when the display order changed; otherwise
            ' only the node text is updated. The tree must sit two parents below a
            ' frmDataMaintenance.
            If Not _default_displayOrder = txtDisplayOrder.Text Or _
                _RegMode = registMode.add Then
                ' Not applies to the whole comparison, and the saved Integer is compared with the
                ' box text after conversion. For example, a loaded 10 with a box still at 10 in
                ' update mode only renames the node, while a box at 12 sets the refresh flag.
                Dim tmp_frm As frmDataMaintenance = _tvDataDefinition.Parent.Parent
                tmp_frm.mustRefresh = True
            Else
                ' Without a refresh, only the node's visible text is set from the item name box.
                _tvDataDefinition.SelectedNode.Text = txtItemName.Text
            End If
            Me.Close()
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, showing that failure's
    ''' message and returning False. Disabled boxes are skipped, so which checks apply depends on
    ''' what zAfterSetFormData and the handlers left open.
    ''' </summary>
    Private Function zInputCheck() As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim i As Integer
        Dim tmp_arr_exclution As ArrayList
        Dim tmp_str_tmp As String
        Dim tmp_str_exclution As String
        Dim tmp_int_displayOrder As Integer
        Dim tmp_int_length As Integer
        Dim tmp_int_from, tmp_int_to As Long
        Dim isOk As Boolean = False

        '内部名称が編集可能な項目において未入力の場合はエラー
        If txtInnerName.Enabled And String.Empty.Equals(txtInnerName.Text) Then
            MsgBox("識別名の値が不正です。" & vbCrLf & "識別名には何らかの名称を登録してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return False
        End If

        ' Only the number format is checked here. MaxLength 4 on the box bounds the digits.
        If txtDisplayOrder.Enabled Then
            tmp_int_displayOrder = 0
            ' Integer.TryParse also accepts a leading sign and surrounding spaces, so the value is
            ' not range-checked here.
            If Not Integer.TryParse(txtDisplayOrder.Text, tmp_int_displayOrder) Then
                MsgBox("表示順の値が不正です。" & vbCrLf & "表示順には0～9999までの数値を入力してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
                Return False
            End If
        End If

        ' Zero and negatives are rejected, and MaxLength 4 bounds the upper end.
        If txtLength.Enabled Then
            ' For example, "0" fails the second test, "12" passes, and an empty box fails the
            ' first.
            If Not Integer.TryParse(txtLength.Text, tmp_int_length) Then
                MsgBox("桁数の値が不正です。" & vbCrLf & "桁数には1～9999までの数値を入力してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
                Return False
            ElseIf tmp_int_length <= 0 Then
                MsgBox("桁数の値が不正です。" & vbCrLf & "桁数には1～" & CStr(Integer.MaxValue) & "までの数値を入力してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
                Return False
            End If
        End If

        '入力条件に日付指定がある場合書式を立替えて有効性を確認する
        For i = 0 To chlInputBox.Items.Count - 1
            If chlInputBox.GetItemChecked(i) Then
                ' When the date condition is checked, each end goes through zDateFormatCheck. An
                ' empty end splits into a single part and fails the part count.
                If INPUT_CONDITION_DATE_ERROR.Equals(chlInputBox.Items(i).row("ID")) Then
                    ' zDateFormatCheck shows its own message, so a failure just returns here.
                    If Not zDateFormatCheck(txtInputConditionFrom.Text) Then Return False
                    ' The upper end is checked only after the lower one passes, so a bad lower end
                    ' is reported first.
                    If Not zDateFormatCheck(txtInputConditionTo.Text) Then Return False
                End If
                '入力条件に数値入力エラーがある場合テキストボックスの中身をチェックし数値チェックを行う
                If INPUT_CONDITION_NUMERIC_ERROR_BETWEEN.Equals(chlInputBox.Items(i).row("ID")) Then
                    ' Both ends must parse as Long. An empty box fails.
                    If Not Long.TryParse(txtInputConditionFrom.Text, tmp_int_from) Or _
                        Not Long.TryParse(txtInputConditionTo.Text, tmp_int_to) Then
                        MsgBox("入力範囲の書式に不備があります。" & vbCrLf & _
                                "入力条件に数値入力エラーを選択している場合は数値を登録してください。", _
                                 MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
                        Return False
                    End If
                End If
            End If
        Next

        'bp_xxxxの形式で入力されているかを確認する
        '空白であることは許容しない
        If txtCustomData.Enabled And String.Empty.Equals(txtCustomData.Text) Then
            ' The name checks run only while the box is enabled, in this order: empty, missing
            ' "bp_" prefix, bare prefix, name already used in the shape, reserved name. For
            ' example, "bp" fails the prefix test, "bp_" fails the length test, and "bp_x" goes on
            ' to the database lookup.
            MsgBox("カスタムデータの名称に不備があります。" & vbCrLf & _
                   "拡張属性を追加する場合は必ずCustomDataの名称を登録してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return False
        ElseIf txtCustomData.Enabled And Not txtCustomData.Text.StartsWith("bp_") Then
            MsgBox("カスタムデータの名称に不備があります。" & vbCrLf & _
                   "拡張属性を追加する場合は必ずbp_xxxxの形式でCustomDataの名称を登録してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return False
        ElseIf txtCustomData.Enabled And txtCustomData.Text.Length = 3 Then
            MsgBox("カスタムデータの名称に不備があります。" & vbCrLf & _
                   "拡張属性を追加する場合は必ずbp_xxxxの形式でCustomDataの名称を登録してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return False
        ElseIf txtCustomData.Enabled AndAlso zExistSameCustomdataNameItem(_int_shape_ID, Trim(txtCustomData.Text)) Then
            ' AndAlso keeps the lookup from running when the box is disabled. The lookup gets the
            ' trimmed name, while the other tests use the text as typed.
            MsgBox("カスタムデータの名称が重複しています。" & vbCrLf & _
               "同一図形内で他の項目ですでに" & txtCustomData.Text & "は使用されています。" & vbCrLf & _
               "他の名称を使用してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return False
        ElseIf txtCustomData.Enabled And zIsSystemCustomdataname(txtCustomData.Text) Then
            ' The reserved-name test ignores case because zIsSystemCustomdataname compares
            ' upper-cased text.
            MsgBox("カスタムデータ名「" & txtCustomData.Text & "」はシステム定義として使用されています。" & vbCrLf & _
               "他の名称を使用してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return False
        End If

        '「入力必須」「登録時重複除外」及び「数値入力」との選択を除き単一のみだが
        '上記以外で複数チェックされていればエラーとする
        tmp_arr_exclution = New ArrayList()
        tmp_str_exclution = ""
        'chlでチェックされていれば入力数をカウントアップする
        For i = 0 To chlInputBox.CheckedItems.Count - 1
            tmp_str_tmp = chlInputBox.CheckedItems(i).row("ID")
            If Not tmp_str_tmp.Equals(INPUT_CONDITION_MUST) And Not tmp_str_tmp.Equals(INPUT_CONDITION_DUPLICATION) Then
                tmp_arr_exclution.Add(chlInputBox.CheckedItems(i).Row("NAME"))
            End If
        Next
        '排他的な設定項目
        If tmp_arr_exclution.Count > 1 Then
            For i = 0 To tmp_arr_exclution.Count - 1
                ' The collected names are joined one per line for the message.
                tmp_str_exclution = tmp_str_exclution & tmp_arr_exclution(i) & vbCrLf
            Next
            MsgBox("下記の入力条件は排他的な項目です。" & vbCrLf & _
                    "いずれか１つだけを設定してください。" & vbCrLf & vbCrLf & tmp_str_exclution, _
                    MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return False
        End If

        '選択項目タイプに応じた入力内容の大抵をチェック
        'データテーブルが1件未満で「1項目目」が空白であればエラー
        If (ddlType.SelectedValue = ITEM_TYPE_EXT_CHECK_BOX Or _
           ddlType.SelectedValue = ITEM_TYPE_EXT_COMBO_BOX Or _
           ddlType.SelectedValue = ITEM_TYPE_EXT_RADIO_BUTTON Or _
           ddlType.SelectedValue = ITEM_TYPE_RADIO_BUTTON Or _
           ddlType.SelectedValue = ITEM_TYPE_CHECK_BOX Or _
           ddlType.SelectedValue = ITEM_TYPE_COMBO_BOX) _
            AndAlso dtgDataList.RowCount = 1 _
            AndAlso CStr(dtgDataList(0, 0).Value) Is Nothing Then
            ' List-like types need at least one value. RowCount 1 with a Nothing first cell means
            ' the grid holds only its new-row placeholder, while entering one value makes RowCount
            ' 2 and passes. AndAlso reads the cell only when RowCount is 1.
            MsgBox("1件以上の有効のデータリストを設定してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return False
        End If
        For i = 0 To chlInputBox.CheckedItems.Count - 1
            tmp_str_tmp = chlInputBox.CheckedItems(i).row("ID")
            Select Case CInt(tmp_str_tmp)
                Case "2"    '未使用はチェックをかけても入力はない
                Case "4"    '選択リストからの入力はデータリストのチェックを入れればいいのでここではするものなし
                Case "5"    '数値入力は押下時のチェックを行う際にチェックする
                Case "6"    '日付入力も押下時
                Case "7"
            End Select
        Next

        isOk = True
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return isOk
    End Function
    ''' <summary>
    ''' True when any item of the shape already uses this exact name.
    ''' </summary>
    Private Function zExistSameCustomdataNameItem(ByVal p_int_shapeID As Integer, ByVal p_str_customDataName As String) As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim tmp_str_sql As String
        Dim tmp_flg_isSame As Boolean
        tmp_str_sql = " Select * from item " & _
                      " where ShapeId = " & p_int_shapeID & " and Customdataname = '" & zSqlText(p_str_customDataName) & "'"
        tmp_flg_isSame = False
        Using tmp_dr_result = dbAccess.executeQuery(tmp_str_sql)
            Try
                ' Any returned row for the shape, whichever item it belongs to, makes the result
                ' True.
                If tmp_dr_result.Read Then
                    tmp_flg_isSame = True
                End If
            Finally
                If tmp_dr_result Is Nothing Then
                    tmp_dr_result.Close()
                End If
            End Try
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return tmp_flg_isSame
    End Function
    ''' <summary>
    ''' Checks one range end in four steps and shows a message and returns False at the first
    ''' failure: three parts split on "/", all integers, a four-digit year with a one- or two-digit
    ''' month and day, and a real calendar date.
    ''' </summary>
    Private Function zDateFormatCheck(ByVal p_str_targetString As String) As Boolean
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim tmp_str_format() As String
        Dim tmp_date_int As Integer
        Dim tmp_bol_result As Boolean

        tmp_bol_result = False

        'アスタリスクで都合いい日付フォーマットと月の形式をチェックする
        tmp_str_format = p_str_targetString.Split(CChar("/"))
        If tmp_str_format.Length <> 3 Then
            MsgBox("入力範囲の書式に不備があります。" & vbCrLf & _
                   "入力条件に日付を指定している場合はyyyy/mm/ddの形式で登録してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return tmp_bol_result
        ElseIf Not Integer.TryParse(tmp_str_format(0), tmp_date_int) _
            Or Not Integer.TryParse(tmp_str_format(1), tmp_date_int) _
            Or Not Integer.TryParse(tmp_str_format(2), tmp_date_int) Then
            MsgBox("入力範囲の書式に不備があります。" & vbCrLf & _
                   "年月日と判断できない無効な数値が存在します。" & vbCrLf & _
                    "yyyy/mm/ddの形式で登録してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return tmp_bol_result
        ElseIf tmp_str_format(0).Length <> 4 Or _
            tmp_str_format(1).Length <> 1 And tmp_str_format(1).Length <> 2 Or _
            tmp_str_format(2).Length <> 1 And tmp_str_format(2).Length <> 2 Then
            ' And binds tighter than Or, so this fails when the year is not four characters, or
            ' the month is neither one nor two characters, or the day is neither. A two-character
            ' year fails here even though it parsed.
            MsgBox("入力範囲の書式に不備があります。" & vbCrLf & _
                   "入力条件に日付を指定している場合はyyyy/mm/ddの形式で登録してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return tmp_bol_result
        End If
        '年月日の数値から実在する日付かを判断する
        If Not IsDate(CInt(tmp_str_format(0)), CInt(tmp_str_format(1)), CInt(tmp_str_format(2))) Then
            MsgBox("入力範囲の書式に不備があります。" & vbCrLf & _
                   "入力条件に日付を指定している場合は有効な年月日を指定してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
            Return tmp_bol_result
        End If

        tmp_bol_result = True
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return tmp_bol_result
    End Function
    ''' <summary>
    ''' Builds one Insert or Update statement from the boxes, runs it, and then rewrites the list
    ''' rows if the grid is enabled. It reads boxes even when they are disabled, so their text must
    ''' still convert.
    ''' </summary>
    Private Sub zRegistData()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim tmp_str_sql As String
        Dim i As Integer
        Dim int_length As Integer
        Dim str_inputCondition As String = ""
        Dim str_format As String = ""
        Dim int_DisplayOrder As Integer
        Dim tmp_str_status As String
        Dim tmp_str_name As String
        Dim tmp_str_type As String
        Dim tmp_str_customdata As String
        Dim tmp_int_shapeID As Integer
        Dim tmp_int_pItem As Integer

        int_length = 0
        tmp_str_name = Trim(txtItemName.Text)
        ' The string ID is turned into an Integer and back into text, so it enters the Update as a
        ' plain number.
        tmp_str_type = CInt(ddlType.SelectedValue)
        ' If no radio is checked, the status falls through to Hide.
        If rbDisable.Checked Then
            tmp_str_status = "Disable"
        ElseIf rbDisplay.Checked Then
            tmp_str_status = "Display"
        ElseIf rbEnable.Checked Then
            tmp_str_status = "Enable"
        Else
            tmp_str_status = "Hide"
        End If

        ' An empty length is treated as 0, which is saved as null.
        If Not String.Empty.Equals(txtLength.Text) Then
            ' A disabled length box is still read. After a type change to an extended choice type
            ' it holds "0", which both statements write as null.
            int_length = CInt(txtLength.Text)
        End If

        '入力条件をチェックし取得する
        For i = 0 To chlInputBox.CheckedItems.Count - 1
            If i = 0 Then
                ' Checked IDs are joined with single spaces in list order, so checked items 2 and
                ' 7 give "2 7", the form zSetItemData splits back on load.
                str_inputCondition = chlInputBox.CheckedItems(i).row("ID")
            Else
                str_inputCondition = str_inputCondition & " " & chlInputBox.CheckedItems(i).row("ID")
            End If
            If i = chlInputBox.CheckedItems.Count - 1 Then
                Exit For
            End If
        Next
        ' A range is saved only when both ends are filled; otherwise Format is written as null.
        If Not String.Empty.Equals(txtInputConditionFrom.Text) And _
           Not String.Empty.Equals(txtInputConditionTo.Text) Then
            ' One filled end alone is dropped, so "10" with an empty upper box saves no range.
            str_format = txtInputConditionFrom.Text & "~" & txtInputConditionTo.Text
        End If
        tmp_str_customdata = txtCustomData.Text

        ' The display order text is converted implicitly, even when its box is disabled.
        int_DisplayOrder = txtDisplayOrder.Text

        '追加の場合上位項目のItemIDとShapeIDを取得する
        If _tvDataDefinition.SelectedNode.Parent Is Nothing Then
            tmp_int_pItem = 0
            tmp_int_shapeID = 0
        Else
            tmp_int_shapeID = DirectCast(_tvDataDefinition.SelectedNode.Tag, clsItem).ShapeID
            tmp_int_pItem = DirectCast(_tvDataDefinition.SelectedNode.Tag, clsItem).ID
        End If

        ' The new ID is taken just before the insert. Genre is fixed at 1 and both reference IDs
        ' at 0.
        If _RegMode = registMode.add Then
            '新規IDを採番する
            _int_item_ID = zGetNewItemID(_int_shape_ID)
            'item新規追加Insert
            tmp_str_sql = "Insert into Item" & _
                          "(ShapeID,ID,Genre,ReferenceShapeID,ReferenceItemID,Type,Name,DispName,Attribute,InputCondition,Format,Length,CustomDataName,DisplayOrder,parentItemShapeID,parentItemID)" & _
                          "Values(" & CStr(_int_shape_ID) & "," & CStr(_int_item_ID) & ",1,0,0," & _
                          ddlType.SelectedValue & _
                          "," & IIf(String.Empty.Equals(txtInnerName.Text), "null", "'" & zSqlText(txtInnerName.Text) & "'") & _
                          "," & IIf(String.Empty.Equals(txtItemName.Text), "null", "'" & zSqlText(txtItemName.Text) & "'") & _
                          "," & IIf(String.Empty.Equals(tmp_str_status), "null", "'" & tmp_str_status & "'") & _
                          "," & IIf(String.Empty.Equals(str_inputCondition), "null", "'" & str_inputCondition & "'") & _
                          "," & IIf(String.Empty.Equals(str_format), "null", "'" & zSqlText(str_format) & "'") & _
                          "," & IIf(int_length = 0, "null", int_length) & _
                          "," & IIf(String.Empty.Equals(tmp_str_customdata), "null", "'" & zSqlText(tmp_str_customdata) & "'") & _
                          "," & IIf(String.Empty.Equals(txtDisplayOrder.Text), "null", int_DisplayOrder) & _
                           "," & IIf(Not (CStr(tmp_int_shapeID) = 0), CStr(tmp_int_shapeID), "null") & _
                           "," & IIf(Not (CStr(tmp_int_pItem) = 0), CStr(tmp_int_pItem), "null") & _
                           ")"

        Else

            ' The update leaves Name and the parent columns unchanged. DispName and Attribute are
            ' always written as strings, even when empty.
            tmp_str_sql = " Update Item " & _
                           " Set Type = " & tmp_str_type & _
                           ",    DispName = '" & zSqlText(tmp_str_name) & "'" & _
                           ",    Attribute = '" & tmp_str_status & "' " & _
                           ",    InputCondition = " & IIf(String.Empty.Equals(str_inputCondition), "null", "'" & str_inputCondition & "'") & _
                           ",    Format = " & IIf(String.Empty.Equals(str_format), "null", "'" & zSqlText(str_format) & "'") & _
                           ",    Length = " & IIf(int_length = 0, "null", int_length) & _
                           ",    CustomDataName = " & IIf(String.Empty.Equals(tmp_str_customdata), "null", "'" & zSqlText(tmp_str_customdata) & "'") & _
                           ",    DisplayOrder = " & int_DisplayOrder & _
                           " Where ShapeID = " & _int_shape_ID & " And ID = " & _int_item_ID

        End If
        ' The item row is written before the list rows. In add mode _int_item_ID already holds the
        ' new ID at this point, so zInsertItemList keys its rows to the new item.
        dbAccess.ExecuteNonQuery(tmp_str_sql, 0)

        'データテーブルのリストがEnableの場合のみ状態の保存を行う
        If dtgDataList.Enabled Then
            zInsertItemList()
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    ''' <summary>
    ''' Replaces the item's list: every stored row for the current keys is deleted, then the grid
    ''' rows are inserted in grid order, so the saved list mirrors the grid.
    ''' </summary>
    Private Sub zInsertItemList()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim tmp_str_sql As String
        Dim i As Integer
        Dim tmp_str_value As String

        '一旦リストを空にする
        dbAccess.ExecuteNonQuery(" delete from itemlist " & _
                     " where shapeid = " & _int_shape_ID & " and itemid = " & _int_item_ID, 0)

        For i = 0 To dtgDataList.RowCount - 1
            ' A last row whose cell is Nothing is the grid's new-row placeholder and is skipped.
            ' Empty rows in between are saved as ''.
            If i = dtgDataList.RowCount - 1 And dtgDataList(0, i).Value Is Nothing Then
                '最下部のセルが未入力の場合は登録しない
                Exit For
            End If
            'Insertを行う(軒並み１件ずつだが内容が重複しないようにする):中身が空の場合は入れないように
            If dtgDataList(0, i).Value Is Nothing Then
                tmp_str_value = String.Empty
            Else
                ' CStr takes whatever the cell holds, and zSqlText then doubles any quotes in it.
                tmp_str_value = CStr(dtgDataList(0, i).Value)
            End If
            ' Columns are set by position. Both numbered columns get i + 1, so three rows are
            ' stored as 1, 2, 3.
            tmp_str_sql = "insert into itemList Values(" & _
                  CStr(_int_shape_ID) & "," & CStr(_int_item_ID) & _
                  "," & (i + 1) & ",null,'" & zSqlText(tmp_str_value) & "'," & (i + 1) & ")"
            ' Each row is written by its own statement.
            dbAccess.ExecuteNonQuery(tmp_str_sql, 0)
        Next
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    Private Function zGetNewItemID(ByVal p_int_shapeID As Integer) As Integer
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim tmp_str_sql As String
        Dim tmp_int_newID As Integer = 1

        ' The new ID is max(ID) + 1 within the shape. For example, existing IDs 1, 2 and 7 give 8.
        ' A shape without items has no maximum, and its first item gets 1.
        tmp_str_sql = "select max(ID) + 1 as maxid from item where shapeid = " & p_int_shapeID

        Using tmp_dr_result = dbAccess.executeQuery(tmp_str_sql)
            Try
                ' AndAlso keeps the null test from running when no row comes back. GetInt32 needs
                ' the maximum plus one to come back as a 32-bit integer.
                If tmp_dr_result.Read AndAlso Not IsDBNull(tmp_dr_result.Item(0)) Then
                    tmp_int_newID = tmp_dr_result.GetInt32(0)
                End If
            Finally
                If tmp_dr_result IsNot Nothing Then
                    tmp_dr_result.Close()
                End If
            End Try
        End Using
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return tmp_int_newID
    End Function
    Private Function zSqlText(ByVal p_str_value As String) As String
        'SQLの文字列リテラル内の単一引用符をエスケープする
        If p_str_value Is Nothing Then
            Return p_str_value
        End If
        ' For example, a'b becomes a''b. Nothing is returned unchanged.
        Return p_str_value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' A rule that refuses a toggle shows its message and exits before the range-box update at the
    ''' end, so the range boxes keep their earlier state.
    ''' </summary>
    Private Sub chlInputBox_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chlInputBox.ItemCheck
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        'アイテムデータベースから変更後のtypeを取得
        Dim i As Integer
        Dim flg As Boolean
        flg = False
        Dim count_checked As Integer = 0
        Dim value As String

        ' While _eventFlg is False the rules below are skipped, so loading stored conditions and
        ' the type-change reset can set any combination. The range-box update after this block
        ' still runs.
        If _eventFlg Then
            '変更操作されたもの自体がデータ重複検索エラーであればエラー
            If chlInputBox.Items(e.Index).row("ID").Equals(INPUT_CONDITION_DUPLICATION) Then
                ' A user toggle of DUPLICATION is refused in either direction. Only code running
                ' with the flag lowered can change it.
                MsgBox("データ重複エラーのチェックは変更できません。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
                ' Assigning CurrentValue back to NewValue cancels the toggle.
                e.NewValue = e.CurrentValue
                Exit Sub
            End If

            '既にリスト内に存在している入力エラー条件以外で操作した項目がcombo,check,rolioであれば複数の操作は行えない
            If Not chlInputBox.Items(e.Index).row("ID").Equals(INPUT_CONDITION_MUST) _
                AndAlso (ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_CHECK_BOX)) Or _
                         ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_COMBO_BOX)) Or _
                         ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_RADIO_BUTTON))) Then
                ' With an extended check, combo or radio type selected, the user may change MUST
                ' and nothing else. ddlType's reset lowers the flag, so it can still clear these
                ' items.
                MsgBox("チェックボックス、コンボボックス、ラジオボタンの場合は入力必須のチェック以外変更できません。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
                e.NewValue = e.CurrentValue
                Exit Sub
            End If

            ' ItemCheck fires before the state changes, so CheckedItems does not yet include the
            ' item being toggled. Only a change to checked is counted, so unchecking is never
            ' blocked here.
            If e.NewValue = CheckState.Checked Then
                If Not chlInputBox.Items(e.Index).row("ID").Equals(INPUT_CONDITION_MUST) _
                        And Not chlInputBox.Items(e.Index).row("ID").Equals(INPUT_CONDITION_DUPLICATION) Then
                    For i = 0 To chlInputBox.CheckedItems.Count - 1
                        If Not chlInputBox.CheckedItems(i).row("ID").Equals(INPUT_CONDITION_MUST) _
                            And Not chlInputBox.CheckedItems(i).row("ID").Equals(INPUT_CONDITION_DUPLICATION) Then
                            ' For example, with MUST and one other condition checked, checking a
                            ' third non-MUST condition counts 1 and is refused. Checking MUST is
                            ' not counted at all.
                            count_checked = count_checked + 1
                        End If
                    Next
                End If
            End If

            '入力必須およびデータ重複を以外のチェック同時選択はNG
            If count_checked > 0 Then
                MsgBox("入力必須およびデータ重複エラー以外は排他的な条件のため、複数同時に設定することはできません。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
                e.NewValue = e.CurrentValue
                Exit Sub
            End If
        End If

        ' The toggled item counts by e.NewValue and the others by GetItemChecked. Example: with 5
        ' checked, unchecking 6 leaves both range boxes enabled.
        For i = 0 To chlInputBox.Items.Count - 1
            value = chlInputBox.Items(i).row("ID")
            '今回選択された項目が文字または数字エラーの場合は他の項目が既に選択されてるかを取得し
            '開始条件、終了条件を操作可能にする
            If value.Equals(INPUT_CONDITION_NUMERIC_ERROR_BETWEEN) Or value.Equals(INPUT_CONDITION_DATE_ERROR) Then
                If value.Equals(chlInputBox.Items(e.Index).row("ID")) And _
                    e.NewValue = CheckState.Checked Then
                    flg = True
                    Exit For
                ElseIf Not value.Equals(chlInputBox.Items(e.Index).row("ID")) And _
                    chlInputBox.GetItemChecked(i) Then
                    flg = True
                    Exit For
                End If
            End If
        Next
        If flg Then
            txtInputConditionFrom.Enabled = True
            txtInputConditionTo.Enabled = True
        Else
            txtInputConditionFrom.Enabled = False
            txtInputConditionTo.Enabled = False
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    ''' <summary>
    ''' Applies a user's type change: it clears every condition, shows or hides the list grid, locks
    ''' or reopens custom data and sets the length box. Load's own selections arrive with the flag
    ''' lowered and do nothing here.
    ''' </summary>
    Private Sub ddlType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlType.SelectedIndexChanged
        If _eventFlg Then
            Dim i As Integer

            '変更が行われたらいったんリセット
            For i = 0 To chlInputBox.Items.Count - 1
                ' The flag is dropped around each uncheck so the ID 3 lock and the exclusivity
                ' rule in chlInputBox_ItemCheck do not cancel the reset.
                _eventFlg = False
                ' Each SetItemChecked call raises ItemCheck, which with the flag lowered still
                ' recomputes the range boxes. Once the loop reaches the last item, every range
                ' condition is unchecked and both boxes end disabled.
                chlInputBox.SetItemChecked(i, False)
                _eventFlg = True
            Next

            ' Non-list types lose their rows and get the hidden look. List types get back the
            ' colors saved in Load.
            If ddlType.SelectedValue <> ITEM_TYPE_LIST_BOX And _
                ddlType.SelectedValue <> ITEM_TYPE_COMBO_BOX And _
                ddlType.SelectedValue <> ITEM_TYPE_RADIO_BUTTON And _
                ddlType.SelectedValue <> ITEM_TYPE_CHECK_BOX And _
                ddlType.SelectedValue <> ITEM_TYPE_COMMAND_BUTTON And _
                ddlType.SelectedValue <> ITEM_TYPE_EXT_COMBO_BOX And _
                ddlType.SelectedValue <> ITEM_TYPE_EXT_RADIO_BUTTON And _
                ddlType.SelectedValue <> ITEM_TYPE_EXT_CHECK_BOX And _
                ddlType.SelectedValue <> ITEM_TYPE_DROPDOWN_LIST And _
                ddlType.SelectedValue <> ITEM_TYPE_LIST_BOX_SINGLE And _
                ddlType.SelectedValue <> ITEM_TYPE_MULTI And _
                ddlType.SelectedValue <> ITEM_TYPE_EXT_CHECK_TEXT And _
                ddlType.SelectedValue <> ITEM_TYPE_EXT_RADIO_TEXT Then
                'table選択いじょうでないことを確認し行と行の削除、および選択不能にする
                dtgDataList.Rows.Clear()
                ' Clearing the rows leaves the grid's new-row placeholder, so cell (0,0) still
                ' exists to be recolored. The stored list rows stay in the database, because the
                ' disabled grid stops zRegistData from calling zInsertItemList.
                dtgDataList.Enabled = False
                dtgDataList(0, 0).Style.BackColor = dtgDataList.BackgroundColor
                dtgDataList.GridColor = dtgDataList.BackgroundColor
            Else
                dtgDataList.Enabled = True
                ' List types get the grid back with the colors Load saved, so any earlier hiding
                ' is undone.
                dtgDataList(0, 0).Style.BackColor = _dataTable_BackGround_color
                dtgDataList.GridColor = _dataTable_Grid_color
            End If

            ' For these types the custom data name is cleared and locked. Other types reopen it
            ' only in add mode.
            If ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_EXT_GENRE)) Or ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_PAGE)) Or _
                ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_FRAME)) Or ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_COMMAND_BUTTON)) Or _
                ddlType.SelectedValue.Equals(CStr(ITEM_TYPE_LABEL)) Then
                ' If the box held text, emptying it raises TextChanged, whose prefix test then
                ' shows the "bp_" warning.
                txtCustomData.Enabled = False
                txtCustomData.Text = String.Empty
            Else
                'detailなどの場合は変更はできないがそれ以外は追加モードの場合変更できる
                '項目追加などの場合はできない
                If _RegMode = registMode.add Then
                    ' In update mode the box keeps its current state, so a type change does not
                    ' open it there.
                    txtCustomData.Enabled = True
                End If
            End If

            'numberであればlength　stringであれば選択可能いずれでもない場合押下不能
            If ddlType.SelectedValue = ITEM_TYPE_EXT_CHECK_BOX Or ddlType.SelectedValue = ITEM_TYPE_EXT_RADIO_BUTTON Or _
                ddlType.SelectedValue = ITEM_TYPE_EXT_CHECK_TEXT Or ddlType.SelectedValue = ITEM_TYPE_EXT_RADIO_TEXT Then
                txtLength.Enabled = False
                ' Setting "0" means zRegistData writes a null length for these types.
                txtLength.Text = CStr(0)
            ElseIf ddlType.SelectedValue = ITEM_TYPE_EXT_COMBO_BOX Or ddlType.SelectedValue = ITEM_TYPE_EXT_MULTI_LINE_TEXT Or _
            ddlType.SelectedValue = ITEM_TYPE_EXT_TEXT Then
                ' Types in neither list keep the length box's enabled state and text as they were.
                txtLength.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on every text change, whether typed or set by code. Typing a name into an empty box
    ''' warns at "b" and again at "bp" before "bp_" is complete, while Load's "bp_" prefill and a
    ''' stored name with the prefix stay silent.
    ''' </summary>
    Private Sub txtCustomData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomData.TextChanged
        'custmDataがbp_で始まらない場合警告
        If Not txtCustomData.Text.StartsWith("bp_") Then
            MsgBox("CustomDataには必ず「bp_」で始まる名称を設定してください。", MsgBoxStyle.Exclamation, CG_DIALOG_TITLE_WARNING)
        End If
    End Sub
    ''' <summary>
    ''' Opens frmShareItem modally on the same tree and disposes it once it closes.
    ''' </summary>
    Private Sub btnCommon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommon.Click
        '共有先確認画面へ遷移
        Using frm = New frmShareItem()
            ' In common mode frmShareItem is told so before it opens.
            If _CommonItemType = CommonItemType.common Then
                frm.SetIsCommonItem(True)
            End If
            frm.setDefinitionTreeview(_tvDataDefinition)
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Reserved custom data names that an item may not take.
    ''' </summary>
    Private Function zIsSystemCustomdataname(p_str_name As String) As Boolean
        ' zInputCheck calls this after the prefix, length and duplicate tests, so it sees only
        ' names that start with "bp_" and are longer than the prefix.
        Dim items() As String = {"bp_DiagramType", "bp_ShapeTypeID", "bp_DiagramID", _
                                 "bp_ShapeNumber", "bp_ShapeName", "bp_ShapeType", "bp_Prefix", "bp_DisplayNumber", _
                                 "bp_StartNumber", "bp_Content", "bp_UsePurpose", "bp_trFlow", "bp_trRisk", "bp_trPrefix", _
                                 "bp_trShapeNumber", "bp_trShapeNumberFull", "bp_RuleClassificationID", "bp_RuleID", "bp_RuleParametersID", _
                                 "bp_RuleParametersValue", "bp_AttachContent", "bp_Department", "bp_DepartmentFull", "bp_AddedDeptName", _
                                 "bp_DetailShapeID", "bp_DetailStartNo", "bp_DetailFinalNo", "bp_ShapeID", "bp_ShapeObjectName", _
                                 "bp_ShapeObjectID", "bp_ShapeAttachObjectID", "bp_ShapeAttachShapeNoFull", "bp_HighClassShapeObjectID", _
                                 "bp_HighClassShapeShapeNoFull", "bp_ShapePhase", "bp_DocumentFileName", "bp_LastUpdateDate", "bp_ilid", _
                                 "bp_ilno", "bp_ilcontent", "bp_ilcause", "bp_ildetail", "bp_ilamount", "bp_iltr"}
        Dim i As Integer
        Dim bol_result As Boolean = False
        ' The scan stops at the first match, and UCase is applied to both sides on each pass.
        For i = 0 To items.Length - 1
            ' The comparison ignores case, so "BP_SHAPEID" matches "bp_ShapeID".
            If UCase(p_str_name).Equals(UCase(items(i))) Then
                bol_result = True
                Exit For
            End If
        Next
        Return bol_result
    End Function

End Class
