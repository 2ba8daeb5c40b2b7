''' <summary>
''' Dialog for editing a text item's font, size, style, underline, text, color and alignment. The
''' caller first calls SetInitializeForm to fill the font list and load either an existing item or
''' default choices, then shows the form. The OK handler validates the inputs and copies them into
''' the public fields, which the caller reads once the dialog returns OK.
''' </summary>
Public Class FormMultiTextData
    Dim _fontList As List(Of String) = Nothing

    ''' <summary>
    ''' These public fields hold the dialog's results; they are written only when every check in the
    ''' OK handler passes, and otherwise keep their defaults.
    ''' </summary>
    Public FontFamily As String = ""
    Public FontSize As Single = 0
    Public FontStyle As EnumFontStyle = EnumFontStyle.Normal
    Public UnderLine As Boolean = False
    Public PropText As String = ""
    Public PropTextColor As Color = Color.Black
    Public PropTextAlign As EnumTextAlign = EnumTextAlign.Left


    Private Sub FormMultiTextData_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Public Sub SetInitializeForm(item As TextItemData, pos As Point, fontList As List(Of String))
        _fontList = fontList
        Me.Left = pos.X
        Me.Top = pos.Y
        Me.Width = 445
        Me.Height = 196

        'フォントリスト設定
        For Each fname In _fontList
            combFont.Items.Add(fname)
        Next

        If item IsNot Nothing Then
            combFont.Text = item.FontFamily
            ' Shows one decimal place, so a size of 12 appears as "12.0".
            combFontSize.Text = String.Format("{0:F1}", item.FontSize)
            ' The style combo's item index is used directly as the EnumFontStyle value, and the OK
            ' handler converts it back the same way, so item order must match the enum order.
            combFontStyle.SelectedIndex = CInt(item.FontStyle)
            chkUnderLine.Checked = item.UnderLine
            textData.Text = item.Text
            lblTextColor.BackColor = item.TextColor
            Select Case item.TextAlign
                Case EnumTextAlign.Left
                    radioLeft.Checked = True
                Case EnumTextAlign.Center
                    radioCenter.Checked = True
                Case EnumTextAlign.Right
                    radioRight.Checked = True
            End Select
        Else
            ' Defaults are the first font, the second size entry and the first style, which
            ' requires the font and size lists to have at least that many entries.
            combFont.SelectedIndex = 0
            combFontSize.SelectedIndex = 1
            combFontStyle.SelectedIndex = 0
            radioLeft.Checked = True
        End If


    End Sub

    Private Sub cmdSelColor_Click(sender As Object, e As EventArgs) Handles cmdSelColor.Click
        Try
            Dim dlg As New ColorDialog
            dlg.AllowFullOpen = True
            dlg.AnyColor = True
            dlg.FullOpen = True
            dlg.ShowHelp = False
            dlg.SolidColorOnly = False
            ' Cancelling keeps the previous color on the label, which serves as the color store.
            If dlg.ShowDialog() = DialogResult.Cancel Then Exit Sub
            lblTextColor.BackColor = dlg.Color
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            ' A negative SelectedIndex means no entry in the font list is selected.
            If combFont.SelectedIndex < 0 Then
                MessageBox.Show("フォントを選択してください")
                Exit Sub
            End If

            Dim sizeValue As Single = 0.0F
            ' Any parsable number is accepted here, including zero or negative values.
            If Single.TryParse(combFontSize.Text, sizeValue) = False Then
                MessageBox.Show("フォントサイズは数値で指定してください")
                Exit Sub
            End If
            If String.IsNullOrEmpty(textData.Text) Then
                MessageBox.Show("テキストを指定してください")
                Exit Sub
            End If
            If combFontStyle.SelectedIndex < 0 Then
                MessageBox.Show("フォントスタイルを選択してください")
                Exit Sub
            End If

            FontFamily = combFont.Text
            FontSize = sizeValue
            FontStyle = CType(combFontStyle.SelectedIndex, EnumFontStyle)
            UnderLine = chkUnderLine.Checked
            PropText = textData.Text
            PropTextColor = lblTextColor.BackColor
            If radioLeft.Checked Then
                PropTextAlign = EnumTextAlign.Left
            ElseIf radioCenter.Checked Then
                PropTextAlign = EnumTextAlign.Center
            Else
                PropTextAlign = EnumTextAlign.Right
            End If

            ' Setting DialogResult closes a modal dialog, so when any check fails or an exception
            ' occurs, the form stays open for correction.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
