''' <summary>
''' A dialog that edits a text annotation's font family, size, style, underline flag, text and
''' color. SetInitializeForm places the window and either fills the controls from an existing item
''' or selects default list entries. The OK handler checks the entries and only then copies them
''' into the public fields and sets DialogResult to OK. Callers should read those fields only after
''' an OK result, because a failed check leaves them unchanged.
''' </summary>
Public Class FormTextData
    Public FontFamily As String = ""
    Public FontSize As Single = 0
    Public FontStyle As EnumFontStyle = EnumFontStyle.Normal
    Public UnderLine As Boolean = False
    Public PropText As String = ""
    Public PropTextColor As Color = Color.Black

    Private Sub FormTextData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The window size is fixed and only its position comes from pos. The font size is formatted
    ''' with one decimal (12 becomes "12.0"), which cmdOK_Click later parses back with
    ''' Single.TryParse. The FontStyle value is used directly as a combo index, so the enum order
    ''' must match the style list.
    ''' </summary>
    Public Sub SetInitializeForm(item As TextItemData, pos As Point)
        Me.Left = pos.X
        Me.Top = pos.Y
        Me.Width = 445
        Me.Height = 170

        If item IsNot Nothing Then
            combFont.Text = item.FontFamily
            combFontSize.Text = String.Format("{0:F1}", item.FontSize)
            combFontStyle.SelectedIndex = item.FontStyle
            chkUnderLine.Checked = item.UnderLine
            textData.Text = item.Text
            lblTextColor.BackColor = item.TextColor
        Else
            ' With no item, the first font, second size entry and first style are chosen. Each
            ' list needs at least that many entries, or setting SelectedIndex throws.
            combFont.SelectedIndex = 0
            combFontSize.SelectedIndex = 1
            combFontStyle.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmdSelColor_Click(sender As Object, e As EventArgs) Handles cmdSelColor.Click
        Try
            Dim colDlg As New ColorDialog()
            colDlg.AllowFullOpen = True
            colDlg.AnyColor = True
            colDlg.FullOpen = True
            colDlg.ShowHelp = False
            colDlg.SolidColorOnly = False
            If colDlg.ShowDialog() = DialogResult.Cancel Then
                Return
            End If

            ' The chosen color is kept only in the label's BackColor, which cmdOK_Click reads back
            ' as the text color.
            Me.lblTextColor.BackColor = colDlg.Color
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            ' Checks run in order: font, then size, then text, then style. Each failure shows a
            ' message and returns before DialogResult is set, so the dialog stays open and the
            ' public fields keep their old values.
            If Me.combFont.SelectedIndex < 0 Then
                MessageBox.Show("フォントを選択してください")
                Return
            End If

            Dim size As Single = 0
            If Single.TryParse(Me.combFontSize.Text, size) = False Then
                MessageBox.Show("フォントサイズは数値で指定してください")
                Return
            End If

            If String.IsNullOrEmpty(Me.textData.Text) Then
                MessageBox.Show("テキストを指定してください")
                Return
            End If

            If Me.combFontStyle.SelectedIndex < 0 Then
                MessageBox.Show("フォントスタイルを選択してください")
                Return
            End If

            Me.FontFamily = Me.combFont.Text
            Me.FontSize = size
            ' The style index is cast straight to EnumFontStyle, so the combo items must stay in
            ' enum order.
            Me.FontStyle = CType(Me.combFontStyle.SelectedIndex, EnumFontStyle)
            Me.UnderLine = Me.chkUnderLine.Checked
            Me.PropText = Me.textData.Text
            Me.PropTextColor = Me.lblTextColor.BackColor
            ' Setting DialogResult on a modally shown form closes it and returns OK to the caller.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
