''' <summary>
''' These tests read the lists opened from the maintenance screen's context menu: the items that
''' share an item, and the shapes. SharedWith selects a node, opens the menu and clicks an entry,
''' then handles whichever window Run hands it. A definition dialog is pressed through to its share
''' list and then cancelled, while the share list itself has its rows read and is closed. Rows are
''' compared as comma-joined column texts.
''' </summary>
Public Class ShareAndShapeListTests

    ''' <summary>
    ''' The first SubItem is the row's own text, so a row with a path column reads as "text,path".
    ''' </summary>
    Private Function ListOf(ByVal p_view As ListView) As String()
        Return p_view.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(",", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    ''' <summary>
    ''' Opens the tree entry on the node, presses the definition screen's share button, and gives
    ''' the share list's rows.
    ''' </summary>
    Private Function SharedWith(ByVal p_form As frmDataMaintenance, ByVal p_key As String, ByVal p_entry As ToolStripMenuItem) As String()
        ' This stays Nothing if no share list ever opens, which then fails the caller's
        ' comparison.
        Dim rows As String() = Nothing
        OpenMenu(p_form, p_key)
        Run(Sub() p_entry.PerformClick(), Sub(window)
                                               ' Run calls this answer once for the definition
                                               ' dialog and again for the share list it opens,
                                               ' because the answer is posted and the timer keeps
                                               ' watching.
                                               If TypeOf window Is frmDataDefinition Then
                                                   Dim definition As frmDataDefinition = DirectCast(window, frmDataDefinition)
                                                   ' The tested item must already be marked common
                                                   ' before its share list is asked for.
                                                   Assert.True(definition.chkCommon.Checked)
                                                   definition.btnCommon.PerformClick()
                                                   ' btnCommon returns only after the share list has
                                                   ' been closed, so Cancel runs last and leaves the
                                                   ' definition unsaved.
                                                   definition.btnCancel.PerformClick()
                                               Else
                                                   rows = ListOf(DirectCast(window, frmShareItem).lvShareItem)
                                                   window.Close()
                                               End If
                                           End Sub)
        Return rows
    End Function

    <Fact>
    Public Sub ShareListsShowTheItemsThatShareAnItemOrPointAtTheCommonItemWithTheirPaths()
        NewConfiguredAppFolder()
        Using form As New frmDataMaintenance()
            form.Show()
            form.ddlShape.SelectedValue = 2
            ' Opened through the definition dialog, the list for item 1 of shape 2 names only the
            ' other sharing item, as shape/item.
            Assert.Equal({"判断/判断の表題"}, SharedWith(form, "2_1", form.ctmChange))
            ' The shared-item entry lists the selected item as well.
            Assert.Equal({"プロセス/表題", "判断/判断の表題"}, SharedWith(form, "2_1", form.ctmShareItemChange))
            form.ddlPurpose.SelectedValue = 2
            form.ddlShape.SelectedValue = 5
            ' A deeper item's path joins every level with a slash.
            Assert.Equal({"プロセス/統制/統制の表題"}, SharedWith(form, "5_3", form.ctmShareItemChange))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ShapeListShowsTheShapesPurposeDiagramTypeAndName()
        NewConfiguredAppFolder()
        Dim rows As String() = Nothing
        Using form As New frmDataMaintenance()
            form.Show()
            OpenMenu(form, "1")
            ' The shape list entry is offered on the shape's root node.
            Assert.True(form.ctmShapeList.Available)
            Run(Sub() form.ctmShapeList.PerformClick(), Sub(window)
                                                              rows = ListOf(DirectCast(window, frmShapeList).lvShapeList)
                                                              window.Close()
                                                          End Sub)
            form.Close()
        End Using
        ' The single row reads purpose, diagram type and shape name.
        Assert.Equal({"業務改善,業務フロー図,Diagram"}, rows)
    End Sub

End Class
