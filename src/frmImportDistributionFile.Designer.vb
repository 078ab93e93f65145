<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportDistributionFile
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblDestributionFilePath As System.Windows.Forms.Label
    Friend WithEvents grbDestributionInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblCreator As System.Windows.Forms.Label
    Friend WithEvents lblCreateTime As System.Windows.Forms.Label
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents txtCreator As System.Windows.Forms.TextBox
    Friend WithEvents txtCreateTime As System.Windows.Forms.TextBox
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents lblDestributePosition As System.Windows.Forms.Label
    Friend WithEvents txtDestributePosition As System.Windows.Forms.TextBox
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnDefaultDefinition As System.Windows.Forms.Button
    Friend WithEvents btnReference As System.Windows.Forms.Button
    Friend WithEvents txtProductVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDistributionFilePath As System.Windows.Forms.TextBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportDistributionFile))
        Me.lblDestributionFilePath = New System.Windows.Forms.Label
        Me.txtDistributionFilePath = New System.Windows.Forms.TextBox
        Me.btnReference = New System.Windows.Forms.Button
        Me.grbDestributionInfo = New System.Windows.Forms.GroupBox
        Me.txtProductVersion = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnDefaultDefinition = New System.Windows.Forms.Button
        Me.txtVersion = New System.Windows.Forms.TextBox
        Me.lblVersion = New System.Windows.Forms.Label
        Me.txtDestributePosition = New System.Windows.Forms.TextBox
        Me.lblDestributePosition = New System.Windows.Forms.Label
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.txtCreateTime = New System.Windows.Forms.TextBox
        Me.txtCreator = New System.Windows.Forms.TextBox
        Me.lblComment = New System.Windows.Forms.Label
        Me.lblCreateTime = New System.Windows.Forms.Label
        Me.lblCreator = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblLine = New System.Windows.Forms.Label
        Me.grbDestributionInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDestributionFilePath
        '
        Me.lblDestributionFilePath.Location = New System.Drawing.Point(27, 21)
        Me.lblDestributionFilePath.Name = "lblDestributionFilePath"
        Me.lblDestributionFilePath.Size = New System.Drawing.Size(171, 18)
        Me.lblDestributionFilePath.TabIndex = 0
        Me.lblDestributionFilePath.Text = "既存配布ファイルの指定"
        '
        'txtDistributionFilePath
        '
        Me.txtDistributionFilePath.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDistributionFilePath.Location = New System.Drawing.Point(24, 39)
        Me.txtDistributionFilePath.Name = "txtDistributionFilePath"
        Me.txtDistributionFilePath.Size = New System.Drawing.Size(342, 19)
        Me.txtDistributionFilePath.TabIndex = 1
        '
        'btnReference
        '
        Me.btnReference.Location = New System.Drawing.Point(369, 39)
        Me.btnReference.Name = "btnReference"
        Me.btnReference.Size = New System.Drawing.Size(75, 21)
        Me.btnReference.TabIndex = 2
        Me.btnReference.Text = "参照"
        '
        'grbDestributionInfo
        '
        Me.grbDestributionInfo.Controls.Add(Me.txtProductVersion)
        Me.grbDestributionInfo.Controls.Add(Me.Label1)
        Me.grbDestributionInfo.Controls.Add(Me.btnDefaultDefinition)
        Me.grbDestributionInfo.Controls.Add(Me.txtVersion)
        Me.grbDestributionInfo.Controls.Add(Me.lblVersion)
        Me.grbDestributionInfo.Controls.Add(Me.txtDestributePosition)
        Me.grbDestributionInfo.Controls.Add(Me.lblDestributePosition)
        Me.grbDestributionInfo.Controls.Add(Me.txtComment)
        Me.grbDestributionInfo.Controls.Add(Me.txtCreateTime)
        Me.grbDestributionInfo.Controls.Add(Me.txtCreator)
        Me.grbDestributionInfo.Controls.Add(Me.lblComment)
        Me.grbDestributionInfo.Controls.Add(Me.lblCreateTime)
        Me.grbDestributionInfo.Controls.Add(Me.lblCreator)
        Me.grbDestributionInfo.Location = New System.Drawing.Point(24, 78)
        Me.grbDestributionInfo.Name = "grbDestributionInfo"
        Me.grbDestributionInfo.Size = New System.Drawing.Size(417, 195)
        Me.grbDestributionInfo.TabIndex = 3
        Me.grbDestributionInfo.TabStop = False
        Me.grbDestributionInfo.Text = "配布ファイル情報"
        '
        'txtProductVersion
        '
        Me.txtProductVersion.Location = New System.Drawing.Point(290, 24)
        Me.txtProductVersion.Name = "txtProductVersion"
        Me.txtProductVersion.ReadOnly = True
        Me.txtProductVersion.Size = New System.Drawing.Size(115, 19)
        Me.txtProductVersion.TabIndex = 12
        Me.txtProductVersion.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(209, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 18)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "BPR+バージョン"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDefaultDefinition
        '
        Me.btnDefaultDefinition.Location = New System.Drawing.Point(270, 162)
        Me.btnDefaultDefinition.Name = "btnDefaultDefinition"
        Me.btnDefaultDefinition.Size = New System.Drawing.Size(135, 23)
        Me.btnDefaultDefinition.TabIndex = 10
        Me.btnDefaultDefinition.Text = "初期設定を読み込む"
        '
        'txtVersion
        '
        Me.txtVersion.Location = New System.Drawing.Point(91, 23)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(111, 19)
        Me.txtVersion.TabIndex = 9
        Me.txtVersion.TabStop = False
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(3, 24)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(96, 18)
        Me.lblVersion.TabIndex = 8
        Me.lblVersion.Text = "ProDMバージョン"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDestributePosition
        '
        Me.txtDestributePosition.Location = New System.Drawing.Point(91, 162)
        Me.txtDestributePosition.Name = "txtDestributePosition"
        Me.txtDestributePosition.ReadOnly = True
        Me.txtDestributePosition.Size = New System.Drawing.Size(176, 19)
        Me.txtDestributePosition.TabIndex = 7
        Me.txtDestributePosition.TabStop = False
        '
        'lblDestributePosition
        '
        Me.lblDestributePosition.Location = New System.Drawing.Point(3, 162)
        Me.lblDestributePosition.Name = "lblDestributePosition"
        Me.lblDestributePosition.Size = New System.Drawing.Size(96, 18)
        Me.lblDestributePosition.TabIndex = 6
        Me.lblDestributePosition.Text = "定義取込位置"
        Me.lblDestributePosition.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(91, 96)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.ReadOnly = True
        Me.txtComment.Size = New System.Drawing.Size(314, 63)
        Me.txtComment.TabIndex = 5
        Me.txtComment.TabStop = False
        '
        'txtCreateTime
        '
        Me.txtCreateTime.Location = New System.Drawing.Point(91, 72)
        Me.txtCreateTime.Name = "txtCreateTime"
        Me.txtCreateTime.ReadOnly = True
        Me.txtCreateTime.Size = New System.Drawing.Size(314, 19)
        Me.txtCreateTime.TabIndex = 4
        Me.txtCreateTime.TabStop = False
        '
        'txtCreator
        '
        Me.txtCreator.Location = New System.Drawing.Point(91, 48)
        Me.txtCreator.Name = "txtCreator"
        Me.txtCreator.ReadOnly = True
        Me.txtCreator.Size = New System.Drawing.Size(314, 19)
        Me.txtCreator.TabIndex = 3
        Me.txtCreator.TabStop = False
        '
        'lblComment
        '
        Me.lblComment.Location = New System.Drawing.Point(3, 96)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(72, 18)
        Me.lblComment.TabIndex = 2
        Me.lblComment.Text = "配布コメント"
        Me.lblComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCreateTime
        '
        Me.lblCreateTime.Location = New System.Drawing.Point(3, 72)
        Me.lblCreateTime.Name = "lblCreateTime"
        Me.lblCreateTime.Size = New System.Drawing.Size(72, 18)
        Me.lblCreateTime.TabIndex = 1
        Me.lblCreateTime.Text = "作成日時"
        Me.lblCreateTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCreator
        '
        Me.lblCreator.Location = New System.Drawing.Point(3, 48)
        Me.lblCreator.Name = "lblCreator"
        Me.lblCreator.Size = New System.Drawing.Size(72, 18)
        Me.lblCreator.TabIndex = 0
        Me.lblCreator.Text = "作成者"
        Me.lblCreator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(363, 300)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(279, 300)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(-30, 288)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(516, 2)
        Me.lblLine.TabIndex = 28
        '
        'frmImportDistributionFile
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(462, 334)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.grbDestributionInfo)
        Me.Controls.Add(Me.btnReference)
        Me.Controls.Add(Me.txtDistributionFilePath)
        Me.Controls.Add(Me.lblDestributionFilePath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmImportDistributionFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "既存配布ファイル定義データ読込"
        Me.grbDestributionInfo.ResumeLayout(False)
        Me.grbDestributionInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
