''' <summary>
''' These two classes drive the import and dictionary screens through Run, which records the text of
''' each message box and hands every other new window to a callback that must close it. Each test
''' starts from NewConfiguredAppFolder, so ConfigData already holds the unpacked built-in package
''' and its database. The import tests check the fields shown for the default package and that an
''' import replaces ConfigData and is remembered. They also check that a missing path or a
''' non-package path is refused. The dictionary test saves edits to two categories, reloads them,
''' and then opens the form over emptied dictionary rows.
''' </summary>
Public Class ImportDistributionFileTests

    <Fact>
    Public Sub DefaultPackageShowsItsInformationImportsAndIsRememberedNextTime()
        Dim folder As String = NewConfiguredAppFolder()
        ' This file is not part of any package, so its absence after OK shows that the import
        ' replaces the folder's contents instead of adding to them.
        File.WriteAllText(Path.Combine(folder, "ConfigData", "stale.txt"), "old")
        Using menu As New frmBPRMain()
            menu.Show()
            ' Run returns the text of every message box shown while the click is handled, each
            ' answered with OK, so exactly one box must appear during the whole import.
            Assert.Equal({"初期化しました。"}, Run(Sub() menu.btnImportDistributionFile.PerformClick(), _
                                               Sub(window)
                                                   Dim form As frmImportDistributionFile = DirectCast(window, frmImportDistributionFile)
                                                   form.btnDefaultDefinition.PerformClick()
                                                   ' The path field shows the word default rather than
                                                   ' a file path, and the other fields come from the
                                                   ' built-in package's information.
                                                   Assert.Equal("default", form.txtDistributionFilePath.Text)
                                                   Assert.Equal("初期設定", form.txtComment.Text)
                                                   ' The date shows in the yyyy/MM/dd HH:mm:ss form,
                                                   ' the same form GetShowDateString gives in the last
                                                   ' test.
                                                   Assert.Equal("2013/03/01 00:00:00", form.txtCreateTime.Text)
                                                   Assert.Equal("Administrator", form.txtCreator.Text)
                                                   Assert.Equal("3.0.0", form.txtVersion.Text)
                                                   Assert.Equal("ユーザー毎", form.txtDestributePosition.Text)
                                                   Assert.Equal("1.3.0", form.txtProductVersion.Text)
                                                   form.btnOK.PerformClick()
                                               End Sub))
            ' Only the import dialog closes on OK; the menu that opened it stays visible.
            Assert.True(menu.Visible)
            menu.Close()
        End Using
        Assert.True(File.Exists(Path.Combine(folder, "ConfigData", "definition.mdb")))
        Assert.False(File.Exists(Path.Combine(folder, "ConfigData", "stale.txt")))
        ' A new import form, opened with no click, already shows the last imported package, so
        ' that choice outlives the closed menu.
        Using again As New frmImportDistributionFile()
            again.Show()
            Assert.Equal("default", again.txtDistributionFilePath.Text)
            Assert.Equal("初期設定", again.txtComment.Text)
            again.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MissingFileAndNonPackagePathAreRefused()
        Dim folder As String = NewConfiguredAppFolder()
        Dim notPackage As String = Path.Combine(folder, "package.zip")
        File.WriteAllText(notPackage, "x")
        Using form As New frmImportDistributionFile()
            form.Show()
            form.txtDistributionFilePath.Text = Path.Combine(folder, "missing.igb")
            ' The missing file is refused before anything is read, which is why the comment field
            ' stays empty.
            Assert.Equal({"指定されたファイルは存在しません。"}, Run(Sub() form.btnOK.PerformClick()))
            Assert.Equal("", form.txtComment.Text)
            form.txtDistributionFilePath.Text = notPackage
            ' StartsWith is used because this message carries more text after the first sentence;
            ' the form stays open so the path can be corrected.
            Assert.StartsWith("指定されたファイルは配布ファイルではありません。", Run(Sub() form.btnOK.PerformClick()).Single())
            Assert.True(form.Visible)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnOldPackagesCreationDateWithAOneDigitYearIsShown()
        ' An old-format date whose year is the single digit 9 must come out as the full year 1997,
        ' with month, day and time unchanged.
        Assert.Equal("1997/03/01 10:20:30", New clsDistributionInfo("2.1.7", "9/03/01 10:20:30", "Administrator", "").GetShowDateString())
    End Sub

End Class

''' <summary>
''' Categories are chosen with cmbItem, and each category is edited as one line per entry in
''' txtItemList.
''' </summary>
Public Class EditDictionaryTests

    <Fact>
    Public Sub EditsOfTwoCategoriesAreSavedOnOkAndShownNextTime()
        NewConfiguredAppFolder()
        Using menu As New frmBPRMain()
            menu.Show()
            Run(Sub() menu.btnDictionaryEdit.PerformClick(), _
                Sub(window)
                    Dim form As frmEditmDictionaryItem = DirectCast(window, frmEditmDictionaryItem)
                    ' The first category is selected on opening, and its entries are joined by
                    ' CRLF.
                    Assert.Equal("就業規則" & vbCrLf & "経理規程", form.txtItemList.Text)
                    ' A bare LF separator and an apostrophe come back as two CRLF-joined entries,
                    ' so saving splits on LF alone and stores the quote intact.
                    form.txtItemList.Text = "規程A" & vbLf & "規程'B"
                    ' Switching category keeps the unsaved edit of the first one, because both are
                    ' written only when OK is pressed.
                    form.cmbItem.SelectedIndex = 2
                    Assert.Equal("会計システム" & vbCrLf & "人事システム", form.txtItemList.Text)
                    ' The trailing line break must not become an empty entry; the reloaded text
                    ' holds just this name.
                    form.txtItemList.Text = "販売システム" & vbCrLf
                    form.btnOK.PerformClick()
                End Sub)
            menu.Close()
        End Using
        Using form As New frmEditmDictionaryItem()
            form.Show()
            Assert.Equal("規程A" & vbCrLf & "規程'B", form.txtItemList.Text)
            form.cmbItem.SelectedIndex = 1
            Assert.Equal("業務マニュアル", form.txtItemList.Text)
            form.cmbItem.SelectedIndex = 2
            Assert.Equal("販売システム", form.txtItemList.Text)
            form.Close()
        End Using
        ' With the rows of the three categories gone, the form must still open and close on OK. It
        ' must do so without showing any message box, since nothing here answers one.
        dbAccess.ExecuteNonQuery("delete from item where shapeid = 0 and name in ('Regulations','Document','SystemName')")
        Using form As New frmEditmDictionaryItem()
            form.Show()
            form.btnOK.PerformClick()
            Assert.False(form.Visible)
        End Using
    End Sub

End Class
