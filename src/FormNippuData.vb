''' <summary>
''' Edits the upper text, lower text and date mode of one NippuItemData entry. SetInitializeForm
''' places the form and loads the item into the controls. The OK handler copies the controls back
''' into the public fields and sets DialogResult to OK, after which a caller reads those fields. The
''' date picker's CustomFormat also marks an empty date: the key handler sets it and the OK check
''' reads it.
''' </summary>
Public Class FormNippuData

    Public UpperText As String = ""
    Public LowerText As String = ""
    Public DateKind As EnumDateType = EnumDateType.System
    Public FixedDate As String = ""

    Private Sub FormNippuData_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Sub SetInitializeForm(item As NippuItemData, pos As Point)

        Me.Left = pos.X
        Me.Top = pos.Y
        Me.Width = 281
        Me.Height = 234

        Me.textUpper.Text = item.UpperText

        If item.DateKind = EnumDateType.System Then
            Me.radioSystem.Checked = True

        Else
            Me.radioFixed.Checked = True
            Dim dt As DateTime
            ' An unparseable FixedDate leaves the picker on whatever value it already holds.
            If DateTime.TryParse(item.FixedDate, dt) Then
                Me.datepicFixed.Value = dt
            End If

        End If
        Me.textLower.Text = item.LowerText

    End Sub

    Private Sub datepicFixed_KeyDown(sender As Object, e As KeyEventArgs) Handles datepicFixed.KeyDown
        Dim picker As DateTimePicker = sender

        '// Deleteキーが押されていたら空白にする
        If Keys.Delete = e.KeyCode Then
            ' A single-space format shows a blank field, and the OK handler reads exactly this
            ' value as no date chosen.
            picker.CustomFormat = " "

        Else
            '// 日付を再表示
            picker.CustomFormat = "yyyy/MM/dd"
        End If
    End Sub

    Private Sub datepicFixed_ValueChanged(sender As Object, e As EventArgs) Handles datepicFixed.ValueChanged
        Dim picker As DateTimePicker = sender

        '// 日付を再表示
        picker.CustomFormat = "yyyy/MM/dd"
    End Sub


    Private Sub radioSystem_CheckedChanged(sender As Object, e As EventArgs) Handles radioSystem.CheckedChanged
        If Me.radioSystem.Checked Then
            Me.datepicFixed.Enabled = False

        Else
            Me.datepicFixed.Enabled = True
        End If
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            UpperText = Me.textUpper.Text
            LowerText = Me.textLower.Text

            If Me.radioSystem.Checked Then
                DateKind = EnumDateType.System
                ' System mode still records today's date in FixedDate, in the same yyyy/MM/dd form
                ' as a fixed date.
                FixedDate = DateTime.Now.ToString("yyyy/MM/dd")

            Else
                DateKind = EnumDateType.Fixed

                If Me.datepicFixed.CustomFormat.CompareTo(" ") = 0 Then
                    MessageBox.Show("固定日付の場合は、日付を指定してください")
                    ' This returns before DialogResult is set, so the dialog is not accepted,
                    ' although UpperText, LowerText and DateKind have already been overwritten.
                    Exit Sub
                End If

                FixedDate = Me.datepicFixed.Value.ToString("yyyy/MM/dd")

            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
