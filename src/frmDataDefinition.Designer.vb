<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataDefinition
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataDefinition))
        Me.lblPlace = New System.Windows.Forms.Label
        Me.txtPlace = New System.Windows.Forms.TextBox
        Me.lblItemName = New System.Windows.Forms.Label
        Me.txtItemName = New System.Windows.Forms.TextBox
        Me.lblType = New System.Windows.Forms.Label
        Me.grbStatus = New System.Windows.Forms.GroupBox
        Me.rbDisplay = New System.Windows.Forms.RadioButton
        Me.rbHide = New System.Windows.Forms.RadioButton
        Me.rbDisable = New System.Windows.Forms.RadioButton
        Me.rbEnable = New System.Windows.Forms.RadioButton
        Me.lblDataList = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDisplayOrder = New System.Windows.Forms.TextBox
        Me.lblInputCondition = New System.Windows.Forms.Label
        Me.txtLength = New System.Windows.Forms.TextBox
        Me.lblLength = New System.Windows.Forms.Label
        Me.ddlType = New System.Windows.Forms.ComboBox
        Me.txtInputConditionFrom = New System.Windows.Forms.TextBox
        Me.txtInputConditionTo = New System.Windows.Forms.TextBox
        Me.lblCustomDataName = New System.Windows.Forms.Label
        Me.txtCustomData = New System.Windows.Forms.TextBox
        Me.dtgDataList = New System.Windows.Forms.DataGridView
        Me.data = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chlInputBox = New System.Windows.Forms.CheckedListBox
        Me.lblInputRange = New System.Windows.Forms.Label
        Me.lblBetween = New System.Windows.Forms.Label
        Me.lblInnerName = New System.Windows.Forms.Label
        Me.txtInnerName = New System.Windows.Forms.TextBox
        Me.chkCommon = New System.Windows.Forms.CheckBox
        Me.btnCommon = New System.Windows.Forms.Button
        Me.grbStatus.SuspendLayout()
        CType(Me.dtgDataList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPlace
        '
        Me.lblPlace.AutoSize = True
        Me.lblPlace.Location = New System.Drawing.Point(12, 72)
        Me.lblPlace.Name = "lblPlace"
        Me.lblPlace.Size = New System.Drawing.Size(29, 12)
        Me.lblPlace.TabIndex = 0
        Me.lblPlace.Text = "場所"
        '
        'txtPlace
        '
        Me.txtPlace.Enabled = False
        Me.txtPlace.Location = New System.Drawing.Point(80, 69)
        Me.txtPlace.Name = "txtPlace"
        Me.txtPlace.Size = New System.Drawing.Size(384, 19)
        Me.txtPlace.TabIndex = 3
        '
        'lblItemName
        '
        Me.lblItemName.AutoSize = True
        Me.lblItemName.Location = New System.Drawing.Point(12, 46)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(41, 12)
        Me.lblItemName.TabIndex = 2
        Me.lblItemName.Text = "表示名"
        '
        'txtItemName
        '
        Me.txtItemName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtItemName.Location = New System.Drawing.Point(81, 43)
        Me.txtItemName.MaxLength = 50
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(384, 19)
        Me.txtItemName.TabIndex = 2
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(12, 153)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 12)
        Me.lblType.TabIndex = 4
        Me.lblType.Text = "タイプ"
        '
        'grbStatus
        '
        Me.grbStatus.Controls.Add(Me.rbDisplay)
        Me.grbStatus.Controls.Add(Me.rbHide)
        Me.grbStatus.Controls.Add(Me.rbDisable)
        Me.grbStatus.Controls.Add(Me.rbEnable)
        Me.grbStatus.Location = New System.Drawing.Point(81, 98)
        Me.grbStatus.Name = "grbStatus"
        Me.grbStatus.Size = New System.Drawing.Size(384, 46)
        Me.grbStatus.TabIndex = 4
        Me.grbStatus.TabStop = False
        Me.grbStatus.Text = "使用/不使用/非表示/表示"
        '
        'rbDisplay
        '
        Me.rbDisplay.AutoSize = True
        Me.rbDisplay.Location = New System.Drawing.Point(300, 18)
        Me.rbDisplay.Name = "rbDisplay"
        Me.rbDisplay.Size = New System.Drawing.Size(47, 16)
        Me.rbDisplay.TabIndex = 4
        Me.rbDisplay.TabStop = True
        Me.rbDisplay.Tag = "Display"
        Me.rbDisplay.Text = "表示"
        Me.rbDisplay.UseVisualStyleBackColor = True
        '
        'rbHide
        '
        Me.rbHide.AutoSize = True
        Me.rbHide.Location = New System.Drawing.Point(210, 19)
        Me.rbHide.Name = "rbHide"
        Me.rbHide.Size = New System.Drawing.Size(59, 16)
        Me.rbHide.TabIndex = 3
        Me.rbHide.TabStop = True
        Me.rbHide.Tag = "Hide"
        Me.rbHide.Text = "非表示"
        Me.rbHide.UseVisualStyleBackColor = True
        '
        'rbDisable
        '
        Me.rbDisable.AutoSize = True
        Me.rbDisable.Location = New System.Drawing.Point(112, 19)
        Me.rbDisable.Name = "rbDisable"
        Me.rbDisable.Size = New System.Drawing.Size(59, 16)
        Me.rbDisable.TabIndex = 2
        Me.rbDisable.TabStop = True
        Me.rbDisable.Tag = "Disable"
        Me.rbDisable.Text = "不使用"
        Me.rbDisable.UseVisualStyleBackColor = True
        '
        'rbEnable
        '
        Me.rbEnable.AutoSize = True
        Me.rbEnable.Location = New System.Drawing.Point(6, 18)
        Me.rbEnable.Name = "rbEnable"
        Me.rbEnable.Size = New System.Drawing.Size(47, 16)
        Me.rbEnable.TabIndex = 1
        Me.rbEnable.TabStop = True
        Me.rbEnable.Tag = "Enable"
        Me.rbEnable.Text = "使用"
        Me.rbEnable.UseVisualStyleBackColor = True
        '
        'lblDataList
        '
        Me.lblDataList.AutoSize = True
        Me.lblDataList.Location = New System.Drawing.Point(12, 348)
        Me.lblDataList.Name = "lblDataList"
        Me.lblDataList.Size = New System.Drawing.Size(57, 12)
        Me.lblDataList.TabIndex = 9
        Me.lblDataList.Text = "データリスト"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(291, 498)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 22)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(381, 498)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 22)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 180)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "表示順"
        '
        'txtDisplayOrder
        '
        Me.txtDisplayOrder.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDisplayOrder.Location = New System.Drawing.Point(81, 177)
        Me.txtDisplayOrder.MaxLength = 4
        Me.txtDisplayOrder.Name = "txtDisplayOrder"
        Me.txtDisplayOrder.Size = New System.Drawing.Size(178, 19)
        Me.txtDisplayOrder.TabIndex = 6
        Me.txtDisplayOrder.Text = "0"
        '
        'lblInputCondition
        '
        Me.lblInputCondition.AutoSize = True
        Me.lblInputCondition.Location = New System.Drawing.Point(12, 207)
        Me.lblInputCondition.Name = "lblInputCondition"
        Me.lblInputCondition.Size = New System.Drawing.Size(53, 12)
        Me.lblInputCondition.TabIndex = 15
        Me.lblInputCondition.Text = "入力条件"
        '
        'txtLength
        '
        Me.txtLength.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLength.Location = New System.Drawing.Point(81, 295)
        Me.txtLength.MaxLength = 4
        Me.txtLength.Name = "txtLength"
        Me.txtLength.Size = New System.Drawing.Size(98, 19)
        Me.txtLength.TabIndex = 8
        '
        'lblLength
        '
        Me.lblLength.AutoSize = True
        Me.lblLength.Location = New System.Drawing.Point(12, 298)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(29, 12)
        Me.lblLength.TabIndex = 17
        Me.lblLength.Text = "桁数"
        '
        'ddlType
        '
        Me.ddlType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlType.FormattingEnabled = True
        Me.ddlType.Location = New System.Drawing.Point(81, 150)
        Me.ddlType.Name = "ddlType"
        Me.ddlType.Size = New System.Drawing.Size(384, 20)
        Me.ddlType.TabIndex = 5
        '
        'txtInputConditionFrom
        '
        Me.txtInputConditionFrom.Enabled = False
        Me.txtInputConditionFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInputConditionFrom.Location = New System.Drawing.Point(257, 295)
        Me.txtInputConditionFrom.Name = "txtInputConditionFrom"
        Me.txtInputConditionFrom.Size = New System.Drawing.Size(93, 19)
        Me.txtInputConditionFrom.TabIndex = 9
        '
        'txtInputConditionTo
        '
        Me.txtInputConditionTo.Enabled = False
        Me.txtInputConditionTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInputConditionTo.Location = New System.Drawing.Point(375, 295)
        Me.txtInputConditionTo.Name = "txtInputConditionTo"
        Me.txtInputConditionTo.Size = New System.Drawing.Size(91, 19)
        Me.txtInputConditionTo.TabIndex = 10
        '
        'lblCustomDataName
        '
        Me.lblCustomDataName.AutoSize = True
        Me.lblCustomDataName.Location = New System.Drawing.Point(12, 324)
        Me.lblCustomDataName.Name = "lblCustomDataName"
        Me.lblCustomDataName.Size = New System.Drawing.Size(68, 12)
        Me.lblCustomDataName.TabIndex = 23
        Me.lblCustomDataName.Text = "CustomData"
        '
        'txtCustomData
        '
        Me.txtCustomData.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCustomData.Location = New System.Drawing.Point(81, 321)
        Me.txtCustomData.Name = "txtCustomData"
        Me.txtCustomData.Size = New System.Drawing.Size(384, 19)
        Me.txtCustomData.TabIndex = 11
        '
        'dtgDataList
        '
        Me.dtgDataList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dtgDataList.ColumnHeadersVisible = False
        Me.dtgDataList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.data})
        Me.dtgDataList.Location = New System.Drawing.Point(81, 348)
        Me.dtgDataList.Name = "dtgDataList"
        Me.dtgDataList.RowTemplate.Height = 21
        Me.dtgDataList.Size = New System.Drawing.Size(384, 140)
        Me.dtgDataList.TabIndex = 12
        '
        'data
        '
        Me.data.HeaderText = "データリスト"
        Me.data.Name = "data"
        '
        'chlInputBox
        '
        Me.chlInputBox.FormattingEnabled = True
        Me.chlInputBox.Location = New System.Drawing.Point(81, 202)
        Me.chlInputBox.Name = "chlInputBox"
        Me.chlInputBox.Size = New System.Drawing.Size(384, 88)
        Me.chlInputBox.TabIndex = 7
        '
        'lblInputRange
        '
        Me.lblInputRange.AutoSize = True
        Me.lblInputRange.Location = New System.Drawing.Point(196, 298)
        Me.lblInputRange.Name = "lblInputRange"
        Me.lblInputRange.Size = New System.Drawing.Size(53, 12)
        Me.lblInputRange.TabIndex = 28
        Me.lblInputRange.Text = "入力範囲"
        '
        'lblBetween
        '
        Me.lblBetween.AutoSize = True
        Me.lblBetween.Location = New System.Drawing.Point(355, 298)
        Me.lblBetween.Name = "lblBetween"
        Me.lblBetween.Size = New System.Drawing.Size(17, 12)
        Me.lblBetween.TabIndex = 29
        Me.lblBetween.Text = "～"
        '
        'lblInnerName
        '
        Me.lblInnerName.AutoSize = True
        Me.lblInnerName.Location = New System.Drawing.Point(12, 21)
        Me.lblInnerName.Name = "lblInnerName"
        Me.lblInnerName.Size = New System.Drawing.Size(41, 12)
        Me.lblInnerName.TabIndex = 30
        Me.lblInnerName.Text = "識別名"
        '
        'txtInnerName
        '
        Me.txtInnerName.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInnerName.Location = New System.Drawing.Point(81, 18)
        Me.txtInnerName.MaxLength = 50
        Me.txtInnerName.Name = "txtInnerName"
        Me.txtInnerName.Size = New System.Drawing.Size(254, 19)
        Me.txtInnerName.TabIndex = 1
        '
        'chkCommon
        '
        Me.chkCommon.AutoSize = True
        Me.chkCommon.Enabled = False
        Me.chkCommon.Location = New System.Drawing.Point(341, 20)
        Me.chkCommon.Name = "chkCommon"
        Me.chkCommon.Size = New System.Drawing.Size(48, 16)
        Me.chkCommon.TabIndex = 31
        Me.chkCommon.Text = "共有"
        Me.chkCommon.UseVisualStyleBackColor = True
        '
        'btnCommon
        '
        Me.btnCommon.Enabled = False
        Me.btnCommon.Location = New System.Drawing.Point(394, 15)
        Me.btnCommon.Name = "btnCommon"
        Me.btnCommon.Size = New System.Drawing.Size(72, 24)
        Me.btnCommon.TabIndex = 32
        Me.btnCommon.Text = "共有確認"
        Me.btnCommon.UseVisualStyleBackColor = True
        '
        'frmDataDefinition
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(489, 529)
        Me.Controls.Add(Me.btnCommon)
        Me.Controls.Add(Me.chkCommon)
        Me.Controls.Add(Me.txtInnerName)
        Me.Controls.Add(Me.lblInnerName)
        Me.Controls.Add(Me.lblBetween)
        Me.Controls.Add(Me.lblInputRange)
        Me.Controls.Add(Me.chlInputBox)
        Me.Controls.Add(Me.dtgDataList)
        Me.Controls.Add(Me.txtCustomData)
        Me.Controls.Add(Me.lblCustomDataName)
        Me.Controls.Add(Me.txtInputConditionTo)
        Me.Controls.Add(Me.txtInputConditionFrom)
        Me.Controls.Add(Me.ddlType)
        Me.Controls.Add(Me.lblLength)
        Me.Controls.Add(Me.txtLength)
        Me.Controls.Add(Me.lblInputCondition)
        Me.Controls.Add(Me.txtDisplayOrder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblDataList)
        Me.Controls.Add(Me.grbStatus)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.txtItemName)
        Me.Controls.Add(Me.lblItemName)
        Me.Controls.Add(Me.txtPlace)
        Me.Controls.Add(Me.lblPlace)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDataDefinition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "データ定義"
        Me.grbStatus.ResumeLayout(False)
        Me.grbStatus.PerformLayout()
        CType(Me.dtgDataList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPlace As System.Windows.Forms.Label
    Friend WithEvents txtPlace As System.Windows.Forms.TextBox
    Friend WithEvents lblItemName As System.Windows.Forms.Label
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents grbStatus As System.Windows.Forms.GroupBox
    Friend WithEvents rbHide As System.Windows.Forms.RadioButton
    Friend WithEvents rbDisable As System.Windows.Forms.RadioButton
    Friend WithEvents rbEnable As System.Windows.Forms.RadioButton
    Friend WithEvents lblDataList As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDisplayOrder As System.Windows.Forms.TextBox
    Friend WithEvents lblInputCondition As System.Windows.Forms.Label
    Friend WithEvents txtLength As System.Windows.Forms.TextBox
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents rbDisplay As System.Windows.Forms.RadioButton
    Friend WithEvents ddlType As System.Windows.Forms.ComboBox
    Friend WithEvents txtInputConditionFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtInputConditionTo As System.Windows.Forms.TextBox
    Friend WithEvents lblCustomDataName As System.Windows.Forms.Label
    Friend WithEvents txtCustomData As System.Windows.Forms.TextBox
    Friend WithEvents dtgDataList As System.Windows.Forms.DataGridView
    Friend WithEvents data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chlInputBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblInputRange As System.Windows.Forms.Label
    Friend WithEvents lblBetween As System.Windows.Forms.Label
    Friend WithEvents lblInnerName As System.Windows.Forms.Label
    Friend WithEvents txtInnerName As System.Windows.Forms.TextBox
    Friend WithEvents chkCommon As System.Windows.Forms.CheckBox
    Friend WithEvents btnCommon As System.Windows.Forms.Button
End Class
