''' <summary>
''' Main menu form that can be dragged by its own surface. MouseDown records where the left button
''' was pressed, MouseMove shifts the form by the cursor's offset from that point while the left
''' button is held, and MouseUp clears it. A recorded Y of zero or less stops dragging, so a press
''' on the top pixel row does not move the form. Each dialog button hides this form, shows its
''' dialog modally and shows this form again in a Finally, even if the dialog throws. Loading first
''' calls frmMain.zCopyConfigData, and the other buttons close or minimize the form.
''' </summary>
Public Class frmBPRMain

    Dim mousePoint As Point

    Public Sub New()
        InitializeComponent()
        AddHandler Me.MouseUp, AddressOf frmBPRMain_MouseUp
        AddHandler Me.MouseDown, AddressOf frmBPRMain_MouseDown
    End Sub

    Private Sub frmBPRMain_MouseMove(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    Me.MouseMove
        '左ボタンが押されていない時は終了
        If (e.Button And MouseButtons.Left) <> MouseButtons.Left _
        OrElse mousePoint.Y <= 0 Then
            Exit Sub
        End If

        'オフセットの差の分だけフォームを移動して、カーソルをその分ずらす
        Me.Left += e.X - mousePoint.X
        Me.Top += e.Y - mousePoint.Y
    End Sub

    Private Sub frmBPRMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '左ボタンが押された位置を記憶する
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            mousePoint = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmBPRMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'ドラッグを終了する
        mousePoint = Point.Empty
    End Sub

    Private Sub btnImportDistributionFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportDistributionFile.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Try
            Using form As New frmImportDistributionFile()
                Me.Hide()
                form.ShowDialog()
            End Using
        Finally
            Me.Show()
        End Try
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnCreateDistributionFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateDistributionFile.Click
        Try
            Using form As New frmCreateDistributionFile()
                Me.Hide()
                form.ShowDialog()
            End Using
        Finally
            Me.Show()
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Me.Close()
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnDictionaryEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDictionaryEdit.Click
        Try
            Using list As New frmEditmDictionaryItem()
                Me.Hide()
                list.ShowDialog()
            End Using
        Finally
            Me.Show()
        End Try
    End Sub

    Private Sub frmBPRMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)

        ' 起動時に必ず行われる処理
        frmMain.zCopyConfigData()

        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    Private Sub btnMinimum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimum.Click
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Me.WindowState = FormWindowState.Minimized
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

End Class
