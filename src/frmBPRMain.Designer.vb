<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBPRMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBPRMain))
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnImportDistributionFile = New System.Windows.Forms.Button
        Me.btnDictionaryEdit = New System.Windows.Forms.Button
        Me.btnCreateDistributionFile = New System.Windows.Forms.Button
        Me.btnMinimum = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(461, 19)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(23, 21)
        Me.btnClose.TabIndex = 5
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(436, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ver1.3.0"
        '
        'btnImportDistributionFile
        '
        Me.btnImportDistributionFile.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnImportDistributionFile.Location = New System.Drawing.Point(47, 109)
        Me.btnImportDistributionFile.Name = "btnImportDistributionFile"
        Me.btnImportDistributionFile.Size = New System.Drawing.Size(190, 43)
        Me.btnImportDistributionFile.TabIndex = 2
        Me.btnImportDistributionFile.Text = "配布ファイル読込み(&I)"
        Me.btnImportDistributionFile.UseVisualStyleBackColor = True
        '
        'btnDictionaryEdit
        '
        Me.btnDictionaryEdit.Font = New System.Drawing.Font("MS UI Gothic", 11.0!)
        Me.btnDictionaryEdit.Location = New System.Drawing.Point(47, 178)
        Me.btnDictionaryEdit.Name = "btnDictionaryEdit"
        Me.btnDictionaryEdit.Size = New System.Drawing.Size(190, 43)
        Me.btnDictionaryEdit.TabIndex = 3
        Me.btnDictionaryEdit.Text = "辞書の編集(&D)"
        Me.btnDictionaryEdit.UseVisualStyleBackColor = True
        '
        'btnCreateDistributionFile
        '
        Me.btnCreateDistributionFile.Font = New System.Drawing.Font("MS UI Gothic", 11.0!)
        Me.btnCreateDistributionFile.Location = New System.Drawing.Point(47, 245)
        Me.btnCreateDistributionFile.Name = "btnCreateDistributionFile"
        Me.btnCreateDistributionFile.Size = New System.Drawing.Size(190, 43)
        Me.btnCreateDistributionFile.TabIndex = 4
        Me.btnCreateDistributionFile.Text = "配布ファイルの作成(&C)"
        Me.btnCreateDistributionFile.UseVisualStyleBackColor = True
        '
        'btnMinimum
        '
        Me.btnMinimum.BackColor = System.Drawing.Color.White
        Me.btnMinimum.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnMinimum.Image = CType(resources.GetObject("btnMinimum.Image"), System.Drawing.Image)
        Me.btnMinimum.Location = New System.Drawing.Point(432, 19)
        Me.btnMinimum.Name = "btnMinimum"
        Me.btnMinimum.Size = New System.Drawing.Size(23, 21)
        Me.btnMinimum.TabIndex = 6
        Me.btnMinimum.UseVisualStyleBackColor = False
        '
        'frmBPRMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(502, 342)
        Me.Controls.Add(Me.btnMinimum)
        Me.Controls.Add(Me.btnCreateDistributionFile)
        Me.Controls.Add(Me.btnDictionaryEdit)
        Me.Controls.Add(Me.btnImportDistributionFile)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBPRMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BPR+辞書登録Kit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnImportDistributionFile As System.Windows.Forms.Button
    Friend WithEvents btnDictionaryEdit As System.Windows.Forms.Button
    Friend WithEvents btnCreateDistributionFile As System.Windows.Forms.Button
    Friend WithEvents btnMinimum As System.Windows.Forms.Button

End Class
