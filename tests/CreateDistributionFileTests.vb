''' <summary>
''' Tests the screen that packs a distribution file. The full run builds a template and a gallery
''' collection and answers the screen's three file dialogs in queue order. It then checks the zip
''' entries of the package and of its copy in History, and the subject Paths rewritten inside the
''' packed collection. It also checks that a reopened screen recalls the comment and target, and
''' that importing the package succeeds. The other tests fill the text boxes directly, one bad input
''' at a time, and expect one message and no package for each refusal, and an overwrite only after
''' the question is answered.
''' </summary>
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
        ' First's Path is quoted and followed by a trailing note, and the second subject is listed
        ' as .Second while its section is [Second]; the package test expects both Paths to come
        ' out as bare file names.
        File.WriteAllText(Path.Combine(sources, "gallery.ecf"), _
            "[Subjects]" & vbCrLf & "Count=2" & vbCrLf & "0=First" & vbCrLf & "1=.Second" & vbCrLf & _
            "[First]" & vbCrLf & "Path=""sub\a.sbj"" # relative" & vbCrLf & _
            "[Second]" & vbCrLf & "Path=" & Path.Combine(sources, "abs", "b.sbj") & vbCrLf)
        Return Windows(sources)
    End Function

    Private Function Windows(ByVal p_path As String) As String
        ' Only separators change, so a path that already uses backslashes comes back unchanged.
        Return p_path.Replace("/", "\")
    End Function

    ''' <summary>
    ''' Answers a file dialog as a user does: types the path as the file name and presses Open or Save.
    ''' </summary>
    Private Sub Choose(ByVal p_dialog As Form, ByVal p_path As String)
        ' The exact-type test skips ComboBox subclasses, and the DropDown style picks the editable
        ' file-name box over any DropDownList-style combo such as a file-type filter.
        p_dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = p_path
        p_dialog.AcceptButton.PerformClick()
    End Sub

    Private Function Entries(ByVal p_package As String) As List(Of String)
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(p_package)
            ' Directory entries end in '/' and are left out. Ordinal order puts upper case first,
            ' so ConfigData/, Gallery/ and Template/ sort before distributionInfo.xml, as the
            ' expected array below lists them.
            Return zip.EntryFileNames.Where(Function(n) Not n.EndsWith("/")).OrderBy(Function(n) n, StringComparer.Ordinal).ToList()
        End Using
    End Function

    <Fact>
    Public Sub PackageWithTemplateAndGalleryIsWrittenKeptInHistoryAndImportsBack()
        Dim folder As String = NewConfiguredAppFolder()
        NewSources(folder)
        ' The version starts at 0.9.0 so that the last assertion can show it was replaced by
        ' CG_PRODUCT_VERSION.
        dbAccess.ExecuteNonQuery("update subcode set value3 = '0.9.0' where code = 'LOCALIZE' and subcode = '1020'")
        ' Chosen in the screen's file dialogs, in the order of its three 参照 buttons below.
        Dim chosen As New Queue(Of String)({Path.Combine(folder, "sources", "report.igt"), Path.Combine(folder, "sources", "gallery.ecf"), Path.Combine(folder, "out")})
        Using menu As New frmBPRMain()
            menu.Show()
            Assert.Equal({"配布ファイルの作成を終了しました。" & Environment.NewLine & "作成したファイルをユーザーへ配布してください。"}, _
                         Run(Sub() menu.btnCreateDistributionFile.PerformClick(), _
                             Sub(window)
                                 ' Any window other than the screen itself is one of its file
                                 ' dialogs. Each takes the next queued path, so the queue must
                                 ' follow the order of the three button clicks below.
                                 If TypeOf window IsNot frmCreateDistributionFile Then
                                     Choose(window, chosen.Dequeue())
                                     Return
                                 End If
                                 Dim form As frmCreateDistributionFile = DirectCast(window, frmCreateDistributionFile)
                                 form.txtCreater.Text = "tester"
                                 form.txtComment.Text = "with gallery"
                                 form.btnTemplateRef.PerformClick()
                                 form.btnGalleryRef.PerformClick()
                                 form.btnDistributionFileRef.PerformClick()
                                 ' OK comes last, after the three dialogs have filled the paths;
                                 ' the Run around it must yield only the completion notice.
                                 form.btnOK.PerformClick()
                             End Sub))
            menu.Close()
        End Using
        ' The Save dialog was given "out" without an extension, and the package is expected under
        ' out.igb.
        Dim package As String = Path.Combine(folder, "out.igb")
        Dim expected As String() = {"ConfigData/definition.mdb", "ConfigData/distributionInfo.xml", "Gallery/a.sbj", "Gallery/b.sbj", _
                                    "Gallery/gallery.ecf", "Template/report.igt", "distributionInfo.xml"}
        Assert.Equal(expected, Entries(package))
        ' History must hold exactly one file, with the same entries as the package.
        Assert.Equal(expected, Entries(Directory.GetFiles(Path.Combine(folder, "History")).Single()))
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(package)
            Using reader As New StreamReader(zip("Gallery/gallery.ecf").OpenReader())
                Dim ecf As String = reader.ReadToEnd()
                ' The quoted relative Path and the absolute one are both expected as bare file
                ' names, matching the flat Gallery/a.sbj and Gallery/b.sbj entries.
                Assert.Contains("[First]" & vbCrLf & "Path=a.sbj", ecf)
                Assert.Contains("[Second]" & vbCrLf & "Path=b.sbj", ecf)
            End Using
        End Using
        ' A fresh screen is expected to prefill the comment and the target from the creation just
        ' done.
        Using again As New frmCreateDistributionFile()
            again.Show()
            Assert.Equal("with gallery", again.txtComment.Text)
            Assert.Equal(Windows(folder) & "\out.igb", again.txtDistributionFile.Text)
            again.Close()
        End Using
        Using import As New frmImportDistributionFile()
            import.Show()
            import.btnDefaultDefinition.PerformClick()
            ' The package path is typed into the text box, so no file dialog opens during this
            ' Run.
            import.txtDistributionFilePath.Text = package
            Assert.Equal({"配布ファイルの取り込みに成功しました。"}, Run(Sub() import.btnOK.PerformClick()))
            Assert.Equal("with gallery", import.txtComment.Text)
        End Using
        Assert.Equal(1, Count("select * from subcode where code = 'LOCALIZE' and subcode = '1020' and value3 = '" & CG_PRODUCT_VERSION & "'"))
    End Sub

    <Fact>
    Public Sub EachInputCheckRefusesWithItsMessage()
        Dim folder As String = NewConfiguredAppFolder()
        Dim sources As String = NewSources(folder)
        Dim target As String = Windows(folder) & "\out.igb"
        ' twice.ecf names one subject twice and lost.ecf points at a file that does not exist;
        ' each is refused by its own collection check below.
        File.WriteAllText(Path.Combine(folder, "sources", "twice.ecf"), _
            "[Subjects]" & vbCrLf & "Count=2" & vbCrLf & "0=Same" & vbCrLf & "1=Same" & vbCrLf & "[Same]" & vbCrLf & "Path=sub\a.sbj" & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "sources", "lost.ecf"), _
            "[Subjects]" & vbCrLf & "Count=1" & vbCrLf & "0=Lost" & vbCrLf & "[Lost]" & vbCrLf & "Path=sub\lost.sbj" & vbCrLf)
        ' Each case is {target, collection, template, expected message start}, and a blank leaves
        ' that box empty.
        Dim cases As New List(Of String())
        ' Windows() turns the folder's own separators into backslashes first, so the single
        ' forward slash is the invalid character.
        cases.Add({Windows(folder) & "/out.igb", "", "", "配布ファイルのパスに無効な文字が含まれています。"})
        cases.Add({Windows(folder) & "\missing\out.igb", "", "", "指定されたフォルダは存在しません。"})
        ' \.igb has an extension but an empty file name.
        cases.Add({Windows(folder) & "\.igb", "", "", "ファイル名が入力されていません。"})
        cases.Add({"", "", "", "配布ファイルの作成場所を指定してください。"})
        cases.Add({target, sources & "\none.ecf", "", "指定されたコレクションファイルは存在しません。"})
        cases.Add({target, sources & "\report.igt", "", "指定されたファイルはコレクションファイルではありません。"})
        cases.Add({target, "", sources & "\none.igt", "指定されたテンプレートファイルは存在しません。"})
        cases.Add({target, "", sources & "\gallery.ecf", "指定されたファイルはテンプレートファイルではありません。"})
        cases.Add({target, sources & "\twice.ecf", "", "配布ファイルに指定されたコレクションが同じ名称のサブジェクト（Same）を保持しています。"})
        cases.Add({target, sources & "\lost.ecf", "", "コレクションファイルから参照されているファイル("})
        Using form As New frmCreateDistributionFile()
            form.Show()
            For Each item As String() In cases
                form.txtDistributionFile.Text = item(0)
                form.txtGallery.Text = item(1)
                form.txtTemplate.Text = item(2)
                Dim messages As List(Of String) = Run(Sub() form.btnOK.PerformClick())
                ' Exactly one message per case shows the check stopped the run; the failure text
                ' pairs the expected start with every message received.
                Assert.True(messages.Count = 1 AndAlso messages(0).StartsWith(item(3)), item(3) & " / " & String.Join("|", messages))
                Assert.False(File.Exists(Path.Combine(folder, "out.igb")), item(3))
            Next
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnExistingTargetIsOverwrittenOnlyWhenConfirmed()
        Dim folder As String = NewConfiguredAppFolder()
        Dim target As String = Path.Combine(folder, "out.igb")
        File.WriteAllText(target, "old")
        Using form As New frmCreateDistributionFile()
            form.Show()
            form.txtTemplate.Text = ""
            form.txtGallery.Text = ""
            form.txtDistributionFile.Text = Windows(target)
            ' Run is given p_button Cancel here, and the old content must survive that answer.
            Assert.StartsWith("ファイルはすでに存在しています。", Run(Sub() form.btnOK.PerformClick(), p_button:="Cancel").Single())
            Assert.Equal("old", File.ReadAllText(target))
            ' Only out.igb exists, so "out" is expected to be found as existing too, with the
            ' extension added before the check.
            form.txtDistributionFile.Text = Windows(Path.Combine(folder, "out"))
            Assert.StartsWith("ファイルはすでに存在しています。", Run(Sub() form.btnOK.PerformClick(), p_button:="Cancel").Single())
            ' Without p_button the run goes on past the question with two messages, and the old
            ' text becomes a zip holding definition.mdb, as checked below.
            Assert.Equal(2, Run(Sub() form.btnOK.PerformClick()).Count)
        End Using
        Assert.Contains("ConfigData/definition.mdb", Entries(target))
    End Sub

End Class
