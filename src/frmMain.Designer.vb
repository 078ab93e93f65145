<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnMaintenance = New System.Windows.Forms.Button()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnCreateDistributionFile = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnImportDistributionFile = New System.Windows.Forms.Button()
        Me.btnDictionary = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnMaintenance
        '
        Me.btnMaintenance.Location = New System.Drawing.Point(33, 29)
        Me.btnMaintenance.Name = "btnMaintenance"
        Me.btnMaintenance.Size = New System.Drawing.Size(173, 33)
        Me.btnMaintenance.TabIndex = 0
        Me.btnMaintenance.Text = "項目名・データリストの変更(&D)"
        Me.btnMaintenance.UseVisualStyleBackColor = True
        '
        'btnExcel
        '
        Me.btnExcel.Location = New System.Drawing.Point(233, 29)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(173, 33)
        Me.btnExcel.TabIndex = 1
        Me.btnExcel.Text = "帳票テンプレートの変更(&E)"
        Me.btnExcel.UseVisualStyleBackColor = True
        '
        'btnCreateDistributionFile
        '
        Me.btnCreateDistributionFile.Location = New System.Drawing.Point(33, 147)
        Me.btnCreateDistributionFile.Name = "btnCreateDistributionFile"
        Me.btnCreateDistributionFile.Size = New System.Drawing.Size(173, 33)
        Me.btnCreateDistributionFile.TabIndex = 4
        Me.btnCreateDistributionFile.Text = "配布ファイル作成(&C)"
        Me.btnCreateDistributionFile.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(233, 147)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(173, 33)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "閉じる(&X)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnImportDistributionFile
        '
        Me.btnImportDistributionFile.Location = New System.Drawing.Point(233, 88)
        Me.btnImportDistributionFile.Name = "btnImportDistributionFile"
        Me.btnImportDistributionFile.Size = New System.Drawing.Size(173, 33)
        Me.btnImportDistributionFile.TabIndex = 3
        Me.btnImportDistributionFile.Text = "配布ファイル取込(&I)"
        Me.btnImportDistributionFile.UseVisualStyleBackColor = True
        '
        'btnDictionary
        '
        Me.btnDictionary.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDictionary.Location = New System.Drawing.Point(33, 88)
        Me.btnDictionary.Name = "btnDictionary"
        Me.btnDictionary.Size = New System.Drawing.Size(173, 33)
        Me.btnDictionary.TabIndex = 2
        Me.btnDictionary.Text = "辞書メンテナンス(&M)"
        Me.btnDictionary.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(446, 206)
        Me.Controls.Add(Me.btnDictionary)
        Me.Controls.Add(Me.btnImportDistributionFile)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCreateDistributionFile)
        Me.Controls.Add(Me.btnExcel)
        Me.Controls.Add(Me.btnMaintenance)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ProDM AdministratorKit"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnMaintenance As System.Windows.Forms.Button
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents btnCreateDistributionFile As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnImportDistributionFile As System.Windows.Forms.Button
    Friend WithEvents btnDictionary As System.Windows.Forms.Button

End Class
