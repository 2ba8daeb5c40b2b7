' Dialog that collects how an edited PDF should be saved: the output path, whether to save as
' images, and optional password and permission settings. The caller passes the source PDF path
' through SetInitializeForm before showing the form, so the browse button can suggest a default
' name beside it. On save, the inputs are checked and copied into the public fields DestName,
' IsImgSave and InfoSec. Setting DialogResult to OK then closes the modal dialog, and the caller
' reads those fields afterwards.
Imports System.IO

Public Class FormSavePDF
    ' フォームの初期化処理.
    Private Sub FormSavePDF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' When the environment allows only image saving, the box is checked and locked, so
        ' IsImgSave always comes out True.
        If InsOperatingEnv.GetInstance().IsSaveImageOnly = True Then
            chkImageSave.Checked = True
            chkImageSave.Enabled = False
        End If
    End Sub

    ' 画面初期化
    Public Sub SetInitializeForm(ByVal srcPdf As String)

        ' 編集中のPDFファイル
        _srcName = srcPdf
    End Sub

    ' 編集中のPDFファイル.
    Private _srcName As String = ""

    ' 出力したPDFファイル名
    Public DestName As String = ""

    ' 出力したPDFが画像を含むかどうか.
    Public IsImgSave As Boolean = False
    
    ' セキュリティオプション
    Public InfoSec As InfoPDFSecurity = Nothing

    ' 保存ファイル選択ボタン押下.
    Private Sub cmdFind_Click(sender As Object, e As EventArgs) Handles cmdFind.Click
        'SaveFileDialogクラスのインスタンスを作成
        Dim ofd As New SaveFileDialog()

        Dim destFileName As String
        ' The suggested name is built from the path given to SetInitializeForm, e.g. C:\docs\a.pdf
        ' suggests a_Edit.pdf in C:\docs.
        destFileName = Path.GetFileNameWithoutExtension(_srcName) + "_Edit.pdf"

        Dim destFolder As String

        destFolder = Path.GetDirectoryName(_srcName)

        'はじめのファイル名を指定する
        ofd.FileName = destFileName

        ofd.InitialDirectory = destFolder

        '[ファイルの種類]に表示される選択肢を指定する
        ofd.Filter = _
            "PDFファイル(*.pdf)|*.pdf"
        '[ファイルの種類]ではじめに選択されるものを指定する
        ofd.FilterIndex = 1
        'タイトルを設定する
        ofd.Title = "保存先のファイルを選択してください"
        'ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
        ofd.RestoreDirectory = True
        '既に存在するファイル名を指定したとき警告する
        'デフォルトでTrueなので指定する必要はない
        ofd.OverwritePrompt = True
        '存在しないパスが指定されたとき警告を表示する
        'デフォルトでTrueなので指定する必要はない
        ofd.CheckPathExists = True

        'ダイアログを表示する
        If ofd.ShowDialog() = DialogResult.OK Then

            ' The text box changes only when the user confirms; cancelling keeps the previous
            ' text.
            textPDFName.Text = ofd.FileName
        End If

    End Sub
    ' セキュリティオプション チェックボックス押下イベント.
    Private Sub chkSecurity_CheckedChanged(sender As Object, e As EventArgs) Handles chkSecurity.CheckedChanged
        ' The security group is enabled only while the box is checked.
        If chkSecurity.Checked = True Then
            grpSecurity.Enabled = True
        Else
            grpSecurity.Enabled = False
        End If

    End Sub

    ' [PDF保存]ボタン押下イベント
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        Try

            If String.IsNullOrEmpty(textPDFName.Text.Trim()) = True Then
                MessageBox.Show("保存ファイル名を指定してください")
                Exit Sub
            End If

            Dim saveFileName As String = textPDFName.Text.Trim()

            ' A bare name such as out.pdf gives an empty directory, which Directory.Exists
            ' rejects, so a full path is required.
            Dim directoryName As String = Path.GetDirectoryName(saveFileName)

            If Directory.Exists(directoryName) = False Then
                MessageBox.Show("保存先フォルダが存在しません")
                Exit Sub
            End If

            Dim isImageSave As Boolean = chkImageSave.Checked

            If chkSecurity.Checked = True Then
                Dim userPassword As String = textUserPassword.Text
                Dim ownerPassword As String = textOwnerPassword.Text

                ' Either password alone is enough; the other may stay empty.
                If String.IsNullOrEmpty(userPassword) = True _
           AndAlso String.IsNullOrEmpty(ownerPassword) = True Then

                    MessageBox.Show("セキュリティオプション有効の場合、「文書を開くパスワード」、「権限パスワード」のどちらかの入力が必要です。")
                    Exit Sub
                End If

                ' InfoSec is assigned only in this branch; otherwise it keeps its earlier value,
                ' which is Nothing on a new form.
                InfoSec = New InfoPDFSecurity()
                InfoSec.UserPassword = userPassword
                InfoSec.OwnerPassword = ownerPassword

                InfoSec.IsPrint = chkPrint.Checked

                InfoSec.IsModifyDoc = chkModifyDoc.Checked

                InfoSec.IsExtractContent = chkExtractCont.Checked

                InfoSec.IsAnnotation = chkAnnotation.Checked

                InfoSec.IsForms = chkForms.Checked

                InfoSec.IsAccessibility = chkAccesibility.Checked

                InfoSec.IsAssemble = chkAssemble.Checked

                InfoSec.IsFullQualityPrint = chkFullQualityPrint.Checked
            End If

            Me.DestName = saveFileName
            Me.IsImgSave = isImageSave

            ' Setting DialogResult closes the modal form; each Exit Sub above leaves it open so
            ' the user can correct the input.
            Me.DialogResult = DialogResult.OK

        Catch ex As Exception
            ' Any exception is only shown, and the form stays open with its fields unchanged.
            MessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
