''' <summary>
''' Test helpers: a temporary application folder for each test, and a way to run what opens modal
''' windows (message boxes, dialogs) while answering each window as it appears, so no test waits.
''' </summary>
Friend Module Ui

    ''' <summary>
    ''' Points the application folder at a new temporary folder, with the built-in package beside
    ''' the test assembly, and closes the database the previous test left open.
    ''' </summary>
    Friend Function NewAppFolder() As String
        dbAccess.close()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "prodm-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        CG_APP_PATH = folder
        CG_EXE_PATH = Path.GetDirectoryName(GetType(Ui).Assembly.Location)
        clsLogger.getInstance.initialize()
        Return folder
    End Function

    ''' <summary>
    ''' A folder with the built-in configuration unpacked, as after the first start.
    ''' </summary>
    Friend Function NewConfiguredAppFolder() As String
        Dim folder As String = NewAppFolder()
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(CG_APP_SYSTEM_DEFAULT_IGB_FILE)
            zip.ExtractAll(folder)
        End Using
        Return folder
    End Function

    ''' <summary>
    ''' Runs the action. Each message box it shows is recorded (its text) and answered with the
    ''' button named by p_button; each other new window is handed to p_answer, which must close it.
    ''' </summary>
    Friend Function Run(ByVal p_action As Action, Optional ByVal p_answer As Action(Of Form) = Nothing, Optional ByVal p_button As String = "OK") As List(Of String)
        Dim messages As New List(Of String)
        Dim failure As Exception = Nothing
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 100}
        Dim deadline As DateTime = DateTime.Now.AddSeconds(60)
        AddHandler timer.Tick, Sub()
                                   If DateTime.Now > deadline Then
                                       ' A window that did not close: fail rather than wait.
                                       failure = New TimeoutException("A window stayed open.")
                                       For Each window As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not known.Contains(f) OrElse f.Modal).ToList()
                                           window.Dispose()
                                       Next
                                   End If
                                   For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If known.Contains(window) OrElse Not window.Visible Then Continue For
                                       known.Add(window)
                                       If window.GetType().Name = "MessageBoxForm" Then
                                           messages.Add(MessageText(window))
                                           window.Controls.OfType(Of Button)().First(Function(b) b.Text = p_button).PerformClick()
                                       ElseIf p_answer IsNot Nothing Then
                                           ' Posted, so this tick ends and the timer answers the windows the answer opens.
                                           window.BeginInvoke(Sub()
                                                                  Try
                                                                      p_answer(window)
                                                                  Catch ex As Exception
                                                                      failure = ex
                                                                      window.Close()
                                                                  End Try
                                                              End Sub)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            p_action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("The window's answer failed.", failure)
        Return messages
    End Function

    Private Function MessageText(ByVal p_box As Form) As String
        For Each field As Reflection.FieldInfo In p_box.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If field.FieldType Is GetType(String) AndAlso field.Name.Contains("text") Then Return CStr(field.GetValue(p_box))
        Next
        Return p_box.Text
    End Function

    Friend Function Node(ByVal p_form As frmDataMaintenance, ByVal p_key As String) As TreeNode
        Return p_form.tvItemTree.Nodes.Find(p_key, True).Single()
    End Function

    Friend Function Count(ByVal p_sql As String) As Integer
        Dim rows As Integer = 0
        Using reader = dbAccess.executeQuery(p_sql)
            While reader.Read()
                rows += 1
            End While
        End Using
        Return rows
    End Function

    Friend Function OpenMenu(ByVal p_form As frmDataMaintenance, ByVal p_key As String) As ComponentModel.CancelEventArgs
        ' With no key, the menu opens on the tree as it stands.
        If p_key IsNot Nothing Then p_form.tvItemTree.SelectedNode = Node(p_form, p_key)
        Dim opening As New ComponentModel.CancelEventArgs()
        p_form.ctxMenu.GetType().GetMethod("OnOpening", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(p_form.ctxMenu, {opening})
        Return opening
    End Function

    ''' <summary>
    ''' Answers the item definition dialog: fills it, then presses OK.
    ''' </summary>
    Friend Function Define(ByVal p_fill As Action(Of frmDataDefinition)) As Action(Of Form)
        Return Sub(window As Form)
                   Dim dialog As frmDataDefinition = DirectCast(window, frmDataDefinition)
                   p_fill(dialog)
                   dialog.btnOK.PerformClick()
               End Sub
    End Function

End Module
