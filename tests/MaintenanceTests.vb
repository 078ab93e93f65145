''' <summary>
''' These tests cover frmDataMaintenance, whose tvItemTree lists the items of the shape chosen
''' through ddlPurpose, ddlDiagramType and ddlShape. Node keys are either the shape id alone or the
''' shape id and item id joined by an underscore. Node searches every level for a key, so "1_10" is
''' found even though it sits under item 8. The first test follows the three lists and a reload with
''' F5. The second test deletes items from the context menu and counts the rows left in item and
''' itemlist.
''' </summary>
Public Class MaintenanceTests

    <Fact>
    Public Sub TreeFollowsPurposeDiagramTypeAndShapeAndReloadsWithF5()
        Dim folder As String = NewConfiguredAppFolder()
        ' The first item of the top shape, drawn when the screen opens, has a picture in ConfigData.
        Using picture As New Drawing.Bitmap(320, 240)
            picture.Save(Path.Combine(folder, "ConfigData", "page.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        ' Only the file name is stored, and the screen finds the picture inside ConfigData, as the
        ' 320 by 240 size checked below shows.
        dbAccess.ExecuteNonQuery("update item set imagename = 'page.png' where shapeid = 1 and id = 8")
        Using admin As New frmMain()
            admin.Show()
            Assert.Empty(Run(Sub() admin.btnMaintenance.PerformClick(), _
                Sub(window)
                    Dim form As frmDataMaintenance = DirectCast(window, frmDataMaintenance)
                    ' Only the shape's name is a root node, and its items hang beneath it.
                    Assert.Equal({"Diagram"}, form.tvItemTree.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                    Assert.Equal({"拡張タブ1", "表題", "規程", "基本情報", "辞書"}, Node(form, "1").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                    Assert.Equal({"作成者", "作成日"}, Node(form, "1_3").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                    Assert.Equal(Drawing.Color.Blue, Node(form, "1_10").ForeColor)
                    Assert.Equal(New Drawing.Size(320, 240), form.picImageBox.Image.Size)
                    ' Setting SelectedValue rebuilds the tree at once, with no further call.
                    form.ddlShape.SelectedValue = 2
                    Assert.Equal({"表題", "プロセス情報"}, Node(form, "2").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                    Assert.Equal(Drawing.Color.GreenYellow, Node(form, "2_1").ForeColor)
                    ' Purpose 2 alone moves the tree to shape 4, so the shapes offered depend on
                    ' the purpose.
                    form.ddlPurpose.SelectedValue = 2
                    Assert.Equal({"表題"}, Node(form, "4").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                    form.ddlPurpose.SelectedValue = 1
                    form.ddlDiagramType.SelectedValue = 2
                    Assert.Equal({"記述", "部署"}, Node(form, "6").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                    ' The rename goes straight to the database, so the tree shows it only after a
                    ' reload.
                    dbAccess.ExecuteNonQuery("update item set dispname = '改名' where shapeid = 6 and id = 1")
                    ' OnKeyDown is protected, so reflection stands in for a real key press; F5
                    ' must reread the items.
                    form.tvItemTree.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                        .Invoke(form.tvItemTree, {New KeyEventArgs(Keys.F5)})
                    Assert.Equal("改名", Node(form, "6_1").Text)
                    ' OK closes the screen, which lets Run return.
                    form.btnOK.PerformClick()
                End Sub))
            admin.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAnItemOrAPageRemovesItWithItsChildrenAndListRows()
        NewConfiguredAppFolder()
        Using form As New frmDataMaintenance()
            form.Show()
            ' OpenMenu with no key opens the menu with nothing selected, and then the menu cancels
            ' its own opening.
            Assert.True(OpenMenu(form, Nothing).Cancel)
            OpenMenu(form, "1_12")
            Assert.True(form.ctmDelete.Available)
            ' Item 12 has no children, so the question names it alone; answering OK removes its
            ' item row and its itemlist rows.
            Assert.StartsWith("「拡張コンボ」を削除しますか？", Run(Sub() form.ctmDelete.PerformClick()).Single())
            Assert.Equal(0, Count("select * from item where shapeid = 1 and id = 12"))
            Assert.Equal(0, Count("select * from itemlist where shapeid = 1 and itemid = 12"))
            OpenMenu(form, "1_8")
            Assert.True(form.ctmDelete.Available)
            ' Item 8 has children, so the message warns that they go too, and answering Cancel
            ' must leave every row in place.
            Assert.StartsWith("「拡張タブ1」を削除すると下位の要素も削除されます。", Run(Sub() form.ctmDelete.PerformClick(), p_button:="Cancel").Single())
            Assert.Equal(1, Count("select * from item where shapeid = 1 and id = 8"))
            Run(Sub() form.ctmDelete.PerformClick())
            ' After OK, none of ids 8 to 16 remain in either table, and node 1_10, a child of item
            ' 8, is gone from the tree.
            Assert.Equal(0, Count("select * from item where shapeid = 1 and id between 8 and 16"))
            Assert.Equal(0, Count("select * from itemlist where shapeid = 1 and itemid between 8 and 16"))
            Assert.Empty(form.tvItemTree.Nodes.Find("1_10", True))
            form.Close()
        End Using
    End Sub

End Class
