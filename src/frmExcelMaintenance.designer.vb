<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExcelMaintenance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcelMaintenance))
        Me.ddlPurpose = New System.Windows.Forms.ComboBox
        Me.lblPurpose = New System.Windows.Forms.Label
        Me.lblDocType = New System.Windows.Forms.Label
        Me.ddlDiagramType = New System.Windows.Forms.ComboBox
        Me.chlExcelList = New System.Windows.Forms.CheckedListBox
        Me.btnDisplay = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblLine = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ddlPurpose
        '
        Me.ddlPurpose.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPurpose.FormattingEnabled = True
        Me.ddlPurpose.Location = New System.Drawing.Point(57, 22)
        Me.ddlPurpose.Name = "ddlPurpose"
        Me.ddlPurpose.Size = New System.Drawing.Size(163, 20)
        Me.ddlPurpose.TabIndex = 0
        '
        'lblPurpose
        '
        Me.lblPurpose.AutoSize = True
        Me.lblPurpose.Location = New System.Drawing.Point(22, 25)
        Me.lblPurpose.Name = "lblPurpose"
        Me.lblPurpose.Size = New System.Drawing.Size(29, 12)
        Me.lblPurpose.TabIndex = 1
        Me.lblPurpose.Text = "目的"
        '
        'lblDocType
        '
        Me.lblDocType.AutoSize = True
        Me.lblDocType.Location = New System.Drawing.Point(238, 25)
        Me.lblDocType.Name = "lblDocType"
        Me.lblDocType.Size = New System.Drawing.Size(53, 12)
        Me.lblDocType.TabIndex = 2
        Me.lblDocType.Text = "文書区分"
        '
        'ddlDiagramType
        '
        Me.ddlDiagramType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDiagramType.FormattingEnabled = True
        Me.ddlDiagramType.Location = New System.Drawing.Point(299, 22)
        Me.ddlDiagramType.Name = "ddlDiagramType"
        Me.ddlDiagramType.Size = New System.Drawing.Size(163, 20)
        Me.ddlDiagramType.TabIndex = 3
        '
        'chlExcelList
        '
        Me.chlExcelList.FormattingEnabled = True
        Me.chlExcelList.Location = New System.Drawing.Point(24, 56)
        Me.chlExcelList.Name = "chlExcelList"
        Me.chlExcelList.Size = New System.Drawing.Size(480, 158)
        Me.chlExcelList.TabIndex = 4
        '
        'btnDisplay
        '
        Me.btnDisplay.Location = New System.Drawing.Point(309, 232)
        Me.btnDisplay.Name = "btnDisplay"
        Me.btnDisplay.Size = New System.Drawing.Size(96, 25)
        Me.btnDisplay.TabIndex = 5
        Me.btnDisplay.Text = "表示(&D)"
        Me.btnDisplay.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(408, 232)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 25)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "戻る(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(-10, 224)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(600, 2)
        Me.lblLine.TabIndex = 29
        '
        'frmExcelMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(527, 262)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDisplay)
        Me.Controls.Add(Me.chlExcelList)
        Me.Controls.Add(Me.ddlDiagramType)
        Me.Controls.Add(Me.lblDocType)
        Me.Controls.Add(Me.lblPurpose)
        Me.Controls.Add(Me.ddlPurpose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmExcelMaintenance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excelメンテナンス"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ddlPurpose As System.Windows.Forms.ComboBox
    Friend WithEvents lblPurpose As System.Windows.Forms.Label
    Friend WithEvents lblDocType As System.Windows.Forms.Label
    Friend WithEvents ddlDiagramType As System.Windows.Forms.ComboBox
    Friend WithEvents chlExcelList As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnDisplay As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblLine As System.Windows.Forms.Label
End Class
