''' <summary>
''' Drives the administrator's main form through its buttons and checks the messages that come back
''' as Run's list. One test walks the report template screen, switching diagram type and purpose to
''' see which workbook names the list offers, then displays a checked one and expects a single
''' missing-file message. The other presses the dictionary button twice, first with no workbook in
''' ConfigData and then with an empty file there.
''' </summary>
Public Class AdminMenuTests

    <Fact>
    Public Sub ReportTemplateListFollowsPurposeAndDiagramTypeAndAMissingFileIsReported()
        NewConfiguredAppFolder()
        Using admin As New frmMain()
            admin.Show()
            Dim messages As List(Of String) = Run(Sub() admin.btnExcel.PerformClick(), Sub(window)
                                                         Dim form As frmExcelMaintenance = DirectCast(window, frmExcelMaintenance)
                                                         form.ddlDiagramType.SelectedValue = 2
                                                         Assert.Equal({"業務記述書.xls"}, form.chlExcelList.Items.Cast(Of String)())
                                                         form.ddlDiagramType.SelectedValue = 1
                                                         Assert.Equal({"業務フロー帳票.xls", "業務フロー一覧.xls"}, form.chlExcelList.Items.Cast(Of String)())
                                                         form.ddlPurpose.SelectedValue = 2
                                                         Assert.Equal({"統制一覧.xls"}, form.chlExcelList.Items.Cast(Of String)())
                                                         form.chlExcelList.SetItemChecked(0, True)
                                                         form.btnDisplay.PerformClick()
                                                         form.btnClose.PerformClick()
                                                     End Sub)
            Assert.StartsWith("指定されたファイルは存在しません。", messages.Single())
            admin.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DictionaryWorkbookIsReportedMissingOrNotOpenable()
        Dim folder As String = NewConfiguredAppFolder()
        Using menu As New frmMain()
            menu.Show()
            Assert.Equal({"メンテナンス対象の辞書ファイルが存在しません。"}, Run(Sub() menu.btnDictionary.PerformClick()))
            ' An empty file with the workbook's name passes the existence check, so the second
            ' press is expected to end in the can't-start message instead.
            File.WriteAllText(Path.Combine(folder, "ConfigData", "Dictionary.xls"), "")
            Assert.StartsWith("辞書を起動することができません。", Run(Sub() menu.btnDictionary.PerformClick()).Single())
            menu.Close()
        End Using
    End Sub

End Class
