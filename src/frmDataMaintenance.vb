' Shows the shapes and their items for the purpose and document type chosen in the drop-downs as a
' tree, rebuilds that tree from the database, and previews the selected item's rectangle over its
' image. Loading fills the three drop-downs while _eventFlg is False, then builds the tree; after
' that, any drop-down change rebuilds it. Shape nodes carry a clsShape in Tag and item nodes a
' clsItem, and the context menu, the edit, delete and drawing code all read those tags. Edits go
' through frmDataDefinition or frmShapeList, which are handed the tree view itself; deletion
' removes database rows recursively and drops the node in place.
Imports System.Data.OleDb
Imports System.IO

Public Class frmDataMaintenance

    Private _clsDB As clsAccessMDB
    ''' <summary>
    ''' Gates the drop-down change handlers. While it is False, filling or refilling a list fires
    ''' SelectedIndexChanged without calling SetShape or rebuilding the tree.
    ''' </summary>
    Private _eventFlg As Boolean = False
    ''' <summary>
    ''' These captions also act as the mode flag. ctxMenu_Opening writes one into ctmNew.Text and
    ''' ctmNew_Click compares that text to choose page, genre or item, so the three strings must
    ''' stay distinct.
    ''' </summary>
    Private Const _EXTEND_ITEM_ADD As String = "拡張項目追加"
    Private Const _EXTEND_GENRE_ADD As String = "拡張分類追加"
    Private Const _EXTEND_PAGE_ADD As String = "拡張タブ追加"
    ''' <summary>
    ''' Starts True so a parameterless zCreateTree call can build. Each successful build sets it
    ''' False; after that, only a forced call or an outside write through mustRefresh leads to a
    ''' rebuild.
    ''' </summary>
    Private _mustRefresh As Boolean = True

    Private Sub frmDataMaintenance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        _eventFlg = False

        ' ツリー表示にコンテキストメニューを関連付ける
        tvItemTree.ContextMenuStrip = Me.ctxMenu

        ' 目的ドロップダウンリストの設定
        SetPurpose(Me.ddlPurpose)

        ' 文書区分ドロップダウンリストの設定
        SetDiagramType(ddlDiagramType)

        ' 項目の設定
        SetShape(Me.ddlPurpose.SelectedValue, Me.ddlDiagramType.SelectedValue, Me.ddlShape)

        ' Events are enabled only after all three lists hold their final selections, so the tree
        ' below is built once, from those values.
        _eventFlg = True

        'ツリーの作成
        zCreateTree(True)

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub mnuXToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Me.Close()

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：zCreateTree
    ' Overview　：ツリー作成
    '----------------------------------------------------------------------------------------------------------
    Private Sub zCreateTree(Optional ByVal p_bl_must As Boolean = False)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim cls_item As clsItem
        Dim cls_shape As clsShape
        Dim dr_tbl As OleDbDataReader
        Dim nd_shape As TreeNode
        Dim nd_item As TreeNode
        Dim an_shape_list() As TreeNode
        Dim s_cre_sql As String
        Dim int_keep_shape As Integer
        Dim s_beforeNo As String = ""
        Dim str_selectNode As String = ""
        Dim str_itemKey As String
        Dim shape As String

        ' The tree is rebuilt when p_bl_must is True or mustRefresh is set. A parameterless call
        ' made after a dialog closes leaves the tree unchanged unless mustRefresh was set True.
        If mustRefresh = False And p_bl_must = False Then
            Exit Sub
        End If
        ' The selected node's key is saved before the tree is cleared so the same node can be
        ' reselected afterwards. Shape nodes are keyed by shape ID and item nodes by
        ' "shapeID_itemID".
        If Not tvItemTree.SelectedNode Is Nothing Then
            str_selectNode = tvItemTree.SelectedNode.Name
        End If

        ' ツリーをクリアする
        tvItemTree.Nodes.Clear()

        ' When ddlShape has entries, the query is narrowed to the chosen shape; with an empty
        ' list, every shape for the purpose and document type is listed.
        If ddlShape.Items.Count <> 0 Then
            shape = "       and item.shapeid = " & ddlShape.SelectedValue
        Else
            shape = ""
        End If

        ' itsh joins items to shapes of the chosen purpose and document type, keeping shapes that
        ' have a list display name plus the shape named 'Diagram'. it2 supplies the name of a
        ' referenced item as SecondeName. admincontrol is matched on shape type and an item name:
        ' types 10–14, 22 and 23 map to 'ExtItem' with itemType 10, and type 18 maps to
        ' 'ExtClassification'. Rows are kept when CanEdit is -1 or no admin row matched.
        s_cre_sql = _
                " select itsh.*,adm.*,it2.DispName as SecondeName " & _
                " from ((select * " & _
                "       from item,shape " & _
                "       where shape.PurposeID = " & Me.ddlPurpose.SelectedValue & _
                "       and shape.DiagramTypeID = " & Me.ddlDiagramType.SelectedValue & _
                shape & _
                "       and item.shapeid = shape.ID" & _
                "       and (shape.listdispname is not null" & _
                "          or shape.name = 'Diagram') " & _
                ") as itsh " & _
                "       left outer join item as it2 " & _
                "       on  itsh.referenceShapeid = it2.shapeID" & _
                "       and itsh.referenceItemID = it2.ID)" & _
                "       left outer join admincontrol as adm " & _
                "       on itsh.shape.shapetypeid = adm.shapetypeid " & _
                "       and switch(itsh.item.type in (10,11,12,13,14,22,23),'ExtItem',itsh.item.type in (18),'ExtClassification',true, itsh.item.name) = adm.itemname " & _
                "       and iif(itsh.item.type in (10,11,12,13,14,22,23),10,itsh.item.type) = adm.itemType " & _
                " where (adm.CanEdit = -1 " & _
                "    or adm.CanEdit  is null) " & _
                " order by itsh.shape.displayOrder," & _
                "          itsh.shape.uniqueNo," & _
                "          itsh.item.ParentItemShapeID," & _
                "          itsh.item.parentitemID," & _
                "          adm.displayOrder," & _
                "          itsh.item.DisplayOrder," & _
                "          itsh.item.ID"
        ' The loop depends on the ORDER BY: rows of one shape must arrive together, and a parent
        ' item's row must come before its children so the parent lookup below can find it.
        dr_tbl = dbAccess.executeQuery(s_cre_sql)
        Try
            While dr_tbl.Read
                ' int_keep_shape starts at 0 and holds the previous row's shape ID, so a new shape
                ' node is opened each time shape.id changes from one row to the next.
                If int_keep_shape <> dr_tbl.GetInt32(dr_tbl.GetOrdinal("shape.id")) Then
                    ' Because of the WHERE clause, a null ListDispName here means the row is for
                    ' the 'Diagram' shape, so that node is labelled with the shape's Name.
                    If IsDBNull(dr_tbl.Item("ListDispName")) Then
                        ' 図形ノード追加
                        nd_shape = tvItemTree.Nodes.Add(dr_tbl.GetInt32(dr_tbl.GetOrdinal("shape.id")), dr_tbl.GetString(dr_tbl.GetOrdinal("shape.Name")))
                    Else
                        ' 図形ノード追加
                        nd_shape = tvItemTree.Nodes.Add(dr_tbl.GetInt32(dr_tbl.GetOrdinal("shape.id")), dr_tbl.GetString(dr_tbl.GetOrdinal("ListDispName")))
                    End If
                    int_keep_shape = dr_tbl.GetInt32(dr_tbl.GetOrdinal("shape.id"))
                    cls_shape = New clsShape
                    cls_shape.ID = int_keep_shape
                    cls_shape.TypeID = dr_tbl.Item("itsh.ShapeTypeID")
                    ' clsShape をノードのデータに持たせる
                    nd_shape.Tag = cls_shape
                End If
                ' One clsItem is built per row. Null columns get fallbacks: "NoName" for names,
                ' and 0 for reference IDs, where 0 means the item references nothing.
                cls_item = New clsItem
                cls_item.TYPE = dr_tbl.GetInt32(dr_tbl.GetOrdinal("Type"))
                cls_item.ShapeID = dr_tbl.GetInt32(dr_tbl.GetOrdinal("shape.id"))
                cls_item.ID = dr_tbl.GetInt32(dr_tbl.GetOrdinal("item.id"))
                If Not IsDBNull(dr_tbl.Item("item.name")) Then
                    cls_item.Name = dr_tbl.GetString(dr_tbl.GetOrdinal("item.name"))
                Else
                    cls_item.Name = "NoName"
                End If
                ' The item's own dispname wins. Failing that, the referenced item's name is used;
                ' for example, a shared item with a null dispname shows the name of the item it
                ' points to.
                If Not IsDBNull(dr_tbl.Item("dispname")) Then
                    cls_item.DispName = dr_tbl.GetString(dr_tbl.GetOrdinal("dispname"))
                ElseIf Not IsDBNull(dr_tbl.Item("SecondeName")) Then
                    cls_item.DispName = dr_tbl.GetString(dr_tbl.GetOrdinal("SecondeName"))
                Else
                    cls_item.DispName = "NoName"
                End If
                If Not IsDBNull(dr_tbl.Item("ReferenceShapeID")) Then
                    cls_item.ReferenceShapeID = CInt(dr_tbl.Item("ReferenceShapeID"))
                Else
                    cls_item.ReferenceShapeID = 0
                End If
                If Not IsDBNull(dr_tbl.Item("ReferenceItemID")) Then
                    cls_item.ReferenceItemID = CInt(dr_tbl.Item("ReferenceItemID"))
                Else
                    cls_item.ReferenceItemID = 0
                End If
                ' These flags come from the admincontrol outer join and are null when no admin row
                ' matched, in which case the fallbacks are used.
                If Not IsDBNull(dr_tbl.Item("CanEditNameOnly")) Then
                    cls_item.CanEditNameOnly = CBool(dr_tbl.Item("CanEditNameOnly"))
                Else
                    cls_item.CanEditNameOnly = Nothing
                End If
                If Not IsDBNull(dr_tbl.Item("IsDictionaryButton")) Then
                    cls_item.IsDictionaryButton = CBool(dr_tbl.Item("IsDictionaryButton"))
                Else
                    cls_item.IsDictionaryButton = False
                End If
                If Not IsDBNull(dr_tbl.Item("NotEditable")) Then
                    cls_item.IsNotEditable = CBool(dr_tbl.Item("NotEditable"))
                Else
                    cls_item.IsNotEditable = Nothing
                End If
                If Not IsDBNull(dr_tbl.Item("OrderEdit")) Then
                    cls_item.CanEditOrder = CBool(dr_tbl.Item("OrderEdit"))
                Else
                    cls_item.CanEditOrder = Nothing
                End If

                If Not IsDBNull(dr_tbl.Item("ImageName")) Then
                    cls_item.ImageName = CStr(dr_tbl.Item("ImageName"))
                End If

                ' 項目ノード追加
                If IsDBNull(dr_tbl.Item("ParentItemShapeID")) Then
                    nd_item = nd_shape.Nodes.Add(cls_item.ShapeID & "_" & cls_item.ID, cls_item.DispName)
                Else
                    ' The parent's key is built the same way item nodes are keyed, so for example
                    ' parent shape 3 and parent item 7 give "3_7". Find searches the whole tree,
                    ' and element 0 is the first match.
                    str_itemKey = dr_tbl.Item("ParentItemShapeID") & "_" & dr_tbl.Item("ParentItemID")
                    an_shape_list = tvItemTree.Nodes.Find(str_itemKey, True)

                    nd_item = an_shape_list(0).Nodes.Add(cls_item.ShapeID & "_" & cls_item.ID, cls_item.DispName)
                End If
                ' Items that reference another item are shown in green-yellow.
                If cls_item.ReferenceItemID <> 0 Then
                    nd_item.ForeColor = Color.GreenYellow
                End If
                If Not IsDBNull(dr_tbl.Item("positionX")) Then
                    cls_item.X = dr_tbl.Item("positionX")
                End If
                If Not IsDBNull(dr_tbl.Item("positionY")) Then
                    cls_item.Y = dr_tbl.Item("positionY")
                End If
                If Not IsDBNull(dr_tbl.Item("Width")) Then
                    cls_item.Width = dr_tbl.Item("Width")
                End If
                If Not IsDBNull(dr_tbl.Item("Height")) Then
                    cls_item.Height = dr_tbl.Item("Height")
                End If
                ' clsItem をノードのデータに持たせる
                nd_item.Tag = cls_item

                '拡張項目の文字色設定
                If IsExtItemNode(nd_item, True) Then
                    nd_item.ForeColor = Color.Blue
                End If

            End While

            ' 選択済み項目
            If Not String.Empty.Equals(str_selectNode) Then
                ' The saved node is reselected only when its key matches exactly one node in the
                ' rebuilt tree.
                If tvItemTree.Nodes.Find(str_selectNode, True).Length = 1 Then
                    tvItemTree.SelectedNode = tvItemTree.Nodes.Find(str_selectNode, True)(0)
                End If
            End If
            '初回描画ダイアログを表示
            If tvItemTree.TopNode Is Nothing = False Then
                If tvItemTree.TopNode.Nodes.Count <> 0 Then
                    If TypeOf tvItemTree.TopNode.Nodes.Item(0).Tag Is clsItem Then
                        Call zDrawImage(tvItemTree.TopNode.Nodes.Item(0).Tag)
                    End If
                End If
            End If
            ' Cleared only after a complete build. If an exception occurs, the flag keeps its
            ' value and a later parameterless call rebuilds again.
            mustRefresh = False

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' The error is shown, then passed on to the caller; the Finally block closes the
            ' reader on both paths.
            Throw ex
        Finally
            If Not dr_tbl Is Nothing Then
                dr_tbl.Close()
            End If
        End Try

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    ''' <summary>
    ''' Public, so code outside this form can mark the tree as stale; zCreateTree reads it and
    ''' clears it after a build.
    ''' </summary>
    Public Property mustRefresh() As Boolean
        Get
            Return _mustRefresh
        End Get
        Set(ByVal Value As Boolean)
            _mustRefresh = Value
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：ddlPurpose_SelectedIndexChanged
    ' Overview　：目的ドロップダウンリスト値変更時処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub ddlPurpose_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlPurpose.SelectedIndexChanged
        If _eventFlg = True Then

            ' Events are off while SetShape refills ddlShape, so ddlShape's own handler does not
            ' rebuild against a half-filled list; one forced rebuild follows instead.
            _eventFlg = False
            ' 項目の設定
            SetShape(Me.ddlPurpose.SelectedValue, Me.ddlDiagramType.SelectedValue, Me.ddlShape)
            _eventFlg = True

            ' ツリーの作成
            zCreateTree(True)
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：ddlDiagramType_SelectedIndexChanged
    ' Overview　：文書区分ドロップダウンリスト値変更時処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub ddlDiagramType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlDiagramType.SelectedIndexChanged
        If _eventFlg = True Then

            ' Same sequence as the purpose handler: refill the shape list with events off, then
            ' make one forced rebuild.
            _eventFlg = False
            ' 項目の設定
            SetShape(Me.ddlPurpose.SelectedValue, Me.ddlDiagramType.SelectedValue, Me.ddlShape)
            _eventFlg = True

            ' ツリーの作成
            zCreateTree(True)
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：ctxMenu_Opening
    ' Overview　：コンテキストメニュー表示処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub ctxMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxMenu.Opening
        Dim s_type As String

        ' Every entry is hidden first, so each opening shows only what the selected node allows,
        ' whatever was visible last time.
        ctmChange.Visible = False
        ctmNew.Visible = False
        ctmDelete.Visible = False
        ctmShareItemChange.Visible = False
        ctmShapeList.Visible = False

        ' With no node selected there is nothing to offer, so the menu does not open.
        If tvItemTree.SelectedNode Is Nothing Then
            e.Cancel = True
            Return
        End If
        If TypeOf tvItemTree.SelectedNode.Tag Is clsItem Then
            ' TYPE is turned into a string here, so the comparisons below are against the
            ' constants' string forms.
            s_type = CType(tvItemTree.SelectedNode.Tag, clsItem).TYPE
            ctmChange.Visible = True
            If IsExtItemNode(tvItemTree.SelectedNode, True) = True Then
                ' TYPE is compared as a string here. A type 9 node offers to add a genre and to
                ' delete, and a type 18 node offers to add an item and to delete. Any other
                ' extension node offers delete only.
                If CStr(ITEM_TYPE_PAGE).Equals(s_type) Then
                    ctmNew.Text = _EXTEND_GENRE_ADD
                    ctmNew.Visible = True
                    ctmDelete.Visible = True
                ElseIf CStr(ITEM_TYPE_EXT_GENRE).Equals(s_type) Then
                    ctmNew.Text = _EXTEND_ITEM_ADD
                    ctmNew.Visible = True
                    ctmDelete.Visible = True
                Else
                    ctmDelete.Visible = True
                End If
            Else
                ' A regular item that references another item also offers the shared-item change.
                If Not CType(tvItemTree.SelectedNode.Tag, clsItem).ReferenceItemID = 0 Then
                    ctmShareItemChange.Visible = True
                End If
            End If
        ElseIf TypeOf tvItemTree.SelectedNode.Tag Is clsShape Then
            ctmShapeList.Visible = True
            ' A shape node offers to add an extension page at its top level.
            ctmNew.Text = _EXTEND_PAGE_ADD
            ctmNew.Visible = True
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：ctmChange_Click
    ' Overview　：項目・データリスト定義変更処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub ctmChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctmChange.Click
        Dim s_type As String

        Try

            ' Root nodes are shapes and are not edited here. Exiting inside Try still runs
            ' Finally, so zCreateTree is called on this path too.
            If tvItemTree.SelectedNode.Parent Is Nothing Then
                Exit Sub
            End If

            ' The extension kind and the share mode must be set before ShowDialog. The dialog
            ' reads the selected node from the tree view it is given.
            Using clsFrmDataDefinition As New frmDataDefinition

                If IsExtItemNode(tvItemTree.SelectedNode, True) = True Then
                    s_type = CType(tvItemTree.SelectedNode.Tag, clsItem).TYPE
                    If s_type.Equals(CStr(ITEM_TYPE_PAGE)) Then
                        clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Page)
                    ElseIf s_type.Equals(CStr(ITEM_TYPE_EXT_GENRE)) Then
                        clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Genre)
                    Else
                        clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Item)
                    End If
                End If
                ' Only root nodes hold a clsShape, and those have already exited above, so Tag is
                ' a clsItem here.
                If Not CType(tvItemTree.SelectedNode.Tag, clsItem).ReferenceItemID = 0 Then
                    clsFrmDataDefinition.SetCommonItemType(frmDataDefinition.CommonItemType.share)
                End If
                clsFrmDataDefinition.setTreeView(tvItemTree)

                clsFrmDataDefinition.ShowDialog()
            End Using
        Finally
            ' Parameterless, so the tree is rebuilt only if mustRefresh was set True while the
            ' dialog was open.
            zCreateTree()
        End Try


    End Sub

    ''' <summary>
    ''' Opens the definition dialog in common mode for the selected node. No tree rebuild follows
    ''' this dialog.
    ''' </summary>
    Private Sub ctmShareItemChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctmShareItemChange.Click

        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Using clsFrmDataDefinition As New frmDataDefinition
            clsFrmDataDefinition.setTreeView(tvItemTree)
            clsFrmDataDefinition.SetCommonItemType(frmDataDefinition.CommonItemType.common)
            clsFrmDataDefinition.ShowDialog()
        End Using

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)

    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：tvItemTree_DoubleClick
    ' Overview　：ツリービューダブルクリックイベント処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub tvItemTree_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvItemTree.DoubleClick

        Dim s_type As String

        ' Same setup as ctmChange_Click, but without the share mode and without a Try/Finally
        ' block.
        If tvItemTree.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If tvItemTree.SelectedNode.Parent Is Nothing Then
            Exit Sub
        End If

        Using clsFrmDataDefinition As New frmDataDefinition

            If IsExtItemNode(tvItemTree.SelectedNode, True) = True Then
                s_type = CType(tvItemTree.SelectedNode.Tag, clsItem).TYPE
                If s_type.Equals(CStr(ITEM_TYPE_PAGE)) Then
                    clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Page)
                ElseIf s_type.Equals(CStr(ITEM_TYPE_EXT_GENRE)) Then
                    clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Genre)
                Else
                    clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Item)
                End If
            End If
            clsFrmDataDefinition.setTreeView(tvItemTree)

            clsFrmDataDefinition.ShowDialog()
            zCreateTree()
        End Using


    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：btnOK_Click
    ' Overview　：OKボタンクリック（閉じる）処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The database connection is closed before the form closes; the F5 handler shows how to
        ' reconnect.
        dbAccess.close()
        Me.Close()
    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：ctmNew_Click
    ' Overview　：追加メニュークリック処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub ctmNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctmNew.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Using clsFrmDataDefinition As New frmDataDefinition
            ' The extension kind is recovered from the caption that ctxMenu_Opening set on ctmNew
            ' for the selected node.
            clsFrmDataDefinition.SetMode(frmDataDefinition.registMode.add)
            If ctmNew.Text = _EXTEND_PAGE_ADD Then
                clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Page)
            ElseIf ctmNew.Text = _EXTEND_GENRE_ADD Then
                clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Genre)
            Else
                clsFrmDataDefinition.SetAddExtendItemType(frmDataDefinition.extendItemType.Item)
            End If
            clsFrmDataDefinition.setTreeView(tvItemTree)
            ' The forced rebuild after the dialog ignores mustRefresh, so a newly added row
            ' appears whether or not anything set the flag.
            clsFrmDataDefinition.ShowDialog()

            ' ツリーの作成
            zCreateTree(True)
        End Using

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：btnEdit_Click
    ' Overview　：編集ボタンクリック処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        ' ツリーの選択がない場合終了
        If tvItemTree.SelectedNode Is Nothing Then
            ' With nothing selected there is nothing to edit.
            Exit Sub
        End If
        ' 選択している階層且つ図形の場合終了
        If tvItemTree.SelectedNode.Parent Is Nothing Then
            Exit Sub
        End If

        ' Unlike the double-click path, no extension kind or share mode is set here before the
        ' dialog opens.
        Using clsFrmDataDefinition As New frmDataDefinition
            clsFrmDataDefinition.setTreeView(tvItemTree)
            clsFrmDataDefinition.ShowDialog()
            zCreateTree()
        End Using
    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：ctmDelete_Click
    ' Overview　：削除メニュークリック処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub ctmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctmDelete.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        ' The Delete entry is shown only for extension item nodes, so Tag is a clsItem here.
        Dim p_item As clsItem = CType(tvItemTree.SelectedNode.Tag, clsItem)
        Dim p_str_title As String = tvItemTree.SelectedNode.Text

        ' Pages and genres get a warning that lower elements go too, because zDeleteItem removes
        ' the whole subtree from the database.
        If p_item.TYPE = ITEM_TYPE_EXT_GENRE Or p_item.TYPE = ITEM_TYPE_PAGE Then
            If MsgBox("「" & p_str_title & "」を削除すると下位の要素も削除されます。" & vbCrLf & "削除しますか？", MsgBoxStyle.OkCancel, CG_DIALOG_TITLE_INFORMATION) = MsgBoxResult.Ok Then
                zDeleteItem(tvItemTree.SelectedNode)
                ' The node is removed from the tree directly instead of rebuilding, so mustRefresh
                ' is left untouched.
                tvItemTree.SelectedNode.Remove()
            End If
        Else
            If MsgBox("「" & p_str_title & "」を削除しますか？", MsgBoxStyle.OkCancel, CG_DIALOG_TITLE_INFORMATION) = MsgBoxResult.Ok Then
                zDeleteItem(tvItemTree.SelectedNode)
                tvItemTree.SelectedNode.Remove()
            End If
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    '----------------------------------------------------------------------------------------------------------
    ' Name    　：zDeleteItem
    ' Overview　：項目・データリスト削除処理
    '----------------------------------------------------------------------------------------------------------
    Private Sub zDeleteItem(ByRef p_node_target As TreeNode)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        Dim p_int_cnt_item As Integer
        Dim p_cls_item As clsItem
        Dim p_str_checksql As String

        ' 子ノード削除
        For p_int_cnt_item = 0 To p_node_target.Nodes.Count - 1
            ' Recurses into children first, so a subtree's rows are deleted bottom-up before the
            ' node's own rows. Every node in the subtree must carry a clsItem tag.
            zDeleteItem(p_node_target.Nodes(p_int_cnt_item))
        Next

        With p_node_target
            p_cls_item = CType(.Tag, clsItem)

            ' For the node "5_12", this deletes the itemlist rows with ShapeID 5 and ItemID 12,
            ' then item 12 of shape 5. The order is itemlist first, then item.
            p_str_checksql = _
                " delete from itemlist " & _
                " where ShapeID = " & p_cls_item.ShapeID & _
                " And ItemID = " & p_cls_item.ID
            dbAccess.ExecuteNonQuery(p_str_checksql, 0)

            p_str_checksql = _
                " delete from item " & _
                " where ShapeID = " & p_cls_item.ShapeID & _
                " And ID = " & p_cls_item.ID
            dbAccess.ExecuteNonQuery(p_str_checksql, 0)
        End With
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub tvItemTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvItemTree.AfterSelect
        Dim cls_item As clsItem
        ' Selecting a shape node previews its first child item; selecting an item previews the
        ' item itself. A shape with no children leaves cls_item as Nothing, and nothing is drawn.
        If tvItemTree.SelectedNode.Parent Is Nothing Then
            If Not tvItemTree.SelectedNode.FirstNode Is Nothing Then
                cls_item = CType(tvItemTree.SelectedNode.FirstNode.Tag, clsItem)
            End If
        Else
            cls_item = CType(tvItemTree.SelectedNode.Tag, clsItem)
        End If
        If cls_item Is Nothing = False Then
            Call zDrawImage(cls_item)
        End If
    End Sub

    Private Sub zDrawImage(ByVal p_cls_item As clsItem)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        ' The black outline is drawn straight onto the control's surface and is not stored, so any
        ' repaint of picImageBox removes it.
        Using l_gra As Graphics = Me.picImageBox.CreateGraphics, l_pen As New Pen(Brushes.Black)
            l_gra.DrawRectangle(l_pen, p_cls_item.X, p_cls_item.Y, p_cls_item.Width, p_cls_item.Height)
        End Using
        ' The picture shown before is let go once another one replaces it.
        Dim l_img_before As Image = Me.picImageBox.Image
        If p_cls_item.ImageName Is Nothing = False Then
            ' The configuration folder is checked before the image folder. When the file exists in
            ' neither, the current image stays in place.
            If System.IO.File.Exists(Path.Combine(CG_APP_CONF_PATH, p_cls_item.ImageName)) Then
                ' The bytes are read whole and decoded from a memory stream, so the image file
                ' itself is not left open.
                Me.picImageBox.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(Path.Combine(CG_APP_CONF_PATH, p_cls_item.ImageName))))
            ElseIf System.IO.File.Exists(Path.Combine(CG_APP_IMAGE_PATH, p_cls_item.ImageName)) Then
                Me.picImageBox.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(Path.Combine(CG_APP_IMAGE_PATH, p_cls_item.ImageName))))
            End If
        End If
        If l_img_before IsNot Nothing AndAlso l_img_before IsNot Me.picImageBox.Image Then l_img_before.Dispose()
    End Sub

    Private Sub picImageBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImageBox.Paint
        Dim p_cls_item As clsItem

        ' On every repaint, the selected item's bounds are outlined in red, 3 pixels wide, over
        ' the image; shape nodes draw nothing.
        If tvItemTree.SelectedNode Is Nothing = False AndAlso TypeOf (tvItemTree.SelectedNode.Tag) Is clsItem Then
            p_cls_item = tvItemTree.SelectedNode.Tag
            Using l_pen As New Pen(Brushes.Red, 3)
                e.Graphics.DrawRectangle(l_pen, p_cls_item.X, p_cls_item.Y, p_cls_item.Width, p_cls_item.Height)
            End Using
        End If
    End Sub

    Private Sub tvItemTree_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvItemTree.KeyDown
        ' F5 reconnects to the database and forces a full rebuild.
        If e.KeyValue = Keys.F5 Then '5がついても反応
            ' Closing and reopening the connection happen before the forced rebuild so that the
            ' rebuild queries through the new connection.
            dbAccess.close()
            dbAccess.connect(Nothing)
            zCreateTree(True)
        End If
    End Sub

    Private Sub picImageBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImageBox.MouseDown
        ' Stores the press point in picture-box coordinates.
        _startx = e.Location.X
        _starty = e.Location.Y
    End Sub

    Private Sub picImageBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImageBox.MouseUp
        ' Stores the release point to pair with the press point stored by picImageBox_MouseDown.
        _endX = e.Location.X
        _endY = e.Location.Y


    End Sub

    Private Sub ctmShapeList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctmShapeList.Click
        Using clsFrmShapeList As New frmShapeList
            ' This menu entry is shown only for shape nodes, so the Tag passed here is the node's
            ' clsShape.
            clsFrmShapeList.makeForm(tvItemTree.SelectedNode.Tag)
            clsFrmShapeList.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Last mouse press and release positions on picImageBox, written by its MouseDown and MouseUp
    ''' handlers.
    ''' </summary>
    Private _startx As Integer
    Private _starty As Integer
    Private _endX As Integer
    Private _endY As Integer

    Private Sub ddlShape_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlShape.SelectedIndexChanged
        ' A new shape choice rebuilds the tree, narrowed to that shape. The flag check stops the
        ' refills done by SetShape from triggering a rebuild.
        If _eventFlg = True Then
            ' ツリーの作成
            zCreateTree(True)
        End If
    End Sub


End Class
