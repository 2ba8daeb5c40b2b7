<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMultiTextData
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radioRight = New System.Windows.Forms.RadioButton()
        Me.radioCenter = New System.Windows.Forms.RadioButton()
        Me.radioLeft = New System.Windows.Forms.RadioButton()
        Me.cmdSelColor = New System.Windows.Forms.Button()
        Me.lblTextColor = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkUnderLine = New System.Windows.Forms.CheckBox()
        Me.combFontStyle = New System.Windows.Forms.ComboBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textData = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.combFontSize = New System.Windows.Forms.ComboBox()
        Me.combFont = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radioRight)
        Me.GroupBox1.Controls.Add(Me.radioCenter)
        Me.GroupBox1.Controls.Add(Me.radioLeft)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 116)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(244, 36)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        '
        'radioRight
        '
        Me.radioRight.Location = New System.Drawing.Point(168, 12)
        Me.radioRight.Name = "radioRight"
        Me.radioRight.Size = New System.Drawing.Size(68, 20)
        Me.radioRight.TabIndex = 2
        Me.radioRight.Text = "右寄せ"
        Me.radioRight.UseVisualStyleBackColor = True
        '
        'radioCenter
        '
        Me.radioCenter.Location = New System.Drawing.Point(88, 12)
        Me.radioCenter.Name = "radioCenter"
        Me.radioCenter.Size = New System.Drawing.Size(72, 20)
        Me.radioCenter.TabIndex = 1
        Me.radioCenter.Text = "中央寄せ"
        Me.radioCenter.UseVisualStyleBackColor = True
        '
        'radioLeft
        '
        Me.radioLeft.Checked = True
        Me.radioLeft.Location = New System.Drawing.Point(12, 12)
        Me.radioLeft.Name = "radioLeft"
        Me.radioLeft.Size = New System.Drawing.Size(68, 20)
        Me.radioLeft.TabIndex = 0
        Me.radioLeft.TabStop = True
        Me.radioLeft.Text = "左寄せ"
        Me.radioLeft.UseVisualStyleBackColor = True
        '
        'cmdSelColor
        '
        Me.cmdSelColor.Location = New System.Drawing.Point(96, 88)
        Me.cmdSelColor.Name = "cmdSelColor"
        Me.cmdSelColor.Size = New System.Drawing.Size(28, 23)
        Me.cmdSelColor.TabIndex = 38
        Me.cmdSelColor.Text = "…"
        Me.cmdSelColor.UseVisualStyleBackColor = True
        '
        'lblTextColor
        '
        Me.lblTextColor.BackColor = System.Drawing.Color.Black
        Me.lblTextColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTextColor.Location = New System.Drawing.Point(68, 88)
        Me.lblTextColor.Name = "lblTextColor"
        Me.lblTextColor.Size = New System.Drawing.Size(24, 20)
        Me.lblTextColor.TabIndex = 37
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 20)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "テキスト色"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkUnderLine
        '
        Me.chkUnderLine.Location = New System.Drawing.Point(344, 88)
        Me.chkUnderLine.Name = "chkUnderLine"
        Me.chkUnderLine.Size = New System.Drawing.Size(76, 20)
        Me.chkUnderLine.TabIndex = 35
        Me.chkUnderLine.Text = "UnderLine"
        Me.chkUnderLine.UseVisualStyleBackColor = True
        '
        'combFontStyle
        '
        Me.combFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combFontStyle.FormattingEnabled = True
        Me.combFontStyle.Items.AddRange(New Object() {"Normal", "Bold", "Italic", "BoldItalic"})
        Me.combFontStyle.Location = New System.Drawing.Point(312, 5)
        Me.combFontStyle.Name = "combFontStyle"
        Me.combFontStyle.Size = New System.Drawing.Size(109, 20)
        Me.combFontStyle.TabIndex = 34
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(360, 116)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(60, 36)
        Me.cmdCancel.TabIndex = 33
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(300, 116)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(60, 36)
        Me.cmdOK.TabIndex = 32
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 20)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "テキスト"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textData
        '
        Me.textData.Location = New System.Drawing.Point(60, 33)
        Me.textData.Multiline = True
        Me.textData.Name = "textData"
        Me.textData.Size = New System.Drawing.Size(360, 47)
        Me.textData.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(272, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 20)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "pt"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'combFontSize
        '
        Me.combFontSize.FormattingEnabled = True
        Me.combFontSize.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.combFontSize.Items.AddRange(New Object() {"8.0", "9.0", "10.0", "11.0", "12.0", "14.0", "16.0", "18.0", "20.0"})
        Me.combFontSize.Location = New System.Drawing.Point(208, 5)
        Me.combFontSize.Name = "combFontSize"
        Me.combFontSize.Size = New System.Drawing.Size(60, 20)
        Me.combFontSize.TabIndex = 28
        '
        'combFont
        '
        Me.combFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combFont.FormattingEnabled = True
        Me.combFont.Location = New System.Drawing.Point(60, 5)
        Me.combFont.Name = "combFont"
        Me.combFont.Size = New System.Drawing.Size(136, 20)
        Me.combFont.TabIndex = 27
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 20)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "フォント"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormMultiTextData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MintCream
        Me.ClientSize = New System.Drawing.Size(429, 157)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSelColor)
        Me.Controls.Add(Me.lblTextColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkUnderLine)
        Me.Controls.Add(Me.combFontStyle)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.textData)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.combFontSize)
        Me.Controls.Add(Me.combFont)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FormMultiTextData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "テキストデータ"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents radioRight As RadioButton
    Friend WithEvents radioCenter As RadioButton
    Friend WithEvents radioLeft As RadioButton
    Friend WithEvents cmdSelColor As Button
    Friend WithEvents lblTextColor As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents chkUnderLine As CheckBox
    Friend WithEvents combFontStyle As ComboBox
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents textData As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents combFontSize As ComboBox
    Friend WithEvents combFont As ComboBox
    Friend WithEvents Label1 As Label
End Class
