<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormNippuData
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.datepicFixed = New System.Windows.Forms.DateTimePicker()
        Me.radioFixed = New System.Windows.Forms.RadioButton()
        Me.radioSystem = New System.Windows.Forms.RadioButton()
        Me.textLower = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.textUpper = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(198, 153)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(60, 36)
        Me.cmdCancel.TabIndex = 17
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(138, 153)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(60, 36)
        Me.cmdOK.TabIndex = 16
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.datepicFixed)
        Me.GroupBox1.Controls.Add(Me.radioFixed)
        Me.GroupBox1.Controls.Add(Me.radioSystem)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 76)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "日付指定"
        '
        'datepicFixed
        '
        Me.datepicFixed.CustomFormat = "yyyy/MM/dd"
        Me.datepicFixed.Enabled = False
        Me.datepicFixed.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.datepicFixed.Location = New System.Drawing.Point(120, 48)
        Me.datepicFixed.Name = "datepicFixed"
        Me.datepicFixed.Size = New System.Drawing.Size(116, 19)
        Me.datepicFixed.TabIndex = 2
        '
        'radioFixed
        '
        Me.radioFixed.Location = New System.Drawing.Point(108, 20)
        Me.radioFixed.Name = "radioFixed"
        Me.radioFixed.Size = New System.Drawing.Size(88, 24)
        Me.radioFixed.TabIndex = 1
        Me.radioFixed.Text = "固定日付"
        Me.radioFixed.UseVisualStyleBackColor = True
        '
        'radioSystem
        '
        Me.radioSystem.Checked = True
        Me.radioSystem.Location = New System.Drawing.Point(8, 20)
        Me.radioSystem.Name = "radioSystem"
        Me.radioSystem.Size = New System.Drawing.Size(88, 24)
        Me.radioSystem.TabIndex = 0
        Me.radioSystem.TabStop = True
        Me.radioSystem.Text = "システム日付"
        Me.radioSystem.UseVisualStyleBackColor = True
        '
        'textLower
        '
        Me.textLower.Location = New System.Drawing.Point(86, 125)
        Me.textLower.Name = "textLower"
        Me.textLower.Size = New System.Drawing.Size(108, 19)
        Me.textLower.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 125)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "下段テキスト"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textUpper
        '
        Me.textUpper.Location = New System.Drawing.Point(86, 5)
        Me.textUpper.Name = "textUpper"
        Me.textUpper.Size = New System.Drawing.Size(108, 19)
        Me.textUpper.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "上段テキスト"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormNippuData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MintCream
        Me.ClientSize = New System.Drawing.Size(265, 195)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.textLower)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.textUpper)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FormNippuData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "日付印データ"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents datepicFixed As DateTimePicker
    Friend WithEvents radioFixed As RadioButton
    Friend WithEvents radioSystem As RadioButton
    Friend WithEvents textLower As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents textUpper As TextBox
    Friend WithEvents Label1 As Label
End Class
