''' <summary>
''' Asks for the password of a protected PDF. InpPasswd is set only on OK.
''' </summary>
Public Class FormPDFPass
    Public InpPasswd As String = ""

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        InpPasswd = textPasswd.Text
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
