Public Class CreateDistributionFileTests

    ''' <summary>
    ''' A folder with a template and a gallery collection of two subjects, one Path relative to the
    ''' collection and one absolute. Paths typed into the program are written with backslashes.
    ''' </summary>
    Private Function NewSources(ByVal p_folder As String) As String
        Dim sources As String = Path.Combine(p_folder, "sources")
        Directory.CreateDirectory(Path.Combine(sources, "sub"))
        Directory.CreateDirectory(Path.Combine(sources, "abs"))
        File.WriteAllText(Path.Combine(sources, "report.igt"), "template")
        File.WriteAllText(Path.Combine(sources, "sub", "a.sbj"), "subject a")
        File.WriteAllText(Path.Combine(sources, "abs", "b.sbj"), "subject b")
        File.WriteAllText(Path.Combine(sources, "gallery.ecf"), _
            "[Subjects]" & vbCrLf & "Count=2" & vbCrLf & "0=First" & vbCrLf & "1=.Second" & vbCrLf & _
            "[First]" & vbCrLf & "Path=""sub\a.sbj"" # relative" & vbCrLf & _
            "[Second]" & vbCrLf & "Path=" & Path.Combine(sources, "abs", "b.sbj") & vbCrLf)
        Return Windows(sources)
    End Function

    Private Function Windows(ByVal p_path As String) As String
        Return p_path.Replace("/", "\")
    End Function

    Private Function Entries(ByVal p_package As String) As List(Of String)
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(p_package)
            Return zip.EntryFileNames.Where(Function(n) Not n.EndsWith("/")).OrderBy(Function(n) n, StringComparer.Ordinal).ToList()
        End Using
    End Function

    <Fact>
    Public Sub PackageWithTemplateAndGalleryIsWrittenKeptInHistoryAndImportsBack()
        Dim folder As String = NewConfiguredAppFolder()
        Dim sources As String = NewSources(folder)
        Using form As New frmCreateDistributionFile()
            form.Show()
            form.txtCreater.Text = "tester"
            form.txtComment.Text = "with gallery"
            form.txtTemplate.Text = sources & "\report.igt"
            form.txtGallery.Text = sources & "\gallery.ecf"
            form.txtDistributionFile.Text = Windows(folder) & "\out"
            Assert.Equal({"配布ファイルの作成を終了しました。" & Environment.NewLine & "作成したファイルをユーザーへ配布してください。"}, _
                         Run(Sub() form.btnOK.PerformClick()))
        End Using
        Dim package As String = Path.Combine(folder, "out.igb")
        Dim expected As String() = {"ConfigData/definition.mdb", "ConfigData/distributionInfo.xml", "Gallery/a.sbj", "Gallery/b.sbj", _
                                    "Gallery/gallery.ecf", "Template/report.igt", "distributionInfo.xml"}
        Assert.Equal(expected, Entries(package))
        Assert.Equal(expected, Entries(Directory.GetFiles(Path.Combine(folder, "History")).Single()))
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(package)
            Using reader As New StreamReader(zip("Gallery/gallery.ecf").OpenReader())
                Dim ecf As String = reader.ReadToEnd()
                Assert.Contains("[First]" & vbCrLf & "Path=a.sbj", ecf)
                Assert.Contains("[Second]" & vbCrLf & "Path=b.sbj", ecf)
            End Using
        End Using
        Using again As New frmCreateDistributionFile()
            again.Show()
            Assert.Equal("with gallery", again.txtComment.Text)
            Assert.Equal(Windows(folder) & "\out.igb", again.txtDistributionFile.Text)
            again.Close()
        End Using
        Using import As New frmImportDistributionFile()
            import.Show()
            import.txtDistributionFilePath.Text = package
            Assert.Equal({"配布ファイルの取り込みに成功しました。"}, Run(Sub() import.btnOK.PerformClick()))
        End Using
    End Sub

End Class
