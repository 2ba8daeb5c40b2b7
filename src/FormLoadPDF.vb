' Collects a PDF path, typed, dropped or chosen from a file dialog, plus a resolution from a combo
' box. Load checks the path, stores both values in the public fields and returns OK, so the caller
' reads them after the dialog closes.
Option Strict On
Option Explicit On

Imports System.IO

Public Class FormLoadPDF

    ''' <summary>
    ''' Set only when Load succeeds, so it is valid only after the dialog returns OK.
    ''' </summary>
    Public InpPDFName As String = ""
    Public SelResolution As Single = 0

    Private Sub FormLoadPDF_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Preselecting the first entry gives combResolution.Text a value before Load converts it.
        combResolution.SelectedIndex = 0
    End Sub

    Private Sub cmdLoad_Click(sender As Object, e As System.EventArgs) Handles cmdLoad.Click

        If (String.IsNullOrEmpty(textPDFName.Text) = True) Then
            MessageBox.Show("PDFファイルを指定してください")
            Exit Sub
        End If

        ' A whitespace-only entry passes the empty check but trims to an empty string, which
        ' File.Exists rejects.
        Dim InpFile As String = textPDFName.Text.Trim
        If (File.Exists(InpFile) = False) Then
            MessageBox.Show("指定されたPDFファイルが存在しません")
            Exit Sub
        End If

        InpPDFName = InpFile
        SelResolution = CSng(combResolution.Text)
        ' Setting DialogResult closes the modal dialog and returns OK to the caller.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub textPDFName_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles textPDFName.DragEnter

        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            Dim strFile() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            ' Only the first dropped file is checked, and the extension match ignores case.
            Dim ext As String = Path.GetExtension(strFile(0))
            If (ext.ToLowerInvariant().CompareTo(".pdf") = 0) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub textPDFName_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles textPDFName.DragDrop

        Dim strFile() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        ' A drop happens only after DragEnter allowed Copy for a first file ending in .pdf.
        textPDFName.Text = strFile(0)

    End Sub

    Private Sub cmdFind_Click(sender As Object, e As System.EventArgs) Handles cmdFind.Click

        Try

            Dim dlg As OpenFileDialog = New OpenFileDialog
            dlg.FileName = ""
            dlg.InitialDirectory = ""
            dlg.Filter = "PDFファイル(*.pdf)|*.pdf"
            dlg.FilterIndex = 1
            dlg.Title = "PDFファイルを選択してください"
            If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                textPDFName.Text = dlg.FileName
            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

End Class
