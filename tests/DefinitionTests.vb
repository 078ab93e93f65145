''' <summary>
''' Tests the definition maintenance tree and the item definition dialog it opens. Tree nodes are
''' addressed by keys of the form shape_item, with "1" for shape 1 itself, matching the shapeid and
''' id columns checked in the database. Changing an item must show its stored type and input rules
''' and save a new name and display order. Adding under the shape, a genre and an extension genre
''' must give the next id with the right type and parent, drawn in blue. A list of single-field
''' breakages must each be refused, in order, with nothing saved.
''' </summary>
Public Class DefinitionTests

    <Fact>
    Public Sub ChangingAnItemShowsItsStoredRulesAndSavesItsNameAndOrder()
        NewConfiguredAppFolder()
        Using form As New frmDataMaintenance()
            form.Show()
            OpenMenu(form, "1_4")
            Run(Sub() form.ctmChange.PerformClick(), Sub(window)
                                                         Dim d As frmDataDefinition = DirectCast(window, frmDataDefinition)
                                                         ' Item 4 is expected to store type 2 and the first
                                                         ' and third input rules, shown as checked indices 0
                                                         ' and 2.
                                                         Assert.Equal("2", d.ddlType.SelectedValue)
                                                         Assert.Equal({0, 2}, d.chlInputBox.CheckedIndices.Cast(Of Integer)())
                                                         d.btnCancel.PerformClick()
                                                     End Sub)
            OpenMenu(form, "1_10")
            ' An empty list from Run means the save went through without any refusal message.
            Assert.Empty(Run(Sub() form.ctmChange.PerformClick(), Define(Sub(d)
                                                                             Assert.Equal("Diagram\拡張タブ1\分類1", d.txtPlace.Text)
                                                                             Assert.Equal("拡張テキスト", d.txtItemName.Text)
                                                                             Assert.True(d.chlInputBox.GetItemChecked(0))
                                                                             Assert.True(d.txtDisplayOrder.Enabled)
                                                                             d.txtItemName.Text = "拡張テキスト改"
                                                                             d.txtDisplayOrder.Text = "9"
                                                                         End Sub)))
            ' The saved row must carry the new name and order 9 while inputcondition stays '1',
            ' the rule seen checked at index 0 when the dialog opened.
            Assert.Equal(1, Count("select * from item where shapeid = 1 and id = 10 and dispname = '拡張テキスト改' and displayorder = 9 and inputcondition = '1'"))
            ' With display order 9, the renamed item is expected as the last child of genre 1_9.
            Assert.Equal("拡張テキスト改", Node(form, "1_9").LastNode.Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AddingAPageAGenreAndAnExtensionItemGivesThemTheNextIdsUnderTheirParent()
        NewConfiguredAppFolder()
        Using form As New frmDataMaintenance()
            form.Show()
            OpenMenu(form, "1")
            Assert.Equal("拡張タブ追加", form.ctmNew.Text)
            ' The new extension tab is expected as id 17 with type 9, name EXTITEM and no parent.
            Assert.Empty(Run(Sub() form.ctmNew.PerformClick(), Define(Sub(d) d.txtItemName.Text = "拡張タブ2")))
            Assert.Equal(1, Count("select * from item where shapeid = 1 and id = 17 and type = 9 and name = 'EXTITEM' and dispname = '拡張タブ2' and parentitemid is null"))
            Assert.Equal(Drawing.Color.Blue, Node(form, "1_17").ForeColor)
            ' The tab is deleted again so that the genre added next also receives id 17, which the
            ' following count relies on.
            dbAccess.ExecuteNonQuery("delete from item where shapeid = 1 and id = 17")
            OpenMenu(form, "1_8")
            Assert.Equal("拡張分類追加", form.ctmNew.Text)
            Assert.Empty(Run(Sub() form.ctmNew.PerformClick(), Define(Sub(d)
                                                                          d.txtInnerName.Text = "Genre2"
                                                                          d.txtItemName.Text = "分類2"
                                                                          d.txtDisplayOrder.Text = "2"
                                                                      End Sub)))
            ' The genre added under 1_8 gets type 18 and its parent stored as shape 1, item 8.
            Assert.Equal(1, Count("select * from item where shapeid = 1 and id = 17 and type = 18 and parentitemshapeid = 1 and parentitemid = 8"))
            OpenMenu(form, "1_17")
            Assert.Equal("拡張項目追加", form.ctmNew.Text)
            ' The item added under the new genre 1_17 takes the next id, 18, with type 12, and its
            ' one list row 甲 goes to itemlist.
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

    <Fact>
    Public Sub EachDefinitionCheckRefusesWithItsMessage()
        NewConfiguredAppFolder()
        ' valid resets every field the cases touch, so each case starts from an acceptable type-10
        ' item and breaks one thing only.
        Dim valid As Action(Of frmDataDefinition) = Sub(d)
                                                        For i As Integer = 0 To d.chlInputBox.Items.Count - 1
                                                            d.chlInputBox.SetItemChecked(i, False)
                                                        Next
                                                        d.ddlType.SelectedValue = "10"
                                                        d.txtInnerName.Text = "Checked"
                                                        d.txtItemName.Text = "確認"
                                                        d.txtDisplayOrder.Text = "1"
                                                        d.txtLength.Text = "10"
                                                        d.txtCustomData.Text = "bp_Checked"
                                                        d.txtInputConditionFrom.Text = ""
                                                        d.txtInputConditionTo.Text = ""
                                                    End Sub
        ' Order matters, because the messages are matched by position against the expected array
        ' below.
        Dim cases As New List(Of Action(Of frmDataDefinition))
        cases.Add(Sub(d) d.txtInnerName.Text = "")
        cases.Add(Sub(d) d.txtDisplayOrder.Text = "x")
        cases.Add(Sub(d) d.txtLength.Text = "0")
        cases.Add(Sub(d)
                      d.chlInputBox.SetItemChecked(5, True)
                      ' 2020/2/30 is not a real date, so the date range on rule 5 must be refused.
                      d.txtInputConditionFrom.Text = "2020/2/30"
                      d.txtInputConditionTo.Text = "2020/3/1"
                  End Sub)
        cases.Add(Sub(d)
                      d.chlInputBox.SetItemChecked(4, True)
                      ' "ten" is not a number for the numeric range on rule 4.
                      d.txtInputConditionFrom.Text = "1"
                      d.txtInputConditionTo.Text = "ten"
                  End Sub)
        cases.Add(Sub(d) d.txtCustomData.Text = "xp_Checked")
        ' bp_ alone has the prefix but no name after it.
        cases.Add(Sub(d) d.txtCustomData.Text = "bp_")
        ' bp_Title is expected to clash with an existing custom data name, and bp_ShapeID with a
        ' name the system defines.
        cases.Add(Sub(d) d.txtCustomData.Text = "bp_Title")
        cases.Add(Sub(d) d.txtCustomData.Text = "bp_ShapeID")
        ' Type 12 needs at least one list value, and valid adds none.
        cases.Add(Sub(d) d.ddlType.SelectedValue = "12")
        Dim messages As List(Of String) = Nothing
        Using form As New frmDataMaintenance()
            form.Show()
            OpenMenu(form, "1_9")
            messages = Run(Sub() form.ctmNew.PerformClick(), Sub(window)
                                                                   Dim d As frmDataDefinition = DirectCast(window, frmDataDefinition)
                                                                   For Each breaking As Action(Of frmDataDefinition) In cases
                                                                       valid(d)
                                                                       breaking(d)
                                                                       ' Every OK here is expected to be refused, so the
                                                                       ' same dialog stays open for the next case.
                                                                       d.btnOK.PerformClick()
                                                                   Next
                                                                   valid(d)
                                                                   d.chlInputBox.SetItemChecked(4, True)
                                                                   d.chlInputBox.SetItemChecked(5, True)
                                                                   ' Checking rule 5 while rule 4 is checked must be
                                                                   ' undone, which gives the last message, about
                                                                   ' exclusive conditions.
                                                                   Assert.False(d.chlInputBox.GetItemChecked(5))
                                                                   d.btnCancel.PerformClick()
                                                               End Sub)
            form.Close()
        End Using
        Dim expected As String() = {"識別名の値が不正です。", "表示順の値が不正です。", "桁数の値が不正です。", _
            "入力範囲の書式に不備があります。" & vbCrLf & "入力条件に日付を指定している場合は有効な年月日", _
            "入力範囲の書式に不備があります。" & vbCrLf & "入力条件に数値入力エラー", _
            "CustomDataには必ず「bp_」で始まる名称", "カスタムデータの名称に不備があります。" & vbCrLf & "拡張属性を追加する場合は必ずbp_xxxx", _
            "カスタムデータの名称に不備があります。" & vbCrLf & "拡張属性を追加する場合は必ずbp_xxxx", _
            "カスタムデータの名称が重複しています。", "カスタムデータ名「bp_ShapeID」はシステム定義", _
            "1件以上の有効のデータリストを設定してください。", "入力必須およびデータ重複エラー以外は排他的な条件"}
        ' Twelve starts cover ten cases plus the final exclusive-rule check, so one of the custom
        ' data cases accounts for two consecutive messages, and the positions must line up
        ' exactly.
        Assert.Equal(expected.Length, messages.Count)
        For i As Integer = 0 To expected.Length - 1
            Assert.StartsWith(expected(i), messages(i))
        Next
        ' No refused OK may save anything, so no item named Checked exists.
        Assert.Equal(0, Count("select * from item where name = 'Checked'"))
    End Sub

End Class
