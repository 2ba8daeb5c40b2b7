''' <summary>
''' Lets the user edit an InfoOperatingEnv's image-saving flag and display scale. SetInitializeForm
''' must run first: it keeps the passed object, which the set button later writes into, and fills
''' the controls from it. The set button accepts only an integer scale, writes both values back,
''' serializes the object to the operating-environment file and sets DialogResult to OK.
''' </summary>
Public Class FormOpeEnv

    Private _opeEnv As InfoOperatingEnv = Nothing


    Private Sub FormOpeEnv_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Sub SetInitializeForm(env As InfoOperatingEnv)

        _opeEnv = env

        Me.chkSaveImage.Checked = _opeEnv.IsSaveImgOnly
        Me.combScale.Text = _opeEnv.DisplayScale.ToString
    End Sub

    Private Sub cmdSet_Click(sender As Object, e As EventArgs) Handles cmdSet.Click
        Try
            Dim scale As Integer = 100
            If Not Integer.TryParse(Me.combScale.Text, scale) Then
                MessageBox.Show("表示スケールを選択してください")
                Exit Sub
            End If

            _opeEnv.IsSaveImgOnly = Me.chkSaveImage.Checked
            _opeEnv.DisplayScale = scale

            '設定を書き込み
            InfoOperatingEnv.XmlSerialize(SystemUtil.OperatingEnvFile(), _opeEnv)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
