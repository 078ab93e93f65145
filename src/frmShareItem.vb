''' <summary>
''' Lists the display paths of items that share a reference target with the clsItem on the selected
''' node of a definition TreeView. The caller must supply the TreeView through
''' setDefinitionTreeview, and may call SetIsCommonItem, before the form loads, because Load reads
''' the selected node at once. Load passes control to zSetShareItemListView, which queries the
''' matching items and adds one ListView row per item. The recursive zGetPath builds the text of
''' each row.
''' </summary>
Public Class frmShareItem
    Dim _tvDataDefinition As TreeView
    Dim _clsItem As clsItem
    Dim _isCommonItem As Boolean = False
    ''' <summary>
    '''  TreeView　をセットする
    ''' </summary>
    ''' <param name="p_tv_def"></param>
    ''' <remarks></remarks>
    Public Sub setDefinitionTreeview(ByVal p_tv_def As TreeView)
        _tvDataDefinition = p_tv_def
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Public Sub SetIsCommonItem(ByVal p_bl_common As Boolean)
        _isCommonItem = p_bl_common
    End Sub

    Private Sub frmShareItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Requires a selected node; when its Tag is not a clsItem the list stays empty.
        If TypeOf _tvDataDefinition.SelectedNode.Tag Is clsItem Then
            _clsItem = CType(_tvDataDefinition.SelectedNode.Tag, clsItem)
            zSetShareItemListView()
        End If
    End Sub

    Private Sub zSetShareItemListView()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim l_int_i As Integer
        Dim l_cls_selectedItem As clsItem
        Dim l_cls_item As clsItem
        Dim l_ary_item As New ArrayList
        Dim l_str_query As String
        l_cls_selectedItem = CType(_tvDataDefinition.SelectedNode.Tag, clsItem)
        If Not _isCommonItem Then
            ' Items with the same ReferenceShapeID and ReferenceItemID; the NOT covers only the
            ' ShapeID/ID pair, which excludes the selected item itself.
            l_str_query = " select *" & _
                          " from item " & _
                          " where " & _
                          " not (shapeid = " & l_cls_selectedItem.ShapeID & _
                          "            and id = " & l_cls_selectedItem.ID & _
                          ")" & _
                          "            and referenceShapeID = " & l_cls_selectedItem.ReferenceShapeID & _
                          "            and referenceItemID = " & l_cls_selectedItem.ReferenceItemID
        Else
            ' Self-join: i1 is the referenced item and i2 is every item pointing at it, so nothing
            ' is listed unless the referenced row exists; the selected item is not excluded here.
            l_str_query = " select i2.*" & _
                          " from item as i1,item as i2 " & _
                          " where i1.shapeID = " & l_cls_selectedItem.ReferenceShapeID & _
                          " and i1.id = " & l_cls_selectedItem.ReferenceItemID & _
                          " and i1.shapeID = i2.referenceShapeID" & _
                          " and i1.id = i2.referenceItemID"
        End If
        ' Only ShapeID and ID are kept; rows are buffered and this reader is disposed before
        ' zGetPath runs its own queries through dbAccess.
        Using rd As OleDb.OleDbDataReader = dbAccess.executeQuery(l_str_query)
            Do While rd.Read
                l_cls_item = New clsItem
                l_cls_item.ShapeID = CInt(rd("ShapeID"))
                l_cls_item.ID = CInt(rd("ID"))
                l_ary_item.Add(l_cls_item)
            Loop
        End Using
        For l_int_i = 0 To l_ary_item.Count - 1
            l_cls_item = CType(l_ary_item(l_int_i), clsItem)
            lvShareItem.Items.Add(zGetPath(l_cls_item))
        Next
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub
    ''' <summary>
    ''' Prepends "/" and the item's name, then recurses on ParentItemShapeID/ParentItemID until a
    ''' parent ID of 0, where the shape's list name goes in front. Example: item C whose parent B
    ''' has ParentItemID 0 in a shape listed as S gives zGetPath(B) = "S/B", then "S/B/C".
    ''' </summary>
    Private Function zGetPath(ByVal p_cls_item As clsItem) As String
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim l_cls_parentItem As clsItem
        Dim l_str_path As String
        Dim l_strSql As String
        ' The left join yields the referenced item's dispName as i2DispName, the fallback when
        ' this item has no dispName of its own.
        l_strSql = " select item.*,i2.dispName as i2DispName from item left outer join item as i2 on item.referenceshapeid = i2.shapeid " & _
                   " and item.referenceItemID = i2.id " & _
                   " where item.ShapeID = " & p_cls_item.ShapeID & " and item.ID = " & p_cls_item.ID

        Using rd As OleDb.OleDbDataReader = dbAccess.executeQuery(l_strSql)
            Do While rd.Read
                l_cls_parentItem = New clsItem
                l_cls_parentItem.ID = CInt(rd("ID"))
                l_cls_parentItem.ShapeID = CInt(rd("ShapeID"))
                If Not IsDBNull(rd("parentItemShapeID")) Then
                    l_cls_parentItem.ParentItemShapeID = CInt(rd("parentItemShapeID"))
                End If
                If Not IsDBNull(rd("parentItemID")) Then
                    l_cls_parentItem.ParentItemID = CInt(rd("parentItemID"))
                End If
                If Not IsDBNull(rd("dispName")) Then
                    l_cls_parentItem.DispName = CStr(rd("dispName"))
                ElseIf Not IsDBNull(rd("i2DispName")) Then
                    l_cls_parentItem.DispName = CStr(rd("i2DispName"))
                End If
            Loop
        End Using
        ' No matching row leaves l_cls_parentItem Nothing, so the path stays unset and the
        ' recursion ends there.
        If Not l_cls_parentItem Is Nothing Then
            l_str_path = "/" & l_cls_parentItem.DispName & l_str_path
            If l_cls_parentItem.ParentItemID <> 0 Then

                l_str_path = zGetPath(New clsItem With {.ShapeID = l_cls_parentItem.ParentItemShapeID, .ID = l_cls_parentItem.ParentItemID}) & l_str_path
            Else
                'parentID = 0 アイテムの場合は文書ノードを探してパス追加する
                l_strSql = " select distinct dispname " & _
                           " from (select iif(name='Diagram','文書',listdispname) as dispname" & _
                           "        from shape" & _
                           " where id = " & l_cls_parentItem.ShapeID & " ) " & _
                           " where(dispname Is Not null) "
                ' Diagram shapes give the fixed label and other shapes their non-null
                ' listdispname; each distinct row is prepended, and no row leaves the path
                ' beginning with the slash.
                Using rd As OleDb.OleDbDataReader = dbAccess.executeQuery(l_strSql)
                    Do While rd.Read
                        l_str_path = CStr(rd("dispname") & l_str_path)
                    Loop
                End Using
            End If
        End If
        zGetPath = l_str_path
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Function

    
End Class
