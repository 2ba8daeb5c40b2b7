<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.toolStrip_Menu = New System.Windows.Forms.ToolStrip()
        Me.btn_LoadPdf = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_SavePdf = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Env = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Up = New System.Windows.Forms.ToolStripButton()
        Me.btn_Down = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Prev = New System.Windows.Forms.ToolStripButton()
        Me.text_NowPage = New System.Windows.Forms.ToolStripTextBox()
        Me.lbl_Sep = New System.Windows.Forms.ToolStripLabel()
        Me.text_TotalPage = New System.Windows.Forms.ToolStripTextBox()
        Me.btn_Next = New System.Windows.Forms.ToolStripButton()
        Me.toolStrip_Annotation = New System.Windows.Forms.ToolStrip()
        Me.panelPdf = New System.Windows.Forms.Panel()
        Me.picPdf = New System.Windows.Forms.PictureBox()
        Me.stsstrip_Proc = New System.Windows.Forms.StatusStrip()
        Me.stslabel_Proc = New System.Windows.Forms.ToolStripStatusLabel()
        Me.menustrip_Item = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuitem_Prop = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuitem_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuitem_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStrip_Menu.SuspendLayout()
        Me.panelPdf.SuspendLayout()
        CType(Me.picPdf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stsstrip_Proc.SuspendLayout()
        Me.menustrip_Item.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolStrip_Menu
        '
        Me.toolStrip_Menu.AllowDrop = True
        Me.toolStrip_Menu.AutoSize = False
        Me.toolStrip_Menu.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.toolStrip_Menu.Dock = System.Windows.Forms.DockStyle.None
        Me.toolStrip_Menu.ImageScalingSize = New System.Drawing.Size(25, 25)
        Me.toolStrip_Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_LoadPdf, Me.ToolStripSeparator1, Me.btn_SavePdf, Me.ToolStripSeparator2, Me.btn_Env, Me.ToolStripSeparator3, Me.btn_Up, Me.btn_Down, Me.ToolStripSeparator4, Me.btn_Prev, Me.text_NowPage, Me.lbl_Sep, Me.text_TotalPage, Me.btn_Next})
        Me.toolStrip_Menu.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip_Menu.Name = "toolStrip_Menu"
        Me.toolStrip_Menu.Size = New System.Drawing.Size(372, 28)
        Me.toolStrip_Menu.TabIndex = 0
        Me.toolStrip_Menu.Text = "ToolStrip1"
        '
        'btn_LoadPdf
        '
        Me.btn_LoadPdf.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_LoadPdf.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btn_LoadPdf.Image = CType(resources.GetObject("btn_LoadPdf.Image"), System.Drawing.Image)
        Me.btn_LoadPdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_LoadPdf.Name = "btn_LoadPdf"
        Me.btn_LoadPdf.Size = New System.Drawing.Size(56, 25)
        Me.btn_LoadPdf.Text = "PDF読込"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 28)
        '
        'btn_SavePdf
        '
        Me.btn_SavePdf.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_SavePdf.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btn_SavePdf.Image = CType(resources.GetObject("btn_SavePdf.Image"), System.Drawing.Image)
        Me.btn_SavePdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_SavePdf.Name = "btn_SavePdf"
        Me.btn_SavePdf.Size = New System.Drawing.Size(56, 25)
        Me.btn_SavePdf.Text = "PDF保存"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 28)
        '
        'btn_Env
        '
        Me.btn_Env.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_Env.AutoSize = False
        Me.btn_Env.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_Env.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_Env.Image = CType(resources.GetObject("btn_Env.Image"), System.Drawing.Image)
        Me.btn_Env.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Env.Name = "btn_Env"
        Me.btn_Env.Size = New System.Drawing.Size(28, 25)
        Me.btn_Env.Text = "環境設定"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 28)
        '
        'btn_Up
        '
        Me.btn_Up.AutoSize = False
        Me.btn_Up.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_Up.Image = CType(resources.GetObject("btn_Up.Image"), System.Drawing.Image)
        Me.btn_Up.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Up.Name = "btn_Up"
        Me.btn_Up.Size = New System.Drawing.Size(25, 23)
        Me.btn_Up.Text = "拡大"
        '
        'btn_Down
        '
        Me.btn_Down.AutoSize = False
        Me.btn_Down.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_Down.Image = CType(resources.GetObject("btn_Down.Image"), System.Drawing.Image)
        Me.btn_Down.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Down.Name = "btn_Down"
        Me.btn_Down.Size = New System.Drawing.Size(25, 23)
        Me.btn_Down.Text = "縮小"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 28)
        '
        'btn_Prev
        '
        Me.btn_Prev.AutoSize = False
        Me.btn_Prev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_Prev.Image = CType(resources.GetObject("btn_Prev.Image"), System.Drawing.Image)
        Me.btn_Prev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Prev.Name = "btn_Prev"
        Me.btn_Prev.Size = New System.Drawing.Size(25, 23)
        Me.btn_Prev.Text = "前頁"
        '
        'text_NowPage
        '
        Me.text_NowPage.AutoSize = False
        Me.text_NowPage.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.text_NowPage.Name = "text_NowPage"
        Me.text_NowPage.ReadOnly = True
        Me.text_NowPage.Size = New System.Drawing.Size(28, 23)
        Me.text_NowPage.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_Sep
        '
        Me.lbl_Sep.AutoSize = False
        Me.lbl_Sep.Name = "lbl_Sep"
        Me.lbl_Sep.Size = New System.Drawing.Size(15, 15)
        Me.lbl_Sep.Text = "/"
        '
        'text_TotalPage
        '
        Me.text_TotalPage.AutoSize = False
        Me.text_TotalPage.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.text_TotalPage.Name = "text_TotalPage"
        Me.text_TotalPage.ReadOnly = True
        Me.text_TotalPage.Size = New System.Drawing.Size(28, 23)
        Me.text_TotalPage.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btn_Next
        '
        Me.btn_Next.AutoSize = False
        Me.btn_Next.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_Next.Image = CType(resources.GetObject("btn_Next.Image"), System.Drawing.Image)
        Me.btn_Next.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Next.Name = "btn_Next"
        Me.btn_Next.Size = New System.Drawing.Size(25, 23)
        Me.btn_Next.Text = "次頁"
        '
        'toolStrip_Annotation
        '
        Me.toolStrip_Annotation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.toolStrip_Annotation.AutoSize = False
        Me.toolStrip_Annotation.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.toolStrip_Annotation.Dock = System.Windows.Forms.DockStyle.None
        Me.toolStrip_Annotation.ImageScalingSize = New System.Drawing.Size(25, 25)
        Me.toolStrip_Annotation.Location = New System.Drawing.Point(384, 0)
        Me.toolStrip_Annotation.Name = "toolStrip_Annotation"
        Me.toolStrip_Annotation.Size = New System.Drawing.Size(348, 28)
        Me.toolStrip_Annotation.TabIndex = 1
        Me.toolStrip_Annotation.Text = "ToolStrip1"
        '
        'panelPdf
        '
        Me.panelPdf.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelPdf.AutoScroll = True
        Me.panelPdf.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panelPdf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPdf.Controls.Add(Me.picPdf)
        Me.panelPdf.Location = New System.Drawing.Point(4, 32)
        Me.panelPdf.Name = "panelPdf"
        Me.panelPdf.Size = New System.Drawing.Size(721, 600)
        Me.panelPdf.TabIndex = 2
        '
        'picPdf
        '
        Me.picPdf.Location = New System.Drawing.Point(0, 0)
        Me.picPdf.Name = "picPdf"
        Me.picPdf.Size = New System.Drawing.Size(424, 400)
        Me.picPdf.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPdf.TabIndex = 0
        Me.picPdf.TabStop = False
        '
        'stsstrip_Proc
        '
        Me.stsstrip_Proc.BackColor = System.Drawing.Color.Transparent
        Me.stsstrip_Proc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stslabel_Proc})
        Me.stsstrip_Proc.Location = New System.Drawing.Point(0, 634)
        Me.stsstrip_Proc.Name = "stsstrip_Proc"
        Me.stsstrip_Proc.Size = New System.Drawing.Size(730, 22)
        Me.stsstrip_Proc.TabIndex = 3
        '
        'stslabel_Proc
        '
        Me.stslabel_Proc.BackColor = System.Drawing.Color.Transparent
        Me.stslabel_Proc.Name = "stslabel_Proc"
        Me.stslabel_Proc.Size = New System.Drawing.Size(0, 17)
        '
        'menustrip_Item
        '
        Me.menustrip_Item.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuitem_Prop, Me.menuitem_Copy, Me.menuitem_Del})
        Me.menustrip_Item.Name = "menustrip_Item"
        Me.menustrip_Item.Size = New System.Drawing.Size(119, 70)
        '
        'menuitem_Prop
        '
        Me.menuitem_Prop.Name = "menuitem_Prop"
        Me.menuitem_Prop.Size = New System.Drawing.Size(118, 22)
        Me.menuitem_Prop.Text = "プロパティ"
        '
        'menuitem_Copy
        '
        Me.menuitem_Copy.Name = "menuitem_Copy"
        Me.menuitem_Copy.Size = New System.Drawing.Size(118, 22)
        Me.menuitem_Copy.Text = "コピー"
        '
        'menuitem_Del
        '
        Me.menuitem_Del.Name = "menuitem_Del"
        Me.menuitem_Del.Size = New System.Drawing.Size(118, 22)
        Me.menuitem_Del.Text = "削除"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MintCream
        Me.ClientSize = New System.Drawing.Size(730, 656)
        Me.Controls.Add(Me.stsstrip_Proc)
        Me.Controls.Add(Me.panelPdf)
        Me.Controls.Add(Me.toolStrip_Annotation)
        Me.Controls.Add(Me.toolStrip_Menu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormMain"
        Me.Text = "PDFにちょこっと追加できます"
        Me.toolStrip_Menu.ResumeLayout(False)
        Me.toolStrip_Menu.PerformLayout()
        Me.panelPdf.ResumeLayout(False)
        Me.panelPdf.PerformLayout()
        CType(Me.picPdf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stsstrip_Proc.ResumeLayout(False)
        Me.stsstrip_Proc.PerformLayout()
        Me.menustrip_Item.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents toolStrip_Menu As ToolStrip
    Friend WithEvents toolStrip_Annotation As ToolStrip
    Friend WithEvents btn_LoadPdf As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btn_SavePdf As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btn_Env As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btn_Up As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_Down As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents text_NowPage As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents lbl_Sep As System.Windows.Forms.ToolStripLabel
    Friend WithEvents text_TotalPage As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btn_Prev As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_Next As System.Windows.Forms.ToolStripButton
    Friend WithEvents panelPdf As System.Windows.Forms.Panel
    Friend WithEvents picPdf As System.Windows.Forms.PictureBox
    Friend WithEvents stsstrip_Proc As System.Windows.Forms.StatusStrip
    Friend WithEvents stslabel_Proc As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents menustrip_Item As ContextMenuStrip
    Friend WithEvents menuitem_Prop As ToolStripMenuItem
    Friend WithEvents menuitem_Copy As ToolStripMenuItem
    Friend WithEvents menuitem_Del As ToolStripMenuItem
End Class
