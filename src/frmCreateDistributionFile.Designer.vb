<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateDistributionFile
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Friend WithEvents openTemplate As System.Windows.Forms.OpenFileDialog
    Friend WithEvents openGallery As System.Windows.Forms.OpenFileDialog
    Friend WithEvents saveDistributionFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtTemplate As System.Windows.Forms.TextBox
    Friend WithEvents txtGallery As System.Windows.Forms.TextBox
    Friend WithEvents btnGalleryRef As System.Windows.Forms.Button
    Friend WithEvents btnTemplateRef As System.Windows.Forms.Button
    Friend WithEvents grbDistributionFile As System.Windows.Forms.GroupBox
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents txtCreater As System.Windows.Forms.TextBox
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents lblCreater As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents rbtUserFolder As System.Windows.Forms.RadioButton
    Friend WithEvents rbtInstallFolder As System.Windows.Forms.RadioButton
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents lblGallery As System.Windows.Forms.Label
    Friend WithEvents txtDistributionFile As System.Windows.Forms.TextBox
    Friend WithEvents lblDistributionFile As System.Windows.Forms.Label
    Friend WithEvents btnDistributionFileRef As System.Windows.Forms.Button
    Friend WithEvents grbOption As System.Windows.Forms.GroupBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateDistributionFile))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.openTemplate = New System.Windows.Forms.OpenFileDialog()
        Me.openGallery = New System.Windows.Forms.OpenFileDialog()
        Me.saveDistributionFile = New System.Windows.Forms.SaveFileDialog()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.txtTemplate = New System.Windows.Forms.TextBox()
        Me.txtGallery = New System.Windows.Forms.TextBox()
        Me.btnGalleryRef = New System.Windows.Forms.Button()
        Me.btnTemplateRef = New System.Windows.Forms.Button()
        Me.lblGallery = New System.Windows.Forms.Label()
        Me.grbOption = New System.Windows.Forms.GroupBox()
        Me.grbDistributionFile = New System.Windows.Forms.GroupBox()
        Me.rbtUserFolder = New System.Windows.Forms.RadioButton()
        Me.rbtInstallFolder = New System.Windows.Forms.RadioButton()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.txtCreater = New System.Windows.Forms.TextBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.lblCreater = New System.Windows.Forms.Label()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.txtDistributionFile = New System.Windows.Forms.TextBox()
        Me.lblDistributionFile = New System.Windows.Forms.Label()
        Me.btnDistributionFileRef = New System.Windows.Forms.Button()
        Me.grbOption.SuspendLayout()
        Me.grbDistributionFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(429, 324)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(513, 324)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "キャンセル"
        '
        'openTemplate
        '
        '
        'openGallery
        '
        '
        'lblTemplate
        '
        Me.lblTemplate.Location = New System.Drawing.Point(12, 56)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(111, 21)
        Me.lblTemplate.TabIndex = 16
        Me.lblTemplate.Text = "iGrafxテンプレート"
        Me.lblTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTemplate
        '
        Me.txtTemplate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTemplate.Location = New System.Drawing.Point(123, 56)
        Me.txtTemplate.Name = "txtTemplate"
        Me.txtTemplate.Size = New System.Drawing.Size(369, 21)
        Me.txtTemplate.TabIndex = 17
        '
        'txtGallery
        '
        Me.txtGallery.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtGallery.Location = New System.Drawing.Point(123, 27)
        Me.txtGallery.Name = "txtGallery"
        Me.txtGallery.Size = New System.Drawing.Size(369, 21)
        Me.txtGallery.TabIndex = 14
        '
        'btnGalleryRef
        '
        Me.btnGalleryRef.Location = New System.Drawing.Point(498, 27)
        Me.btnGalleryRef.Name = "btnGalleryRef"
        Me.btnGalleryRef.Size = New System.Drawing.Size(75, 23)
        Me.btnGalleryRef.TabIndex = 15
        Me.btnGalleryRef.Text = "参照"
        '
        'btnTemplateRef
        '
        Me.btnTemplateRef.Location = New System.Drawing.Point(498, 57)
        Me.btnTemplateRef.Name = "btnTemplateRef"
        Me.btnTemplateRef.Size = New System.Drawing.Size(75, 23)
        Me.btnTemplateRef.TabIndex = 18
        Me.btnTemplateRef.Text = "参照"
        '
        'lblGallery
        '
        Me.lblGallery.Location = New System.Drawing.Point(12, 27)
        Me.lblGallery.Name = "lblGallery"
        Me.lblGallery.Size = New System.Drawing.Size(114, 21)
        Me.lblGallery.TabIndex = 13
        Me.lblGallery.Text = "コレクション(図形集)"
        Me.lblGallery.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grbOption
        '
        Me.grbOption.Controls.Add(Me.lblTemplate)
        Me.grbOption.Controls.Add(Me.txtTemplate)
        Me.grbOption.Controls.Add(Me.txtGallery)
        Me.grbOption.Controls.Add(Me.btnGalleryRef)
        Me.grbOption.Controls.Add(Me.btnTemplateRef)
        Me.grbOption.Controls.Add(Me.lblGallery)
        Me.grbOption.Location = New System.Drawing.Point(9, 204)
        Me.grbOption.Name = "grbOption"
        Me.grbOption.Size = New System.Drawing.Size(579, 96)
        Me.grbOption.TabIndex = 12
        Me.grbOption.TabStop = False
        Me.grbOption.Text = "配布ファイルに同梱するコレクションファイル・iGrafxテンプレートファイル(オプション)"
        '
        'grbDistributionFile
        '
        Me.grbDistributionFile.Controls.Add(Me.rbtUserFolder)
        Me.grbDistributionFile.Controls.Add(Me.rbtInstallFolder)
        Me.grbDistributionFile.Location = New System.Drawing.Point(8, 141)
        Me.grbDistributionFile.Name = "grbDistributionFile"
        Me.grbDistributionFile.Size = New System.Drawing.Size(580, 54)
        Me.grbDistributionFile.TabIndex = 8
        Me.grbDistributionFile.TabStop = False
        Me.grbDistributionFile.Text = "配布先ユーザーのカスタマイズ定義データの取込位置の指定(必須)"
        Me.grbDistributionFile.Visible = False
        '
        'rbtUserFolder
        '
        Me.rbtUserFolder.Checked = True
        Me.rbtUserFolder.Location = New System.Drawing.Point(261, 24)
        Me.rbtUserFolder.Name = "rbtUserFolder"
        Me.rbtUserFolder.Size = New System.Drawing.Size(120, 21)
        Me.rbtUserFolder.TabIndex = 11
        Me.rbtUserFolder.TabStop = True
        Me.rbtUserFolder.Tag = "User Folder"
        Me.rbtUserFolder.Text = "ユーザー毎"
        '
        'rbtInstallFolder
        '
        Me.rbtInstallFolder.Location = New System.Drawing.Point(33, 24)
        Me.rbtInstallFolder.Name = "rbtInstallFolder"
        Me.rbtInstallFolder.Size = New System.Drawing.Size(120, 21)
        Me.rbtInstallFolder.TabIndex = 9
        Me.rbtInstallFolder.Tag = "Install Folder"
        Me.rbtInstallFolder.Text = "共有"
        '
        'txtComment
        '
        Me.txtComment.AcceptsReturn = True
        Me.txtComment.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtComment.Location = New System.Drawing.Point(87, 39)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(501, 63)
        Me.txtComment.TabIndex = 4
        '
        'txtCreater
        '
        Me.txtCreater.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtCreater.Location = New System.Drawing.Point(87, 12)
        Me.txtCreater.Name = "txtCreater"
        Me.txtCreater.Size = New System.Drawing.Size(501, 21)
        Me.txtCreater.TabIndex = 2
        '
        'lblComment
        '
        Me.lblComment.Location = New System.Drawing.Point(9, 39)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(78, 16)
        Me.lblComment.TabIndex = 3
        Me.lblComment.Text = "コメント"
        Me.lblComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCreater
        '
        Me.lblCreater.Location = New System.Drawing.Point(9, 12)
        Me.lblCreater.Name = "lblCreater"
        Me.lblCreater.Size = New System.Drawing.Size(78, 21)
        Me.lblCreater.TabIndex = 1
        Me.lblCreater.Text = "作成者"
        Me.lblCreater.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(0, 312)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(600, 2)
        Me.lblLine.TabIndex = 22
        '
        'txtDistributionFile
        '
        Me.txtDistributionFile.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDistributionFile.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDistributionFile.Location = New System.Drawing.Point(87, 108)
        Me.txtDistributionFile.Name = "txtDistributionFile"
        Me.txtDistributionFile.Size = New System.Drawing.Size(420, 21)
        Me.txtDistributionFile.TabIndex = 6
        '
        'lblDistributionFile
        '
        Me.lblDistributionFile.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDistributionFile.Location = New System.Drawing.Point(9, 108)
        Me.lblDistributionFile.Name = "lblDistributionFile"
        Me.lblDistributionFile.Size = New System.Drawing.Size(78, 21)
        Me.lblDistributionFile.TabIndex = 5
        Me.lblDistributionFile.Text = "保存先"
        Me.lblDistributionFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDistributionFileRef
        '
        Me.btnDistributionFileRef.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDistributionFileRef.Location = New System.Drawing.Point(513, 108)
        Me.btnDistributionFileRef.Name = "btnDistributionFileRef"
        Me.btnDistributionFileRef.Size = New System.Drawing.Size(75, 23)
        Me.btnDistributionFileRef.TabIndex = 7
        Me.btnDistributionFileRef.Text = "参照(&B)"
        '
        'frmCreateDistributionFile
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(594, 355)
        Me.Controls.Add(Me.txtDistributionFile)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.txtCreater)
        Me.Controls.Add(Me.grbDistributionFile)
        Me.Controls.Add(Me.lblDistributionFile)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.lblCreater)
        Me.Controls.Add(Me.btnDistributionFileRef)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.grbOption)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmCreateDistributionFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "配布ファイル作成"
        Me.grbOption.ResumeLayout(False)
        Me.grbOption.PerformLayout()
        Me.grbDistributionFile.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
