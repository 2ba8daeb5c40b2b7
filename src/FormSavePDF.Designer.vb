<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSavePDF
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
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.textPDFName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkImageSave = New System.Windows.Forms.CheckBox()
        Me.grpSecurity = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkFullQualityPrint = New System.Windows.Forms.CheckBox()
        Me.chkAssemble = New System.Windows.Forms.CheckBox()
        Me.chkAccesibility = New System.Windows.Forms.CheckBox()
        Me.chkForms = New System.Windows.Forms.CheckBox()
        Me.chkAnnotation = New System.Windows.Forms.CheckBox()
        Me.chkExtractCont = New System.Windows.Forms.CheckBox()
        Me.chkModifyDoc = New System.Windows.Forms.CheckBox()
        Me.chkPrint = New System.Windows.Forms.CheckBox()
        Me.textOwnerPassword = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textUserPassword = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkSecurity = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.grpSecurity.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdFind
        '
        Me.cmdFind.Location = New System.Drawing.Point(380, 24)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(28, 23)
        Me.cmdFind.TabIndex = 5
        Me.cmdFind.Text = "..."
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'textPDFName
        '
        Me.textPDFName.AllowDrop = True
        Me.textPDFName.Location = New System.Drawing.Point(8, 28)
        Me.textPDFName.Name = "textPDFName"
        Me.textPDFName.Size = New System.Drawing.Size(372, 19)
        Me.textPDFName.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "保存ファイル"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkImageSave
        '
        Me.chkImageSave.Location = New System.Drawing.Point(12, 52)
        Me.chkImageSave.Name = "chkImageSave"
        Me.chkImageSave.Size = New System.Drawing.Size(128, 24)
        Me.chkImageSave.TabIndex = 6
        Me.chkImageSave.Text = "画像としてPDF保存"
        Me.chkImageSave.UseVisualStyleBackColor = True
        '
        'grpSecurity
        '
        Me.grpSecurity.Controls.Add(Me.Label4)
        Me.grpSecurity.Controls.Add(Me.chkFullQualityPrint)
        Me.grpSecurity.Controls.Add(Me.chkAssemble)
        Me.grpSecurity.Controls.Add(Me.chkAccesibility)
        Me.grpSecurity.Controls.Add(Me.chkForms)
        Me.grpSecurity.Controls.Add(Me.chkAnnotation)
        Me.grpSecurity.Controls.Add(Me.chkExtractCont)
        Me.grpSecurity.Controls.Add(Me.chkModifyDoc)
        Me.grpSecurity.Controls.Add(Me.chkPrint)
        Me.grpSecurity.Controls.Add(Me.textOwnerPassword)
        Me.grpSecurity.Controls.Add(Me.Label3)
        Me.grpSecurity.Controls.Add(Me.textUserPassword)
        Me.grpSecurity.Controls.Add(Me.Label2)
        Me.grpSecurity.Enabled = False
        Me.grpSecurity.Location = New System.Drawing.Point(12, 88)
        Me.grpSecurity.Name = "grpSecurity"
        Me.grpSecurity.Size = New System.Drawing.Size(392, 268)
        Me.grpSecurity.TabIndex = 7
        Me.grpSecurity.TabStop = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.Label4.Location = New System.Drawing.Point(16, 244)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(368, 19)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "※指定された権限は、権限パスワードが入力されている場合のみ有効"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkFullQualityPrint
        '
        Me.chkFullQualityPrint.Location = New System.Drawing.Point(148, 220)
        Me.chkFullQualityPrint.Name = "chkFullQualityPrint"
        Me.chkFullQualityPrint.Size = New System.Drawing.Size(236, 20)
        Me.chkFullQualityPrint.TabIndex = 12
        Me.chkFullQualityPrint.Text = "印刷（高画質） 権限有"
        Me.chkFullQualityPrint.UseVisualStyleBackColor = True
        '
        'chkAssemble
        '
        Me.chkAssemble.Location = New System.Drawing.Point(148, 200)
        Me.chkAssemble.Name = "chkAssemble"
        Me.chkAssemble.Size = New System.Drawing.Size(236, 20)
        Me.chkAssemble.TabIndex = 11
        Me.chkAssemble.Text = "文書アセンブリ 権限有"
        Me.chkAssemble.UseVisualStyleBackColor = True
        '
        'chkAccesibility
        '
        Me.chkAccesibility.Location = New System.Drawing.Point(148, 180)
        Me.chkAccesibility.Name = "chkAccesibility"
        Me.chkAccesibility.Size = New System.Drawing.Size(236, 20)
        Me.chkAccesibility.TabIndex = 10
        Me.chkAccesibility.Text = "アクセシビリティのための内容抽出 権限有"
        Me.chkAccesibility.UseVisualStyleBackColor = True
        '
        'chkForms
        '
        Me.chkForms.Location = New System.Drawing.Point(148, 160)
        Me.chkForms.Name = "chkForms"
        Me.chkForms.Size = New System.Drawing.Size(236, 20)
        Me.chkForms.TabIndex = 9
        Me.chkForms.Text = "フォームフィールドへの入力 権限有"
        Me.chkForms.UseVisualStyleBackColor = True
        '
        'chkAnnotation
        '
        Me.chkAnnotation.Location = New System.Drawing.Point(148, 140)
        Me.chkAnnotation.Name = "chkAnnotation"
        Me.chkAnnotation.Size = New System.Drawing.Size(236, 20)
        Me.chkAnnotation.TabIndex = 8
        Me.chkAnnotation.Text = "注釈 権限有"
        Me.chkAnnotation.UseVisualStyleBackColor = True
        '
        'chkExtractCont
        '
        Me.chkExtractCont.Location = New System.Drawing.Point(148, 120)
        Me.chkExtractCont.Name = "chkExtractCont"
        Me.chkExtractCont.Size = New System.Drawing.Size(236, 20)
        Me.chkExtractCont.TabIndex = 7
        Me.chkExtractCont.Text = "内容のコピー 権限有"
        Me.chkExtractCont.UseVisualStyleBackColor = True
        '
        'chkModifyDoc
        '
        Me.chkModifyDoc.Location = New System.Drawing.Point(148, 100)
        Me.chkModifyDoc.Name = "chkModifyDoc"
        Me.chkModifyDoc.Size = New System.Drawing.Size(236, 20)
        Me.chkModifyDoc.TabIndex = 6
        Me.chkModifyDoc.Text = "文書の変更 権限有"
        Me.chkModifyDoc.UseVisualStyleBackColor = True
        '
        'chkPrint
        '
        Me.chkPrint.Checked = True
        Me.chkPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrint.Location = New System.Drawing.Point(148, 80)
        Me.chkPrint.Name = "chkPrint"
        Me.chkPrint.Size = New System.Drawing.Size(236, 20)
        Me.chkPrint.TabIndex = 5
        Me.chkPrint.Text = "印刷 権限有"
        Me.chkPrint.UseVisualStyleBackColor = True
        '
        'textOwnerPassword
        '
        Me.textOwnerPassword.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.textOwnerPassword.Location = New System.Drawing.Point(148, 52)
        Me.textOwnerPassword.Name = "textOwnerPassword"
        Me.textOwnerPassword.Size = New System.Drawing.Size(160, 19)
        Me.textOwnerPassword.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "権限パスワード"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textUserPassword
        '
        Me.textUserPassword.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.textUserPassword.Location = New System.Drawing.Point(148, 28)
        Me.textUserPassword.Name = "textUserPassword"
        Me.textUserPassword.Size = New System.Drawing.Size(160, 19)
        Me.textUserPassword.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "文書を開くパスワード"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSecurity
        '
        Me.chkSecurity.Location = New System.Drawing.Point(24, 80)
        Me.chkSecurity.Name = "chkSecurity"
        Me.chkSecurity.Size = New System.Drawing.Size(120, 20)
        Me.chkSecurity.TabIndex = 0
        Me.chkSecurity.Text = "セキュリティオプション"
        Me.chkSecurity.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(332, 360)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 36)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(256, 360)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 36)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "PDF保存"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'FormSavePDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MintCream
        Me.ClientSize = New System.Drawing.Size(414, 401)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkSecurity)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.grpSecurity)
        Me.Controls.Add(Me.chkImageSave)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.textPDFName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FormSavePDF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PDF保存"
        Me.grpSecurity.ResumeLayout(False)
        Me.grpSecurity.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdFind As Button
    Friend WithEvents textPDFName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents chkImageSave As CheckBox
    Friend WithEvents grpSecurity As GroupBox
    Friend WithEvents chkSecurity As CheckBox
    Friend WithEvents chkAnnotation As CheckBox
    Friend WithEvents chkExtractCont As CheckBox
    Friend WithEvents chkModifyDoc As CheckBox
    Friend WithEvents chkPrint As CheckBox
    Friend WithEvents textOwnerPassword As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents textUserPassword As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents chkFullQualityPrint As CheckBox
    Friend WithEvents chkAssemble As CheckBox
    Friend WithEvents chkAccesibility As CheckBox
    Friend WithEvents chkForms As CheckBox
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents Label4 As Label
End Class
