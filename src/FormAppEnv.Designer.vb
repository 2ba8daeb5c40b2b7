<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAppEnv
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grpSample = New System.Windows.Forms.GroupBox()
        Me.cmdSampleSave = New System.Windows.Forms.Button()
        Me.textSampleName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkSampleResize = New System.Windows.Forms.CheckBox()
        Me.picSample = New System.Windows.Forms.PictureBox()
        Me.chkGrpSample = New System.Windows.Forms.CheckBox()
        Me.gviewSample = New System.Windows.Forms.DataGridView()
        Me.Column4 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpNippu = New System.Windows.Forms.GroupBox()
        Me.textNippuName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkNippuResize = New System.Windows.Forms.CheckBox()
        Me.cmdNippuSave = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.datePicFixed = New System.Windows.Forms.DateTimePicker()
        Me.radioFixed = New System.Windows.Forms.RadioButton()
        Me.radioSystem = New System.Windows.Forms.RadioButton()
        Me.textLower = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textUpper = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gviewNippu = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.picNippu = New System.Windows.Forms.PictureBox()
        Me.chkGrpNippu = New System.Windows.Forms.CheckBox()
        Me.grpCustom = New System.Windows.Forms.GroupBox()
        Me.linkSmallClear = New System.Windows.Forms.LinkLabel()
        Me.cmdCustomSave = New System.Windows.Forms.Button()
        Me.cmdCustomAdd = New System.Windows.Forms.Button()
        Me.cmdCustomDel = New System.Windows.Forms.Button()
        Me.picSmallImage = New System.Windows.Forms.PictureBox()
        Me.picStampImage = New System.Windows.Forms.PictureBox()
        Me.textSmallImage = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.textStampImage = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.textCustomName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkCustomResize = New System.Windows.Forms.CheckBox()
        Me.gviewCustom = New System.Windows.Forms.DataGridView()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.lbl_LicenseNo = New System.Windows.Forms.Label()
        Me.lbl_LicenseOK = New System.Windows.Forms.Label()
        Me.linkEnvExport = New System.Windows.Forms.LinkLabel()
        Me.linkEnvImport = New System.Windows.Forms.LinkLabel()
        Me.linkRegistLicense = New System.Windows.Forms.LinkLabel()
        Me.linkEnv = New System.Windows.Forms.LinkLabel()
        Me.grpSample.SuspendLayout()
        CType(Me.picSample, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gviewSample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNippu.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gviewNippu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNippu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCustom.SuspendLayout()
        CType(Me.picSmallImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStampImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gviewCustom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSample
        '
        Me.grpSample.Controls.Add(Me.cmdSampleSave)
        Me.grpSample.Controls.Add(Me.textSampleName)
        Me.grpSample.Controls.Add(Me.Label3)
        Me.grpSample.Controls.Add(Me.chkSampleResize)
        Me.grpSample.Controls.Add(Me.picSample)
        Me.grpSample.Controls.Add(Me.chkGrpSample)
        Me.grpSample.Controls.Add(Me.gviewSample)
        Me.grpSample.Location = New System.Drawing.Point(8, 8)
        Me.grpSample.Name = "grpSample"
        Me.grpSample.Size = New System.Drawing.Size(516, 100)
        Me.grpSample.TabIndex = 1
        Me.grpSample.TabStop = False
        '
        'cmdSampleSave
        '
        Me.cmdSampleSave.Location = New System.Drawing.Point(444, 16)
        Me.cmdSampleSave.Name = "cmdSampleSave"
        Me.cmdSampleSave.Size = New System.Drawing.Size(64, 32)
        Me.cmdSampleSave.TabIndex = 11
        Me.cmdSampleSave.Text = "更新"
        Me.cmdSampleSave.UseVisualStyleBackColor = True
        '
        'textSampleName
        '
        Me.textSampleName.Location = New System.Drawing.Point(380, 52)
        Me.textSampleName.Name = "textSampleName"
        Me.textSampleName.Size = New System.Drawing.Size(116, 19)
        Me.textSampleName.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(384, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 20)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "名称"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSampleResize
        '
        Me.chkSampleResize.Location = New System.Drawing.Point(380, 72)
        Me.chkSampleResize.Name = "chkSampleResize"
        Me.chkSampleResize.Size = New System.Drawing.Size(96, 20)
        Me.chkSampleResize.TabIndex = 12
        Me.chkSampleResize.Text = "サイズ変更可"
        Me.chkSampleResize.UseVisualStyleBackColor = True
        '
        'picSample
        '
        Me.picSample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSample.Location = New System.Drawing.Point(288, 24)
        Me.picSample.Name = "picSample"
        Me.picSample.Size = New System.Drawing.Size(88, 64)
        Me.picSample.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSample.TabIndex = 4
        Me.picSample.TabStop = False
        '
        'chkGrpSample
        '
        Me.chkGrpSample.Location = New System.Drawing.Point(12, 0)
        Me.chkGrpSample.Name = "chkGrpSample"
        Me.chkGrpSample.Size = New System.Drawing.Size(104, 20)
        Me.chkGrpSample.TabIndex = 2
        Me.chkGrpSample.Text = "サンプルStamp"
        Me.chkGrpSample.UseVisualStyleBackColor = True
        '
        'gviewSample
        '
        Me.gviewSample.AllowUserToAddRows = False
        Me.gviewSample.AllowUserToDeleteRows = False
        Me.gviewSample.AllowUserToResizeRows = False
        Me.gviewSample.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gviewSample.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column4, Me.Column3, Me.Column6})
        Me.gviewSample.Location = New System.Drawing.Point(12, 24)
        Me.gviewSample.MultiSelect = False
        Me.gviewSample.Name = "gviewSample"
        Me.gviewSample.ReadOnly = True
        Me.gviewSample.RowHeadersVisible = False
        Me.gviewSample.RowTemplate.Height = 21
        Me.gviewSample.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gviewSample.Size = New System.Drawing.Size(268, 64)
        Me.gviewSample.TabIndex = 1
        '
        'Column4
        '
        Me.Column4.FillWeight = 70.0!
        Me.Column4.HeaderText = "Stamp"
        Me.Column4.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 70
        '
        'Column3
        '
        Me.Column3.FillWeight = 120.0!
        Me.Column3.HeaderText = "名称"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 120
        '
        'Column6
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column6.FillWeight = 70.0!
        Me.Column6.HeaderText = "ｻｲｽﾞ変更"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 70
        '
        'grpNippu
        '
        Me.grpNippu.Controls.Add(Me.textNippuName)
        Me.grpNippu.Controls.Add(Me.Label4)
        Me.grpNippu.Controls.Add(Me.chkNippuResize)
        Me.grpNippu.Controls.Add(Me.cmdNippuSave)
        Me.grpNippu.Controls.Add(Me.GroupBox2)
        Me.grpNippu.Controls.Add(Me.textLower)
        Me.grpNippu.Controls.Add(Me.Label2)
        Me.grpNippu.Controls.Add(Me.textUpper)
        Me.grpNippu.Controls.Add(Me.Label1)
        Me.grpNippu.Controls.Add(Me.gviewNippu)
        Me.grpNippu.Controls.Add(Me.picNippu)
        Me.grpNippu.Controls.Add(Me.chkGrpNippu)
        Me.grpNippu.Location = New System.Drawing.Point(8, 116)
        Me.grpNippu.Name = "grpNippu"
        Me.grpNippu.Size = New System.Drawing.Size(656, 168)
        Me.grpNippu.TabIndex = 2
        Me.grpNippu.TabStop = False
        '
        'textNippuName
        '
        Me.textNippuName.Location = New System.Drawing.Point(104, 92)
        Me.textNippuName.Name = "textNippuName"
        Me.textNippuName.Size = New System.Drawing.Size(100, 19)
        Me.textNippuName.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(108, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 20)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "名称"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkNippuResize
        '
        Me.chkNippuResize.Location = New System.Drawing.Point(104, 116)
        Me.chkNippuResize.Name = "chkNippuResize"
        Me.chkNippuResize.Size = New System.Drawing.Size(96, 20)
        Me.chkNippuResize.TabIndex = 11
        Me.chkNippuResize.Text = "サイズ変更可"
        Me.chkNippuResize.UseVisualStyleBackColor = True
        '
        'cmdNippuSave
        '
        Me.cmdNippuSave.Location = New System.Drawing.Point(576, 72)
        Me.cmdNippuSave.Name = "cmdNippuSave"
        Me.cmdNippuSave.Size = New System.Drawing.Size(64, 32)
        Me.cmdNippuSave.TabIndex = 10
        Me.cmdNippuSave.Text = "更新"
        Me.cmdNippuSave.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.datePicFixed)
        Me.GroupBox2.Controls.Add(Me.radioFixed)
        Me.GroupBox2.Controls.Add(Me.radioSystem)
        Me.GroupBox2.Location = New System.Drawing.Point(236, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(228, 64)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "日付指定"
        '
        'datePicFixed
        '
        Me.datePicFixed.CustomFormat = "yyyy/MM/dd"
        Me.datePicFixed.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.datePicFixed.Location = New System.Drawing.Point(120, 40)
        Me.datePicFixed.Name = "datePicFixed"
        Me.datePicFixed.Size = New System.Drawing.Size(104, 19)
        Me.datePicFixed.TabIndex = 2
        '
        'radioFixed
        '
        Me.radioFixed.Location = New System.Drawing.Point(104, 20)
        Me.radioFixed.Name = "radioFixed"
        Me.radioFixed.Size = New System.Drawing.Size(88, 20)
        Me.radioFixed.TabIndex = 1
        Me.radioFixed.TabStop = True
        Me.radioFixed.Text = "指定日付"
        Me.radioFixed.UseVisualStyleBackColor = True
        '
        'radioSystem
        '
        Me.radioSystem.Location = New System.Drawing.Point(8, 20)
        Me.radioSystem.Name = "radioSystem"
        Me.radioSystem.Size = New System.Drawing.Size(88, 20)
        Me.radioSystem.TabIndex = 0
        Me.radioSystem.TabStop = True
        Me.radioSystem.Text = "システム日付"
        Me.radioSystem.UseVisualStyleBackColor = True
        '
        'textLower
        '
        Me.textLower.Location = New System.Drawing.Point(448, 72)
        Me.textLower.Name = "textLower"
        Me.textLower.Size = New System.Drawing.Size(120, 19)
        Me.textLower.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(408, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "下段"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textUpper
        '
        Me.textUpper.Location = New System.Drawing.Point(276, 72)
        Me.textUpper.Name = "textUpper"
        Me.textUpper.Size = New System.Drawing.Size(120, 19)
        Me.textUpper.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(236, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "上段"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gviewNippu
        '
        Me.gviewNippu.AllowUserToAddRows = False
        Me.gviewNippu.AllowUserToDeleteRows = False
        Me.gviewNippu.AllowUserToResizeRows = False
        Me.gviewNippu.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gviewNippu.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.Column1, Me.Column2, Me.Column5, Me.Column7})
        Me.gviewNippu.Location = New System.Drawing.Point(8, 24)
        Me.gviewNippu.MultiSelect = False
        Me.gviewNippu.Name = "gviewNippu"
        Me.gviewNippu.ReadOnly = True
        Me.gviewNippu.RowHeadersVisible = False
        Me.gviewNippu.RowTemplate.Height = 21
        Me.gviewNippu.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gviewNippu.Size = New System.Drawing.Size(496, 44)
        Me.gviewNippu.TabIndex = 4
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.FillWeight = 120.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "名称"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 120
        '
        'Column1
        '
        Me.Column1.HeaderText = "上段"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "下段"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column5
        '
        Me.Column5.HeaderText = "日付指定"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        '
        'Column7
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column7.FillWeight = 70.0!
        Me.Column7.HeaderText = "ｻｲｽﾞ変更"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 70
        '
        'picNippu
        '
        Me.picNippu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picNippu.Location = New System.Drawing.Point(8, 72)
        Me.picNippu.Name = "picNippu"
        Me.picNippu.Size = New System.Drawing.Size(88, 80)
        Me.picNippu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picNippu.TabIndex = 3
        Me.picNippu.TabStop = False
        '
        'chkGrpNippu
        '
        Me.chkGrpNippu.Location = New System.Drawing.Point(12, 0)
        Me.chkGrpNippu.Name = "chkGrpNippu"
        Me.chkGrpNippu.Size = New System.Drawing.Size(104, 20)
        Me.chkGrpNippu.TabIndex = 2
        Me.chkGrpNippu.Text = "日付印"
        Me.chkGrpNippu.UseVisualStyleBackColor = True
        '
        'grpCustom
        '
        Me.grpCustom.Controls.Add(Me.linkSmallClear)
        Me.grpCustom.Controls.Add(Me.cmdCustomSave)
        Me.grpCustom.Controls.Add(Me.cmdCustomAdd)
        Me.grpCustom.Controls.Add(Me.cmdCustomDel)
        Me.grpCustom.Controls.Add(Me.picSmallImage)
        Me.grpCustom.Controls.Add(Me.picStampImage)
        Me.grpCustom.Controls.Add(Me.textSmallImage)
        Me.grpCustom.Controls.Add(Me.Label7)
        Me.grpCustom.Controls.Add(Me.textStampImage)
        Me.grpCustom.Controls.Add(Me.Label6)
        Me.grpCustom.Controls.Add(Me.textCustomName)
        Me.grpCustom.Controls.Add(Me.Label5)
        Me.grpCustom.Controls.Add(Me.chkCustomResize)
        Me.grpCustom.Controls.Add(Me.gviewCustom)
        Me.grpCustom.Location = New System.Drawing.Point(8, 292)
        Me.grpCustom.Name = "grpCustom"
        Me.grpCustom.Size = New System.Drawing.Size(656, 280)
        Me.grpCustom.TabIndex = 3
        Me.grpCustom.TabStop = False
        Me.grpCustom.Text = "カスタムStamp"
        '
        'linkSmallClear
        '
        Me.linkSmallClear.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.linkSmallClear.Location = New System.Drawing.Point(612, 160)
        Me.linkSmallClear.Name = "linkSmallClear"
        Me.linkSmallClear.Size = New System.Drawing.Size(36, 16)
        Me.linkSmallClear.TabIndex = 26
        Me.linkSmallClear.TabStop = True
        Me.linkSmallClear.Text = "クリア"
        Me.linkSmallClear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdCustomSave
        '
        Me.cmdCustomSave.Location = New System.Drawing.Point(516, 240)
        Me.cmdCustomSave.Name = "cmdCustomSave"
        Me.cmdCustomSave.Size = New System.Drawing.Size(64, 32)
        Me.cmdCustomSave.TabIndex = 25
        Me.cmdCustomSave.Text = "更新"
        Me.cmdCustomSave.UseVisualStyleBackColor = True
        '
        'cmdCustomAdd
        '
        Me.cmdCustomAdd.Location = New System.Drawing.Point(452, 240)
        Me.cmdCustomAdd.Name = "cmdCustomAdd"
        Me.cmdCustomAdd.Size = New System.Drawing.Size(64, 32)
        Me.cmdCustomAdd.TabIndex = 24
        Me.cmdCustomAdd.Text = "追加"
        Me.cmdCustomAdd.UseVisualStyleBackColor = True
        '
        'cmdCustomDel
        '
        Me.cmdCustomDel.Location = New System.Drawing.Point(580, 240)
        Me.cmdCustomDel.Name = "cmdCustomDel"
        Me.cmdCustomDel.Size = New System.Drawing.Size(64, 32)
        Me.cmdCustomDel.TabIndex = 23
        Me.cmdCustomDel.Text = "削除"
        Me.cmdCustomDel.UseVisualStyleBackColor = True
        '
        'picSmallImage
        '
        Me.picSmallImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSmallImage.Location = New System.Drawing.Point(612, 176)
        Me.picSmallImage.Name = "picSmallImage"
        Me.picSmallImage.Size = New System.Drawing.Size(32, 32)
        Me.picSmallImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSmallImage.TabIndex = 22
        Me.picSmallImage.TabStop = False
        '
        'picStampImage
        '
        Me.picStampImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picStampImage.Location = New System.Drawing.Point(552, 40)
        Me.picStampImage.Name = "picStampImage"
        Me.picStampImage.Size = New System.Drawing.Size(88, 80)
        Me.picStampImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picStampImage.TabIndex = 21
        Me.picStampImage.TabStop = False
        '
        'textSmallImage
        '
        Me.textSmallImage.AllowDrop = True
        Me.textSmallImage.Location = New System.Drawing.Point(300, 212)
        Me.textSmallImage.Name = "textSmallImage"
        Me.textSmallImage.ReadOnly = True
        Me.textSmallImage.Size = New System.Drawing.Size(344, 19)
        Me.textSmallImage.TabIndex = 20
        Me.textSmallImage.Text = "（ここにファイルをドラッグしてください）"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(304, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(288, 20)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "ツールバー表示表画像（省略時は画像を縮小して表示）"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textStampImage
        '
        Me.textStampImage.AllowDrop = True
        Me.textStampImage.Location = New System.Drawing.Point(300, 124)
        Me.textStampImage.Name = "textStampImage"
        Me.textStampImage.ReadOnly = True
        Me.textStampImage.Size = New System.Drawing.Size(344, 19)
        Me.textStampImage.TabIndex = 18
        Me.textStampImage.Text = "（ここにファイルをドラッグしてください）"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(304, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(220, 20)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "画像（背景透過の画像を指定してください）"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textCustomName
        '
        Me.textCustomName.Location = New System.Drawing.Point(300, 48)
        Me.textCustomName.Name = "textCustomName"
        Me.textCustomName.Size = New System.Drawing.Size(100, 19)
        Me.textCustomName.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(304, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 20)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "名称"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkCustomResize
        '
        Me.chkCustomResize.Location = New System.Drawing.Point(300, 72)
        Me.chkCustomResize.Name = "chkCustomResize"
        Me.chkCustomResize.Size = New System.Drawing.Size(96, 20)
        Me.chkCustomResize.TabIndex = 14
        Me.chkCustomResize.Text = "サイズ変更可"
        Me.chkCustomResize.UseVisualStyleBackColor = True
        '
        'gviewCustom
        '
        Me.gviewCustom.AllowUserToAddRows = False
        Me.gviewCustom.AllowUserToDeleteRows = False
        Me.gviewCustom.AllowUserToResizeRows = False
        Me.gviewCustom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gviewCustom.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewImageColumn1, Me.DataGridViewTextBoxColumn2, Me.Column8})
        Me.gviewCustom.Location = New System.Drawing.Point(12, 24)
        Me.gviewCustom.MultiSelect = False
        Me.gviewCustom.Name = "gviewCustom"
        Me.gviewCustom.ReadOnly = True
        Me.gviewCustom.RowHeadersVisible = False
        Me.gviewCustom.RowTemplate.Height = 21
        Me.gviewCustom.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gviewCustom.Size = New System.Drawing.Size(280, 252)
        Me.gviewCustom.TabIndex = 1
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.FillWeight = 70.0!
        Me.DataGridViewImageColumn1.HeaderText = "Stamp"
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        Me.DataGridViewImageColumn1.Width = 70
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.FillWeight = 110.0!
        Me.DataGridViewTextBoxColumn2.HeaderText = "名称"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 110
        '
        'Column8
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column8.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column8.FillWeight = 70.0!
        Me.Column8.HeaderText = "ｻｲｽﾞ変更"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 70
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(588, 36)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 32)
        Me.cmdCancel.TabIndex = 27
        Me.cmdCancel.Text = "閉じる"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(588, 4)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(80, 32)
        Me.cmdSave.TabIndex = 26
        Me.cmdSave.Text = "定義保存"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lbl_LicenseNo
        '
        Me.lbl_LicenseNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_LicenseNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_LicenseNo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_LicenseNo.Location = New System.Drawing.Point(4, 576)
        Me.lbl_LicenseNo.Name = "lbl_LicenseNo"
        Me.lbl_LicenseNo.Size = New System.Drawing.Size(108, 24)
        Me.lbl_LicenseNo.TabIndex = 28
        Me.lbl_LicenseNo.Text = "ライセンス未登録"
        Me.lbl_LicenseNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_LicenseOK
        '
        Me.lbl_LicenseOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_LicenseOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_LicenseOK.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_LicenseOK.Location = New System.Drawing.Point(4, 576)
        Me.lbl_LicenseOK.Name = "lbl_LicenseOK"
        Me.lbl_LicenseOK.Size = New System.Drawing.Size(108, 24)
        Me.lbl_LicenseOK.TabIndex = 29
        Me.lbl_LicenseOK.Text = "ライセンス登録済"
        Me.lbl_LicenseOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'linkEnvExport
        '
        Me.linkEnvExport.Location = New System.Drawing.Point(436, 580)
        Me.linkEnvExport.Name = "linkEnvExport"
        Me.linkEnvExport.Size = New System.Drawing.Size(116, 23)
        Me.linkEnvExport.TabIndex = 30
        Me.linkEnvExport.TabStop = True
        Me.linkEnvExport.Text = "定義情報エクスポート"
        Me.linkEnvExport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'linkEnvImport
        '
        Me.linkEnvImport.Location = New System.Drawing.Point(556, 580)
        Me.linkEnvImport.Name = "linkEnvImport"
        Me.linkEnvImport.Size = New System.Drawing.Size(108, 23)
        Me.linkEnvImport.TabIndex = 31
        Me.linkEnvImport.TabStop = True
        Me.linkEnvImport.Text = "定義情報インポート"
        Me.linkEnvImport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'linkRegistLicense
        '
        Me.linkRegistLicense.Location = New System.Drawing.Point(120, 580)
        Me.linkRegistLicense.Name = "linkRegistLicense"
        Me.linkRegistLicense.Size = New System.Drawing.Size(80, 23)
        Me.linkRegistLicense.TabIndex = 32
        Me.linkRegistLicense.TabStop = True
        Me.linkRegistLicense.Text = "ライセンス登録"
        Me.linkRegistLicense.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'linkEnv
        '
        Me.linkEnv.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.linkEnv.Location = New System.Drawing.Point(588, 84)
        Me.linkEnv.Name = "linkEnv"
        Me.linkEnv.Size = New System.Drawing.Size(76, 23)
        Me.linkEnv.TabIndex = 33
        Me.linkEnv.TabStop = True
        Me.linkEnv.Text = "動作環境"
        Me.linkEnv.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormAppEnv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MintCream
        Me.ClientSize = New System.Drawing.Size(673, 605)
        Me.ControlBox = False
        Me.Controls.Add(Me.linkEnv)
        Me.Controls.Add(Me.linkRegistLicense)
        Me.Controls.Add(Me.linkEnvImport)
        Me.Controls.Add(Me.linkEnvExport)
        Me.Controls.Add(Me.lbl_LicenseOK)
        Me.Controls.Add(Me.lbl_LicenseNo)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.grpCustom)
        Me.Controls.Add(Me.grpNippu)
        Me.Controls.Add(Me.grpSample)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FormAppEnv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "環境設定"
        Me.grpSample.ResumeLayout(False)
        Me.grpSample.PerformLayout()
        CType(Me.picSample, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gviewSample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNippu.ResumeLayout(False)
        Me.grpNippu.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gviewNippu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNippu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCustom.ResumeLayout(False)
        Me.grpCustom.PerformLayout()
        CType(Me.picSmallImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStampImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gviewCustom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpSample As GroupBox
    Friend WithEvents cmdSampleSave As Button
    Friend WithEvents textSampleName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents chkSampleResize As CheckBox
    Friend WithEvents picSample As PictureBox
    Friend WithEvents chkGrpSample As CheckBox
    Friend WithEvents gviewSample As DataGridView
    Friend WithEvents Column4 As DataGridViewImageColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents grpNippu As GroupBox
    Friend WithEvents textNippuName As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents chkNippuResize As CheckBox
    Friend WithEvents cmdNippuSave As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents datePicFixed As DateTimePicker
    Friend WithEvents radioFixed As RadioButton
    Friend WithEvents radioSystem As RadioButton
    Friend WithEvents textLower As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents textUpper As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents gviewNippu As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents picNippu As PictureBox
    Friend WithEvents chkGrpNippu As CheckBox
    Friend WithEvents grpCustom As GroupBox
    Friend WithEvents linkSmallClear As LinkLabel
    Friend WithEvents cmdCustomSave As Button
    Friend WithEvents cmdCustomAdd As Button
    Friend WithEvents cmdCustomDel As Button
    Friend WithEvents picSmallImage As PictureBox
    Friend WithEvents picStampImage As PictureBox
    Friend WithEvents textSmallImage As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents textStampImage As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents textCustomName As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents chkCustomResize As CheckBox
    Friend WithEvents gviewCustom As DataGridView
    Friend WithEvents DataGridViewImageColumn1 As DataGridViewImageColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents lbl_LicenseNo As Label
    Friend WithEvents lbl_LicenseOK As Label
    Friend WithEvents linkEnvExport As LinkLabel
    Friend WithEvents linkEnvImport As LinkLabel
    Friend WithEvents linkRegistLicense As LinkLabel
    Friend WithEvents linkEnv As LinkLabel
End Class
