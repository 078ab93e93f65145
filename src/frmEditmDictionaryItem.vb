''' <summary>
''' Edits the value lists of the shape-0 items named Regulations, Document and SystemName, one text
''' line per value. Load fills the combo box with those items and caches each item's values in a
''' hashtable keyed by item id. Switching items writes the text box back into the cache before
''' showing the next list. OK saves the visible list the same way, then rewrites every item's rows
''' in the itemlist table from the cache and closes the form.
''' </summary>
Public Class frmEditmDictionaryItem
    ''' <summary>
    ''' Stays False during Load so that binding the combo box cannot run the selection handler
    ''' before the cache exists.
    ''' </summary>
    Private _eventFlag As Boolean = False
    ''' <summary>
    ''' Index of the item whose values are in the text box. SelectedIndexChanged runs after the
    ''' index has moved, so this older index is what tells the handler where to save the edits.
    ''' </summary>
    Private _cmbSelectedIndex As Integer
    ''' <summary>
    ''' Item id string mapped to an ArrayList of value strings, filled by zLoadItemList and replaced
    ''' by zReloadItemHashFromForm.
    ''' </summary>
    Private _hashItemList As New Hashtable

    Private Sub cmbItem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbItem.SelectedIndexChanged
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        If Not (System.Object.Equals(System.String.Empty, cmbItem.SelectedValue)) And _eventFlag Then
            ' Saves the text under the item that was showing, before the text box is overwritten
            ' by the new item's list.
            zReloadItemHashFromForm(cmbItem.Items(_cmbSelectedIndex).row("id"))
            _cmbSelectedIndex = cmbItem.SelectedIndex
            zDisplayItemList(cmbItem.Items(cmbItem.SelectedIndex).row("id"))
        End If
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub frmEditmDictionaryItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        _eventFlag = False
        If (zloadItemCmb()) Then
            zLoadItemList()
            ' Item 0 exists here because zloadItemCmb returned True only when the query found
            ' rows.
            zDisplayItemList(cmbItem.Items(0).row("id"))
        End If
        _cmbSelectedIndex = 0
        _eventFlag = True
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        ' Only the visible category's edits are still in the text box; the others were saved to
        ' the hash when the selection changed.
        ' With no category there is nothing to keep.
        If cmbItem.SelectedItem IsNot Nothing Then zReloadItemHashFromForm(cmbItem.SelectedItem.row("id"))
        'DB REFLECTION
        Dim i As Integer
        Dim j As Integer
        Dim l_arr_id As System.Collections.ArrayList
        Dim l_str_sql As String
        Dim l_str_id As String
        Dim l_str_value As String
        ' Each item is rewritten in full: its shape-0 rows are deleted, then one row is inserted
        ' per cached line.
        For i = 0 To cmbItem.Items.Count - 1
            l_str_id = cmbItem.Items(i).row("id")


            l_str_sql = " delete from itemlist  where shapeid=0  and itemID = " + l_str_id

            dbAccess.ExecuteNonQuery(l_str_sql, 0)

            l_arr_id = CType(_hashItemList(l_str_id), System.Collections.ArrayList)
            For j = 0 To l_arr_id.Count - 1
                ' A text ending in CRLF leaves an empty last element, for example "a","b","". That
                ' element is skipped, so two rows are inserted. Empty lines before the last are
                ' still saved.
                If ((j = (l_arr_id.Count - 1)) And (System.String.Empty.Equals(CStr(l_arr_id(j))))) Then
                    Exit For
                End If
                ' ID and DispOrder both take the line's position plus one, so stored order follows
                ' the text. Single quotes are doubled for the SQL literal.
                l_str_value = " insert into itemList  (ShapeID,ItemID,ID,[Value],DispOrder) values  (0," + l_str_id + "," + CStr(j + 1) + ",'" + Replace(l_arr_id(j), "'", "''") + "'," + CStr(j + 1) + ")"

                dbAccess.ExecuteNonQuery(l_str_value, 0)

            Next
        Next

        Me.Close()
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Binds the three items to the combo box and returns whether the query found any of them.
    ''' </summary>
    Private Function zloadItemCmb() As Boolean
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        Dim l_str_sql As String
        Dim l_row As System.Data.DataRow
        Dim l_dtItem As New System.Data.DataTable
        Dim l_flag As Boolean = False

        l_str_sql = " select dispname,id from item " _
                  + " where name in ('Regulations','Document','SystemName') " _
                  + " and shapeid = 0 "
        l_dtItem.Clear()
        l_dtItem.Columns.Add("ID", GetType(System.String))
        l_dtItem.Columns.Add("NAME", GetType(System.String))
        Using l_reader As System.Data.OleDb.OleDbDataReader = dbAccess.executeQuery(l_str_sql)
            l_flag = l_reader.HasRows

            While l_reader.Read
                l_row = l_dtItem.NewRow
                l_row("ID") = CStr(l_reader("id"))
                l_row("NAME") = CStr(l_reader("dispname"))
                l_dtItem.Rows.Add(l_row)
            End While
            l_reader.Close()
            l_dtItem.AcceptChanges()
            ' Binding a non-empty table selects its first row, which is why Load clears _eventFlag
            ' beforehand.
            Me.cmbItem.DataSource = l_dtItem
            Me.cmbItem.DisplayMember = "NAME"
            Me.cmbItem.ValueMember = "ID"
        End Using
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
        Return l_flag
    End Function

    ''' <summary>
    ''' Reads every item's values from the database into the cache, one ArrayList per combo-box
    ''' entry.
    ''' </summary>
    Private Sub zLoadItemList()
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        Dim i As Integer
        Dim l_str_sql As String
        Dim l_str_id As String

        Dim l_arr_value As System.Collections.ArrayList
        For i = 0 To cmbItem.Items.Count - 1 Step 1
            l_arr_value = New System.Collections.ArrayList
            l_str_id = cmbItem.Items(i).row("id")
            l_str_sql = "select * from itemlist where itemid = " + l_str_id
            Using l_reader As System.Data.OleDb.OleDbDataReader = dbAccess.executeQuery(l_str_sql)
                While l_reader.Read()
                    ' Only the dictionary's own rows (shape 0) are listed; the query returns every shape's.
                    If CInt(l_reader("ShapeID")) = 0 Then l_arr_value.Add(l_reader("Value"))
                End While
                l_reader.Close()
            End Using
            ' Removing first lets a repeated id replace its entry, because Hashtable.Add throws on
            ' a duplicate key.
            If _hashItemList.Contains(l_str_id) Then _hashItemList.Remove(l_str_id)
            _hashItemList.Add(l_str_id, l_arr_value)
        Next i
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    ''' <summary>
    ''' Joins the cached values for an id with CRLF into the text box. If the id is not cached, it
    ''' warns, logs an error and leaves the text unchanged.
    ''' </summary>
    Private Sub zDisplayItemList(ByVal p_str_id As String)
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        Dim l_i As Integer
        Dim l_arr_Value As System.Collections.ArrayList
        If _hashItemList.ContainsKey(p_str_id) Then
            l_arr_Value = CType(_hashItemList(p_str_id), System.Collections.ArrayList)
        Else
            MsgBox("システムエラー：指定されたKEY(" + p_str_id + ")がHashに存在しません。", , CG_DIALOG_TITLE_WARNING)
            clsLogger.getInstance().WriteLog("システムエラー：指定されたKEY(" + p_str_id + ")がHashに存在しません。", clsLogger.logMode._error)
            Return
        End If
        Me.txtItemList.Text = ""
        ' For values "a" and "b", the text becomes "a" CRLF "b", with no trailing line break.
        For l_i = 0 To l_arr_Value.Count - 1 Step 1
            If l_i = 0 Then
                Me.txtItemList.Text = l_arr_Value(l_i)
            Else
                Me.txtItemList.Text = Me.txtItemList.Text + vbCrLf + CStr(l_arr_Value(l_i))
            End If
        Next l_i
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

    ''' <summary>
    ''' Replaces the cache entry for an id with the text box's lines, keeping empty lines.
    ''' Hashtable.Remove does nothing for a missing key, so the Add below also works for a new id.
    ''' </summary>
    Private Sub zReloadItemHashFromForm(ByVal p_str_id As String)
        clsLogger.getInstance().WriteLog(clsLogger.logMode._start)
        _hashItemList.Remove(p_str_id)
        Dim l_arr_Value As New System.Collections.ArrayList
        Dim i As Integer
        Dim l_arrStrLine() As String
        ' "a" CRLF "b" CRLF splits into "a", "b", ""; a typed line may end in LF alone.
        l_arrStrLine = Split(Replace(Me.txtItemList.Text, vbCrLf, vbLf), vbLf)
        For i = LBound(l_arrStrLine) To UBound(l_arrStrLine)
            l_arr_Value.Add(l_arrStrLine(i))
        Next i
        _hashItemList.Add(p_str_id, l_arr_Value)
        clsLogger.getInstance().WriteLog(clsLogger.logMode._end)
    End Sub

End Class
