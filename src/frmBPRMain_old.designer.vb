<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBPRMain_old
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBPRMain_old))
        Me.btnDictionaryEdit = New System.Windows.Forms.Button()
        Me.btnImportDistributionFile = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnCreateDistributionFile = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnDictionaryEdit
        '
        Me.btnDictionaryEdit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDictionaryEdit.Location = New System.Drawing.Point(223, 25)
        Me.btnDictionaryEdit.Name = "btnDictionaryEdit"
        Me.btnDictionaryEdit.Size = New System.Drawing.Size(173, 33)
        Me.btnDictionaryEdit.TabIndex = 6
        Me.btnDictionaryEdit.Text = "辞書項目修正(&D)"
        Me.btnDictionaryEdit.UseVisualStyleBackColor = True
        '
        'btnImportDistributionFile
        '
        Me.btnImportDistributionFile.Location = New System.Drawing.Point(23, 25)
        Me.btnImportDistributionFile.Name = "btnImportDistributionFile"
        Me.btnImportDistributionFile.Size = New System.Drawing.Size(173, 33)
        Me.btnImportDistributionFile.TabIndex = 7
        Me.btnImportDistributionFile.Text = "配布ファイル取込(&I)"
        Me.btnImportDistributionFile.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(223, 79)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(173, 33)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "閉じる(&X)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnCreateDistributionFile
        '
        Me.btnCreateDistributionFile.Location = New System.Drawing.Point(23, 79)
        Me.btnCreateDistributionFile.Name = "btnCreateDistributionFile"
        Me.btnCreateDistributionFile.Size = New System.Drawing.Size(173, 33)
        Me.btnCreateDistributionFile.TabIndex = 8
        Me.btnCreateDistributionFile.Text = "配布ファイル作成(&C)"
        Me.btnCreateDistributionFile.UseVisualStyleBackColor = True
        '
        'frmBPRMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(415, 136)
        Me.Controls.Add(Me.btnDictionaryEdit)
        Me.Controls.Add(Me.btnImportDistributionFile)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCreateDistributionFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmBPRMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BPR+ AdmimnistratorKit"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDictionaryEdit As System.Windows.Forms.Button
    Friend WithEvents btnImportDistributionFile As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCreateDistributionFile As System.Windows.Forms.Button
End Class
