''' <summary>
''' These tests cover start-up, both through in-process calls and by launching the built program
''' under mono. The in-process tests check unpacking with zCopyConfigData and the main menu's
''' dragging. Start sends the program's config and temp paths to the test folder, so its files under
''' garteDor/ProDM land there. StartAndWait notes which X windows already carry a name, starts the
''' program and waits for a new one. Logged reads the day's info.log while the program may still be
''' writing it, and every started process is killed in Finally.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartUnpacksTheBuiltInPackageAndALaterStartLeavesItAlone()
        Dim folder As String = NewAppFolder()
        Using menu As New frmMain()
            ' The first call finds no ConfigData and unpacks the built-in package.
            menu.zCopyConfigData()
            Assert.True(File.Exists(Path.Combine(folder, "ConfigData", "definition.mdb")))
            ' The marker is not in the package, so it would vanish if the second call unpacked
            ' again.
            File.WriteAllText(Path.Combine(folder, "ConfigData", "marker.txt"), "kept")
            menu.zCopyConfigData()
        End Using
        Assert.True(File.Exists(Path.Combine(folder, "ConfigData", "marker.txt")))
    End Sub

    <Fact>
    Public Sub MainMenuDragsByItsEmptyAreaAndCloses()
        NewConfiguredAppFolder()
        Dim menu As New frmBPRMain()
        menu.Show()
        ' Left is read after Show, so the drag is measured from where the form actually appeared.
        Dim left As Integer = menu.Left
        ' A press at x 10 followed by a move to x 14 must shift the form by the 4-pixel
        ' difference.
        Mouse(menu, "OnMouseDown", MouseButtons.Left, 10, 5)
        Mouse(menu, "OnMouseMove", MouseButtons.Left, 14, 5)
        Assert.Equal(left + 4, menu.Left)
        Mouse(menu, "OnMouseUp", MouseButtons.Left, 14, 5)
        ' After the release, moving the mouse must not drag the form, so Left stays at left + 4.
        Mouse(menu, "OnMouseMove", MouseButtons.Left, 30, 5)
        Assert.Equal(left + 4, menu.Left)
        menu.btnClose.PerformClick()
        ' Closing disposes the form, which is why this test uses no Using.
        Assert.True(menu.IsDisposed)
    End Sub

    Private Sub Mouse(ByVal p_form As Form, ByVal p_event As String, ByVal p_button As MouseButtons, ByVal p_x As Integer, ByVal p_y As Integer)
        ' The mouse methods are protected members of Control, so reflection invokes them on the
        ' form as a real event would, with one click and a wheel delta of 0.
        GetType(Control).GetMethod(p_event, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(p_form, {New MouseEventArgs(p_button, 1, p_x, p_y, 0)})
    End Sub

    ''' <summary>
    ''' Starts the program as the README does, with its application folder and lock file in
    ''' p_folder.
    ''' </summary>
    Private Function Start(ByVal p_folder As String, ByVal p_arguments As String) As Process
        ' The path is quoted so folders containing spaces survive, and the arguments follow after
        ' a single space.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(CG_EXE_PATH, "ProDMAdministratorkit.exe") & """ " & p_arguments)
        info.UseShellExecute = False
        ' MONO_IOMAP=all makes mono ignore case and accept backslashes in paths.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("XDG_CONFIG_HOME") = p_folder
        info.EnvironmentVariables("TMPDIR") = p_folder
        Return Process.Start(info)
    End Function

    ''' <summary>
    ''' Waits for the condition, for at most 60 seconds.
    ''' </summary>
    Private Function WaitFor(ByVal p_condition As Func(Of Boolean)) As Boolean
        ' The condition is checked before each sleep, so one that is already true returns at once;
        ' otherwise it is polled every 250 ms.
        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        Do Until p_condition()
            If DateTime.Now > until Then Return False
            Threading.Thread.Sleep(250)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' The X windows whose name holds p_name.
    ''' </summary>
    Private Function WindowsNamed(ByVal p_name As String) As String()
        Dim info As New ProcessStartInfo("xdotool", "search --name """ & p_name & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using search As Process = Process.Start(info)
            ' The output is read to the end before WaitForExit, so a full pipe cannot block the
            ' search.
            Dim found As String = search.StandardOutput.ReadToEnd()
            search.WaitForExit()
            ' xdotool prints one window id per line, and empty output gives an empty array.
            Return found.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    ''' <summary>
    ''' Starts the program and waits for a window named p_name that was not there before.
    ''' </summary>
    Private Function StartAndWait(ByVal p_folder As String, ByVal p_arguments As String, ByVal p_name As String) As Process
        ' Windows already open under this name are excluded, so a window left over from another
        ' run cannot end the wait.
        Dim before As String() = WindowsNamed(p_name)
        Dim started As Process = Start(p_folder, p_arguments)
        If Not WaitFor(Function() WindowsNamed(p_name).Except(before).Any()) Then
            ' The program is killed before the test fails, so it does not outlive the test.
            started.Kill()
            Assert.Fail("No new window named " & p_name)
        End If
        Return started
    End Function

    ''' <summary>
    ''' Whether the started program's log of today holds p_text.
    ''' </summary>
    Private Function Logged(ByVal p_folder As String, ByVal p_text As String) As Boolean
        ' The log lives in a folder named for today's date, in the form yyyyMMdd, under
        ' garteDor/ProDM/log.
        Dim log As String = Path.Combine(p_folder, "garteDor", "ProDM", "log", DateTime.Today.ToString("yyyyMMdd"), "info.log")
        If Not File.Exists(log) Then Return False
        ' FileShare.ReadWrite lets the log be opened while the program holds it open for writing.
        Using reader As New StreamReader(New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd().Contains(p_text)
        End Using
    End Function

    <Fact>
    Public Sub ProgramStartsOnceWritesItsLogsAndOpensTheMainMenu()
        Dim folder As String = NewAppFolder()
        Using first As Process = StartAndWait(folder, "", "BPR")
            Try
                ' Waiting for the load's END line makes sure start-up has finished before the
                ' database file is checked.
                Assert.True(WaitFor(Function() Logged(folder, "frmBPRMain frmBPRMain_Load END")))
                Assert.True(File.Exists(Path.Combine(folder, "garteDor", "ProDM", "ConfigData", "definition.mdb")))
                ' A second start in the same folder must show a window titled with the warning
                ' caption and leave the first program running.
                StartAndWait(folder, "", CG_DIALOG_TITLE_WARNING).Kill()
                Assert.False(first.HasExited)
            Finally
                first.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AdminArgumentOpensTheAdminMenu()
        Dim folder As String = NewAppFolder()
        Using admin As Process = Start(folder, "/admin")
            Try
                Assert.True(WaitFor(Function() Logged(folder, "frmMain frmMain_Load END")))
                ' This is checked once, after frmMain has loaded, and the log must hold no trace
                ' of frmBPRMain.
                Assert.False(Logged(folder, "frmBPRMain"))
            Finally
                admin.Kill()
            End Try
        End Using
    End Sub

End Class
