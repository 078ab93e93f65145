Public Class DefinitionTests

    <Fact>
    Public Sub ChangingAnItemsNameAndOrderIsSavedAndRedrawn()
        NewConfiguredAppFolder()
        Using form As New frmDataMaintenance()
            form.Show()
            OpenMenu(form, "1_4")
            Assert.Empty(Run(Sub() form.ctmChange.PerformClick(), Define(Sub(d)
                                                                             Assert.Equal("Diagram\基本情報", d.txtPlace.Text)
                                                                             Assert.Equal("作成者", d.txtItemName.Text)
                                                                             d.txtItemName.Text = "起票者"
                                                                             d.txtDisplayOrder.Text = "9"
                                                                         End Sub)))
            Assert.Equal(1, Count("select * from item where shapeid = 1 and id = 4 and dispname = '起票者' and displayorder = 9 and inputcondition = '1 3'"))
            Assert.Equal({"作成日", "起票者"}, Node(form, "1_3").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AddingAGenreAndAnExtensionItemGivesThemTheNextIdsUnderTheirParent()
        NewConfiguredAppFolder()
        Using form As New frmDataMaintenance()
            form.Show()
            OpenMenu(form, "1_8")
            Assert.Equal("拡張分類追加", form.ctmNew.Text)
            Assert.Empty(Run(Sub() form.ctmNew.PerformClick(), Define(Sub(d)
                                                                          d.txtInnerName.Text = "Genre2"
                                                                          d.txtItemName.Text = "分類2"
                                                                          d.txtDisplayOrder.Text = "2"
                                                                      End Sub)))
            Assert.Equal(1, Count("select * from item where shapeid = 1 and id = 17 and type = 18 and parentitemshapeid = 1 and parentitemid = 8"))
            OpenMenu(form, "1_17")
            Assert.Equal("拡張項目追加", form.ctmNew.Text)
            Assert.Empty(Run(Sub() form.ctmNew.PerformClick(), Define(Sub(d)
                                                                          d.ddlType.SelectedValue = "12"
                                                                          d.txtInnerName.Text = "ExtNew"
                                                                          d.txtItemName.Text = "新項目"
                                                                          d.txtCustomData.Text = "bp_ExtNew"
                                                                          d.txtLength.Text = "8"
                                                                          d.txtDisplayOrder.Text = "1"
                                                                          d.dtgDataList.Rows.Add("甲")
                                                                      End Sub)))
            Assert.Equal(1, Count("select * from item where shapeid = 1 and id = 18 and type = 12 and parentitemid = 17 and customdataname = 'bp_ExtNew'"))
            Assert.Equal(1, Count("select * from itemlist where shapeid = 1 and itemid = 18 and [value] = '甲'"))
            Assert.Equal(Drawing.Color.Blue, Node(form, "1_18").ForeColor)
            form.Close()
        End Using
    End Sub

End Class
