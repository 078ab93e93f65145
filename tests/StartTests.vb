Public Class StartTests

    <Fact>
    Public Sub FirstStartUnpacksTheBuiltInPackageAndALaterStartLeavesItAlone()
        Dim folder As String = NewAppFolder()
        Using menu As New frmMain()
            menu.zCopyConfigData()
            Assert.True(File.Exists(Path.Combine(folder, "ConfigData", "definition.mdb")))
            File.WriteAllText(Path.Combine(folder, "ConfigData", "marker.txt"), "kept")
            menu.zCopyConfigData()
        End Using
        Assert.True(File.Exists(Path.Combine(folder, "ConfigData", "marker.txt")))
    End Sub

    <Fact>
    Public Sub MessageBoxesAreAnswered()
        NewAppFolder()
        Dim messages As List(Of String) = Run(Sub() MsgBox("hello", MsgBoxStyle.OkOnly, "t"))
        Assert.Equal({"hello"}, messages)
    End Sub

End Class
