<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataMaintenance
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataMaintenance))
        Me.tvItemTree = New System.Windows.Forms.TreeView()
        Me.lblPurpose = New System.Windows.Forms.Label()
        Me.lblDiagramType = New System.Windows.Forms.Label()
        Me.ddlPurpose = New System.Windows.Forms.ComboBox()
        Me.ddlDiagramType = New System.Windows.Forms.ComboBox()
        Me.ctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctmChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctmNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctmDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctmShareItemChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctmShapeList = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.picImageBox = New System.Windows.Forms.PictureBox()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.lblShape = New System.Windows.Forms.Label()
        Me.ddlShape = New System.Windows.Forms.ComboBox()
        Me.ctxMenu.SuspendLayout()
        CType(Me.picImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvItemTree
        '
        Me.tvItemTree.Location = New System.Drawing.Point(3, 2)
        Me.tvItemTree.Name = "tvItemTree"
        Me.tvItemTree.Size = New System.Drawing.Size(164, 447)
        Me.tvItemTree.TabIndex = 2
        '
        'lblPurpose
        '
        Me.lblPurpose.AutoSize = True
        Me.lblPurpose.Location = New System.Drawing.Point(19, 16)
        Me.lblPurpose.Name = "lblPurpose"
        Me.lblPurpose.Size = New System.Drawing.Size(29, 12)
        Me.lblPurpose.TabIndex = 2
        Me.lblPurpose.Text = "目的"
        '
        'lblDiagramType
        '
        Me.lblDiagramType.AutoSize = True
        Me.lblDiagramType.Location = New System.Drawing.Point(216, 16)
        Me.lblDiagramType.Name = "lblDiagramType"
        Me.lblDiagramType.Size = New System.Drawing.Size(53, 12)
        Me.lblDiagramType.TabIndex = 4
        Me.lblDiagramType.Text = "文書区分"
        '
        'ddlPurpose
        '
        Me.ddlPurpose.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPurpose.FormattingEnabled = True
        Me.ddlPurpose.Location = New System.Drawing.Point(61, 12)
        Me.ddlPurpose.MaxDropDownItems = 20
        Me.ddlPurpose.Name = "ddlPurpose"
        Me.ddlPurpose.Size = New System.Drawing.Size(140, 20)
        Me.ddlPurpose.TabIndex = 0
        '
        'ddlDiagramType
        '
        Me.ddlDiagramType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDiagramType.FormattingEnabled = True
        Me.ddlDiagramType.Location = New System.Drawing.Point(275, 13)
        Me.ddlDiagramType.Name = "ddlDiagramType"
        Me.ddlDiagramType.Size = New System.Drawing.Size(140, 20)
        Me.ddlDiagramType.TabIndex = 1
        '
        'ctxMenu
        '
        Me.ctxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctmChange, Me.ctmNew, Me.ctmDelete, Me.ctmShareItemChange, Me.ctmShapeList})
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.Size = New System.Drawing.Size(149, 114)
        '
        'ctmChange
        '
        Me.ctmChange.Name = "ctmChange"
        Me.ctmChange.Size = New System.Drawing.Size(148, 22)
        Me.ctmChange.Text = "変更"
        '
        'ctmNew
        '
        Me.ctmNew.Name = "ctmNew"
        Me.ctmNew.Size = New System.Drawing.Size(148, 22)
        Me.ctmNew.Text = "追加"
        '
        'ctmDelete
        '
        Me.ctmDelete.Name = "ctmDelete"
        Me.ctmDelete.Size = New System.Drawing.Size(148, 22)
        Me.ctmDelete.Text = "削除"
        '
        'ctmShareItemChange
        '
        Me.ctmShareItemChange.Name = "ctmShareItemChange"
        Me.ctmShareItemChange.Size = New System.Drawing.Size(148, 22)
        Me.ctmShareItemChange.Text = "共有設定変更"
        Me.ctmShareItemChange.Visible = False
        '
        'ctmShapeList
        '
        Me.ctmShapeList.Name = "ctmShapeList"
        Me.ctmShapeList.Size = New System.Drawing.Size(148, 22)
        Me.ctmShapeList.Text = "図形名表示"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(544, 504)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(96, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "閉じる(&C)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(12, 504)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(96, 24)
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "編集(&E)"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'picImageBox
        '
        Me.picImageBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picImageBox.Image = CType(resources.GetObject("picImageBox.Image"), System.Drawing.Image)
        Me.picImageBox.Location = New System.Drawing.Point(173, 2)
        Me.picImageBox.Name = "picImageBox"
        Me.picImageBox.Size = New System.Drawing.Size(462, 450)
        Me.picImageBox.TabIndex = 10
        Me.picImageBox.TabStop = False
        Me.picImageBox.WaitOnLoad = True
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.tvItemTree)
        Me.pnl.Controls.Add(Me.picImageBox)
        Me.pnl.Location = New System.Drawing.Point(14, 39)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(630, 450)
        Me.pnl.TabIndex = 11
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(-8, 498)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(700, 2)
        Me.lblLine.TabIndex = 29
        '
        'lblShape
        '
        Me.lblShape.AutoSize = True
        Me.lblShape.Location = New System.Drawing.Point(430, 16)
        Me.lblShape.Name = "lblShape"
        Me.lblShape.Size = New System.Drawing.Size(50, 12)
        Me.lblShape.TabIndex = 30
        Me.lblShape.Text = "ダイアログ"
        '
        'ddlShape
        '
        Me.ddlShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlShape.FormattingEnabled = True
        Me.ddlShape.Location = New System.Drawing.Point(486, 13)
        Me.ddlShape.Name = "ddlShape"
        Me.ddlShape.Size = New System.Drawing.Size(140, 20)
        Me.ddlShape.TabIndex = 31
        '
        'frmDataMaintenance
        '
        Me.AcceptButton = Me.btnEdit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(653, 537)
        Me.Controls.Add(Me.ddlShape)
        Me.Controls.Add(Me.lblShape)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.ddlDiagramType)
        Me.Controls.Add(Me.ddlPurpose)
        Me.Controls.Add(Me.lblDiagramType)
        Me.Controls.Add(Me.lblPurpose)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDataMaintenance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "項目名・データリストの変更"
        Me.ctxMenu.ResumeLayout(False)
        CType(Me.picImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvItemTree As System.Windows.Forms.TreeView
    Friend WithEvents lblPurpose As System.Windows.Forms.Label
    Friend WithEvents lblDiagramType As System.Windows.Forms.Label
    Friend WithEvents ddlPurpose As System.Windows.Forms.ComboBox
    Friend WithEvents ddlDiagramType As System.Windows.Forms.ComboBox
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctmChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctmNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents picImageBox As System.Windows.Forms.PictureBox
    Friend WithEvents ctmDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctmShareItemChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents ctmShapeList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblShape As System.Windows.Forms.Label
    Friend WithEvents ddlShape As System.Windows.Forms.ComboBox
End Class
