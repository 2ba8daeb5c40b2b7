' Stand-in for the licence registration dialog. The maker's registration cannot be had here, so
' this dialog always refuses: it only says so and closes with Cancel, never OK.
Imports System.Windows.Forms

Public Class FormRegistLicense
    Inherits Form

    Public Sub New()
        Dim lbl As New Label With {.Text = "この環境ではライセンス登録はできません", .Dock = DockStyle.Fill,
            .TextAlign = Drawing.ContentAlignment.MiddleCenter}
        Dim cmdClose As New Button With {.Text = "閉じる", .Dock = DockStyle.Bottom,
            .DialogResult = DialogResult.Cancel}
        Controls.Add(lbl)
        Controls.Add(cmdClose)
        CancelButton = cmdClose
        ClientSize = New Drawing.Size(300, 100)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Text = "ライセンス登録"
    End Sub
End Class
