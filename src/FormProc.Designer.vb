<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProc
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProcMsg = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblProcMsg
        '
        Me.lblProcMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProcMsg.Name = "lblProcMsg"
        Me.lblProcMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormProc
        '
        Me.ClientSize = New System.Drawing.Size(240, 60)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblProcMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormProc"
        Me.ShowInTaskbar = False
        Me.Text = "処理中"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblProcMsg As System.Windows.Forms.Label
End Class
