' Lets the user view and edit three lists of stamp definitions held in an InfoAnnotationStamp
' (sample stamps, Nippu date stamps and custom image stamps), shows the license state, and saves,
' exports and imports the definitions as a binary file. SetInitializeForm must run first: it
' stores the shared objects and fills one grid per list, where each grid row index equals the
' index of its stamp in the matching list. Selecting a row loads that stamp into the editor
' controls. The save, add and delete buttons write the editor back into _annData and then patch
' the same grid row, so both stay aligned. cmdSave serializes _annData to the data file, export
' wraps that file behind a fixed header and a length, and import unwraps it, replaces the data
' file and reloads the form.
Imports System.IO

Public Class FormAppEnv

    ''' <summary>
    ''' Operating-environment settings, passed on unchanged to FormOpeEnv. Like the other two fields
    ''' it is Nothing until SetInitializeForm runs, so every handler assumes that call came first.
    ''' </summary>
    Private _opeEnv As InfoOperatingEnv = Nothing
    ''' <summary>
    ''' License state; it drives the label switch and is updated through RegistLicense.
    ''' </summary>
    Private _license As InfoLicense = Nothing
    ''' <summary>
    ''' Stamp definitions, edited in place by the handlers; changes reach disk only through
    ''' cmdSave_Click.
    ''' </summary>
    Private _annData As InfoAnnotationStamp = Nothing

    Private Sub FormAppEnv_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Keeps the caller's objects by reference, so edits made here are visible to the caller
    ''' without copying back. The license labels and the registration link are toggled as a pair:
    ''' the link only shows while no license is present. UpdateStampData appends rows without
    ''' clearing, so calling this twice on one form would list each stamp twice.
    ''' </summary>
    Public Sub SetInitializeForm(ByVal license As InfoLicense, ByVal ann As InfoAnnotationStamp, ByVal env As InfoOperatingEnv)
        _opeEnv = env
        _license = license
        _annData = ann

        If _license.IsLicense = True Then
            lbl_LicenseOK.Visible = True
            lbl_LicenseNo.Visible = False
            linkRegistLicense.Visible = False
        Else
            lbl_LicenseOK.Visible = False
            lbl_LicenseNo.Visible = True
            linkRegistLicense.Visible = True
        End If

        UpdateStampData()

    End Sub

    ''' <summary>
    ''' Fills the three grids from _annData by appending one row per stamp in list order, which is
    ''' what makes row N stand for list item N in all later handlers. The image column prefers
    ''' SmallBmp and falls back to Bmp. The last column shows 可 when IsResize is True and 不可
    ''' otherwise. Setting the group check boxes here can raise their CheckedChanged handlers, which
    ''' write the same value back into _annData.
    ''' </summary>
    Private Sub UpdateStampData()

        If _annData.UsedSample = True Then
            chkGrpSample.Checked = True
        Else
            chkGrpSample.Checked = False
        End If
        For Each info As InfoSampleStamp In _annData.SampleStamp
            Dim addIdx As Integer = gviewSample.Rows.Add()
            If Not info.SmallBmp Is Nothing Then
                gviewSample.Rows(addIdx).Cells(0).Value = info.SmallBmp
            Else
                gviewSample.Rows(addIdx).Cells(0).Value = info.Bmp
            End If
            gviewSample.Rows(addIdx).Cells(1).Value = info.StampName
            If info.IsResize = True Then
                gviewSample.Rows(addIdx).Cells(2).Value = "可"
            Else
                gviewSample.Rows(addIdx).Cells(2).Value = "不可"
            End If
        Next

        If _annData.UsedNippu = True Then
            chkGrpNippu.Checked = True
        Else
            chkGrpNippu.Checked = False
        End If
        For Each info As InfoNippuStamp In _annData.NippuStamp
            Dim addIdx As Integer = gviewNippu.Rows.Add()
            gviewNippu.Rows(addIdx).Cells(0).Value = info.StampName
            gviewNippu.Rows(addIdx).Cells(1).Value = info.UpperText
            gviewNippu.Rows(addIdx).Cells(2).Value = info.LowerText
            ' A System date type shows the fixed system-date label; any other type shows the
            ' stored FixedDate text as it is, in the yyyy/MM/dd form written by cmdNippuSave.
            If (info.DateType = EnumDateType.System) Then
                gviewNippu.Rows(addIdx).Cells(3).Value = "システム日付"
            Else
                gviewNippu.Rows(addIdx).Cells(3).Value = info.FixedDate
            End If
            If info.IsResize = True Then
                gviewNippu.Rows(addIdx).Cells(4).Value = "可"
            Else
                gviewNippu.Rows(addIdx).Cells(4).Value = "不可"
            End If
        Next

        ' Custom stamps have no on/off flag, unlike the two lists above.
        For Each info As InfoCustomStamp In _annData.CustomStamp
            Dim addIdx As Integer = gviewCustom.Rows.Add()
            If Not info.SmallBmp Is Nothing Then
                gviewCustom.Rows(addIdx).Cells(0).Value = info.SmallBmp
            Else
                gviewCustom.Rows(addIdx).Cells(0).Value = info.Bmp
            End If
            gviewCustom.Rows(addIdx).Cells(1).Value = info.StampName
            If info.IsResize = True Then
                gviewCustom.Rows(addIdx).Cells(2).Value = "可"
            Else
                gviewCustom.Rows(addIdx).Cells(2).Value = "不可"
            End If
        Next


    End Sub

    ''' <summary>
    ''' Returns the index of the first entry in SelectedRows, or -1 when no row is selected, which
    ''' every caller treats as "do nothing". The function name doubles as the result variable, so
    ''' the -1 default holds unless a selection exists. With row 2 selected the result is 2, and
    ''' that same number is used as the index into the matching _annData list.
    ''' </summary>
    Private Function selectedIndexForGview(ByRef gview As DataGridView) As Integer
        selectedIndexForGview = -1
        If gview.Rows.GetRowCount(DataGridViewElementStates.Selected) > 0 Then
            selectedIndexForGview = gview.SelectedRows(0).Index
        End If
        Return selectedIndexForGview
    End Function

    ''' <summary>
    ''' Shows the selected sample stamp in the editor. The previous preview is disposed before the
    ''' new one from SystemUtil.BitmapCopyNew is assigned, so repeated selection does not leave
    ''' undisposed bitmaps behind. Any exception is shown as a message box rather than propagated.
    ''' </summary>
    Private Sub gviewSample_SelectionChanged(sender As Object, e As EventArgs) Handles gviewSample.SelectionChanged

        Try

            Dim idx As Integer = selectedIndexForGview(gviewSample)
            If idx < 0 Then Return
            If Not (picSample.Image Is Nothing) Then
                picSample.Image.Dispose()
                picSample.Image = Nothing
            End If
            Dim bmp As Bitmap = SystemUtil.BitmapCopyNew(_annData.SampleStamp(idx).Bmp)
            picSample.Image = bmp
            textSampleName.Text = _annData.SampleStamp(idx).StampName
            chkSampleResize.Checked = _annData.SampleStamp(idx).IsResize

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the selected Nippu stamp into the editor and renders its preview with
    ''' SystemUtil.MakeNippuBmp, disposing the previous preview first.
    ''' </summary>
    Private Sub gviewNippu_SelectionChanged(sender As Object, e As EventArgs) Handles gviewNippu.SelectionChanged

        Try

            Dim idx As Integer = selectedIndexForGview(gviewNippu)
            If idx < 0 Then Return
            If Not (picNippu.Image Is Nothing) Then
                picNippu.Image.Dispose()
                picNippu.Image = Nothing
            End If
            Dim stmp As InfoNippuStamp = _annData.NippuStamp(idx)
            Dim bmp As Bitmap = SystemUtil.MakeNippuBmp(stmp)
            picNippu.Image = bmp
            textNippuName.Text = stmp.StampName
            chkNippuResize.Checked = stmp.IsResize
            textUpper.Text = stmp.UpperText
            textLower.Text = stmp.LowerText
            ' A System date type only selects radioSystem, whose handler disables the date picker.
            ' A fixed type parses FixedDate back into the picker.
            If stmp.DateType = EnumDateType.System Then
                radioSystem.Checked = True
            Else
                radioFixed.Checked = True
                Dim dat As DateTime
                ' TryParse's result is not checked: if FixedDate does not parse, dat keeps
                ' DateTime's default value, and that is what is assigned to the picker.
                DateTime.TryParse(stmp.FixedDate, dat)
                datePicFixed.Value = dat
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the selected custom stamp into the editor, disposing both previews first. When the
    ''' stamp has no SmallBmp the small preview stays empty, which cmdCustomSave later reads as "no
    ''' small image". The two drop boxes are reset to their prompt text because the images now come
    ''' from the stamp, not from a dropped file.
    ''' </summary>
    Private Sub gviewCustom_SelectionChanged(sender As Object, e As EventArgs) Handles gviewCustom.SelectionChanged

        Try

            Dim idx As Integer = selectedIndexForGview(gviewCustom)
            If idx < 0 Then Return
            If Not (picStampImage.Image Is Nothing) Then
                picStampImage.Image.Dispose()
                picStampImage.Image = Nothing
            End If
            If Not (picSmallImage.Image Is Nothing) Then
                picSmallImage.Image.Dispose()
                picSmallImage.Image = Nothing
            End If
            Dim info As InfoCustomStamp = _annData.CustomStamp(idx)
            Dim bmp As Bitmap = SystemUtil.BitmapCopyNew(info.Bmp)
            picStampImage.Image = bmp
            If Not info.SmallBmp Is Nothing Then
                Dim bmpSmall As Bitmap = SystemUtil.BitmapCopyNew(info.SmallBmp)
                picSmallImage.Image = bmpSmall
            End If
            textCustomName.Text = info.StampName
            chkCustomResize.Checked = info.IsResize
            textStampImage.Text = "（ここにファイルをドラッグしてください）"
            textSmallImage.Text = "（ここにファイルをドラッグしてください）"

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the edited name and resize flag into the selected sample stamp, then rewrites only
    ''' that grid row. The name is trimmed, and a blank result is rejected with a message. The image
    ''' cannot be changed here.
    ''' </summary>
    Private Sub cmdSampleSave_Click(sender As Object, e As EventArgs) Handles cmdSampleSave.Click

        Try

            Dim idx As Integer = selectedIndexForGview(gviewSample)
            If idx < 0 Then Return
            If String.IsNullOrEmpty(textSampleName.Text.Trim()) Then
                MessageBox.Show("名称を入力してください")
                Return
            End If

            _annData.SampleStamp(idx).StampName = textSampleName.Text.Trim()
            _annData.SampleStamp(idx).IsResize = chkSampleResize.Checked

            gviewSample.Rows(idx).Cells(1).Value = _annData.SampleStamp(idx).StampName
            If _annData.SampleStamp(idx).IsResize = True Then
                gviewSample.Rows(idx).Cells(2).Value = "可"
            Else
                gviewSample.Rows(idx).Cells(2).Value = "不可"
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Enables the date picker only while radioSystem is not checked, so a fixed date can be edited
    ''' only when the fixed option is active.
    ''' </summary>
    Private Sub radioSystem_CheckedChanged(sender As Object, e As EventArgs) Handles radioSystem.CheckedChanged
        If radioSystem.Checked = True Then
            datePicFixed.Enabled = False
        Else
            datePicFixed.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Delete sets the custom format to a single space so the picker shows blank; cmdNippuSave
    ''' treats that exact format as "no date given". Any other key puts the yyyy/MM/dd format back.
    ''' </summary>
    Private Sub datePicFixed_KeyDown(sender As Object, e As KeyEventArgs) Handles datePicFixed.KeyDown
        Dim dp As DateTimePicker = sender
        If e.KeyCode = Keys.Delete Then
            dp.CustomFormat = " "
        Else
            dp.CustomFormat = "yyyy/MM/dd"
        End If
    End Sub
    ''' <summary>
    ''' Picking a value restores the visible format, undoing the blank set by Delete.
    ''' </summary>
    Private Sub datePicFixed_ValueChanged(sender As Object, e As EventArgs) Handles datePicFixed.ValueChanged
        Dim dp As DateTimePicker = sender
        dp.CustomFormat = "yyyy/MM/dd"
    End Sub


    ''' <summary>
    ''' Validates the editor, writes it into the selected Nippu stamp, rewrites its grid row and
    ''' redraws the preview from the updated stamp. A fixed date is rejected while the picker is
    ''' blanked by Delete, which is detected only through its custom format being a single space.
    ''' </summary>
    Private Sub cmdNippuSave_Click(sender As Object, e As EventArgs) Handles cmdNippuSave.Click

        Try
            Dim idx As Integer = selectedIndexForGview(gviewNippu)
            If idx < 0 Then Return

            If String.IsNullOrEmpty(textNippuName.Text.Trim()) Then
                MessageBox.Show("名称を入力してください")
                Return
            End If
            If radioFixed.Checked = True AndAlso datePicFixed.CustomFormat.CompareTo(" ") = 0 Then
                MessageBox.Show("指定日付の場合は、日付を指定してください")
                Return
            End If

            _annData.NippuStamp(idx).StampName = textNippuName.Text.Trim()
            _annData.NippuStamp(idx).IsResize = chkNippuResize.Checked
            _annData.NippuStamp(idx).UpperText = textUpper.Text
            _annData.NippuStamp(idx).LowerText = textLower.Text
            If radioSystem.Checked = True Then
                _annData.NippuStamp(idx).DateType = EnumDateType.System
                ' The system type clears FixedDate to an empty string, so a later switch back to
                ' fixed needs a new date.
                _annData.NippuStamp(idx).FixedDate = ""
            Else
                _annData.NippuStamp(idx).DateType = EnumDateType.Fixed
                ' In .NET formatting the "/" in this pattern is the current culture's date
                ' separator, so the stored text follows the machine's culture.
                _annData.NippuStamp(idx).FixedDate = datePicFixed.Value.ToString("yyyy/MM/dd")
            End If
            gviewNippu.Rows(idx).Cells(0).Value = _annData.NippuStamp(idx).StampName
            gviewNippu.Rows(idx).Cells(1).Value = _annData.NippuStamp(idx).UpperText
            gviewNippu.Rows(idx).Cells(2).Value = _annData.NippuStamp(idx).LowerText
            Dim stmp As InfoNippuStamp = _annData.NippuStamp(idx)
            If (stmp.DateType = EnumDateType.System) Then
                gviewNippu.Rows(idx).Cells(3).Value = "システム日付"
            Else
                gviewNippu.Rows(idx).Cells(3).Value = _annData.NippuStamp(idx).FixedDate
            End If
            If _annData.NippuStamp(idx).IsResize = True Then
                gviewNippu.Rows(idx).Cells(4).Value = "可"
            Else
                gviewNippu.Rows(idx).Cells(4).Value = "不可"
            End If
            ' The preview is rebuilt after the stamp is updated so that it shows the new texts and
            ' date. The old bitmap is disposed first.
            If Not (picNippu.Image Is Nothing) Then
                picNippu.Image.Dispose()
                picNippu.Image = Nothing
            End If
            Dim bmp As Bitmap = SystemUtil.MakeNippuBmp(_annData.NippuStamp(idx))
            picNippu.Image = bmp

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a drag only if its first file has a .png, .bmp, .gif, .tif or .tiff extension and
    ''' names an existing file. The extension is compared in upper case, so ".Png" also matches, and
    ''' File.Exists is False for folders. Only files(0) is checked, so further files in a multi-file
    ''' drag are ignored. Every other case sets the effect to None, which blocks the drop.
    ''' </summary>
    Private Sub textStampImage_DragEnter(sender As Object, e As DragEventArgs) Handles textStampImage.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            Dim files() As String = e.Data.GetData(format:=DataFormats.FileDrop, autoConvert:=False)
            Dim ext As String = System.IO.Path.GetExtension(files(0)).ToUpper
            If ext.CompareTo(".PNG") = 0 OrElse ext.CompareTo(".BMP") = 0 OrElse
                ext.CompareTo(".GIF") = 0 OrElse ext.CompareTo(".TIF") = 0 OrElse ext.CompareTo(".TIFF") = 0 Then
                If System.IO.File.Exists(files(0)) Then
                    e.Effect = DragDropEffects.Copy
                    Return
                End If
            End If
        End If
        e.Effect = DragDropEffects.None
    End Sub

    ''' <summary>
    ''' Shows the first dropped file as the stamp image and puts its path in the box. The previous
    ''' image is disposed before the Bitmap is loaded from the file. A drop only reaches here after
    ''' DragEnter allowed it, so the extension and existence checks are not repeated.
    ''' </summary>
    Private Sub textStampImage_DragDrop(sender As Object, e As DragEventArgs) Handles textStampImage.DragDrop
        Dim files() As String = e.Data.GetData(format:=DataFormats.FileDrop, autoConvert:=False)
        textStampImage.Text = files(0)
        If Not (picStampImage.Image Is Nothing) Then
            picStampImage.Image.Dispose()
            picStampImage.Image = Nothing
        End If
        Dim bmp As Bitmap = New Bitmap(files(0))
        picStampImage.Image = bmp
    End Sub

    ''' <summary>
    ''' Same filter as textStampImage_DragEnter, for the small image box.
    ''' </summary>
    Private Sub textSmallImage_DragEnter(sender As Object, e As DragEventArgs) Handles textSmallImage.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            Dim files() As String = e.Data.GetData(format:=DataFormats.FileDrop, autoConvert:=False)
            Dim ext As String = System.IO.Path.GetExtension(files(0)).ToUpper
            If ext.CompareTo(".PNG") = 0 OrElse ext.CompareTo(".BMP") = 0 OrElse
                ext.CompareTo(".GIF") = 0 OrElse ext.CompareTo(".TIF") = 0 OrElse ext.CompareTo(".TIFF") = 0 Then
                If System.IO.File.Exists(files(0)) Then
                    e.Effect = DragDropEffects.Copy
                    Return
                End If
            End If
        End If
        e.Effect = DragDropEffects.None
    End Sub

    ''' <summary>
    ''' Same as textStampImage_DragDrop, but for the optional small image that becomes a custom
    ''' stamp's SmallBmp on add or save.
    ''' </summary>
    Private Sub textSmallImage_DragDrop(sender As Object, e As DragEventArgs) Handles textSmallImage.DragDrop
        Dim files() As String = e.Data.GetData(format:=DataFormats.FileDrop, autoConvert:=False)
        textSmallImage.Text = files(0)
        If Not (picSmallImage.Image Is Nothing) Then
            picSmallImage.Image.Dispose()
            picSmallImage.Image = Nothing
        End If
        Dim bmp As Bitmap = New Bitmap(files(0))
        picSmallImage.Image = bmp
    End Sub

    ''' <summary>
    ''' Removes the small preview; the prompt text is reset only when there was an image to remove.
    ''' The stamp itself changes only when cmdCustomSave runs and finds the box empty.
    ''' </summary>
    Private Sub linkSmallClear_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkSmallClear.LinkClicked
        If Not (picSmallImage.Image Is Nothing) Then
            picSmallImage.Image.Dispose()
            picSmallImage.Image = Nothing
            textSmallImage.Text = "（ここにファイルをドラッグしてください）"
        End If
    End Sub

    ''' <summary>
    ''' Builds a new custom stamp from the editor and appends it both to _annData.CustomStamp and as
    ''' a new grid row, so the new stamp's row index and list index are equal. A name and a main
    ''' image are required. The small image is optional and stays Nothing when its box is empty.
    ''' </summary>
    Private Sub cmdCustomAdd_Click(sender As Object, e As EventArgs) Handles cmdCustomAdd.Click

        Try
            If String.IsNullOrEmpty(textCustomName.Text.Trim()) Then
                MessageBox.Show("名称を入力してください")
                Return
            End If
            If picStampImage.Image Is Nothing Then
                MessageBox.Show("画像を指定してください")
                Return
            End If

            Dim cust As New InfoCustomStamp
            cust.StampName = textCustomName.Text.Trim()
            cust.IsResize = chkCustomResize.Checked
            cust.Bmp = SystemUtil.BitmapCopyNew(picStampImage.Image)
            If (picSmallImage.Image Is Nothing) Then
                cust.SmallBmp = Nothing
            Else
                cust.SmallBmp = SystemUtil.BitmapCopyNew(picSmallImage.Image)
            End If

            _annData.CustomStamp.Add(cust)
            Dim idx As Integer = gviewCustom.Rows.Add()
            ' The thumbnail rule matches UpdateStampData: SmallBmp when present, otherwise Bmp.
            If Not (cust.SmallBmp Is Nothing) Then
                gviewCustom.Rows(idx).Cells(0).Value = cust.SmallBmp
            Else
                gviewCustom.Rows(idx).Cells(0).Value = cust.Bmp
            End If
            gviewCustom.Rows(idx).Cells(1).Value = cust.StampName
            If cust.IsResize = True Then
                gviewCustom.Rows(idx).Cells(2).Value = "可"
            Else
                gviewCustom.Rows(idx).Cells(2).Value = "不可"
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the selected custom stamp from the editor, requiring a name and a main image as
    ''' in cmdCustomAdd. An empty small preview clears the stamp's SmallBmp, so removing the small
    ''' image with linkSmallClear and then saving drops it from the stamp.
    ''' </summary>
    Private Sub cmdCustomSave_Click(sender As Object, e As EventArgs) Handles cmdCustomSave.Click

        Try
            Dim idx As Integer = selectedIndexForGview(gviewCustom)
            If idx < 0 Then Return

            If String.IsNullOrEmpty(textCustomName.Text.Trim()) Then
                MessageBox.Show("名称を入力してください")
                Return
            End If
            If picStampImage.Image Is Nothing Then
                MessageBox.Show("画像を指定してください")
                Return
            End If

            ' カスタムStamp定義を上書き更新
            _annData.CustomStamp(idx).StampName = textCustomName.Text.Trim
            _annData.CustomStamp(idx).IsResize = chkCustomResize.Checked
            ' The old Bmp is disposed before its replacement is stored. The grid cell still refers
            ' to it until the row is rewritten below in this same handler.
            _annData.CustomStamp(idx).Bmp.Dispose()
            _annData.CustomStamp(idx).Bmp = SystemUtil.BitmapCopyNew(picStampImage.Image)
            ' Any existing SmallBmp is released first, then set again only if a small preview
            ' exists.
            If Not (_annData.CustomStamp(idx).SmallBmp Is Nothing) Then
                _annData.CustomStamp(idx).SmallBmp.Dispose()
                _annData.CustomStamp(idx).SmallBmp = Nothing
            End If
            If Not (picSmallImage.Image Is Nothing) Then
                _annData.CustomStamp(idx).SmallBmp = SystemUtil.BitmapCopyNew(picSmallImage.Image)
            End If

            ' Stampタブ表示のカスタムStamp情報を更新
            If Not (_annData.CustomStamp(idx).SmallBmp Is Nothing) Then
                gviewCustom.Rows(idx).Cells(0).Value = _annData.CustomStamp(idx).SmallBmp
            Else
                gviewCustom.Rows(idx).Cells(0).Value = _annData.CustomStamp(idx).Bmp
            End If
            gviewCustom.Rows(idx).Cells(1).Value = _annData.CustomStamp(idx).StampName
            If _annData.CustomStamp(idx).IsResize = True Then
                gviewCustom.Rows(idx).Cells(2).Value = "可"
            Else
                gviewCustom.Rows(idx).Cells(2).Value = "不可"
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the editor, releases the selected custom stamp through its Clear method, and removes
    ''' it from the list and the grid at the same index.
    ''' </summary>
    Private Sub cmdCustomDel_Click(sender As Object, e As EventArgs) Handles cmdCustomDel.Click

        Try
            Dim idx As Integer = selectedIndexForGview(gviewCustom)
            If idx < 0 Then Return

            textCustomName.Text = ""
            chkCustomResize.Checked = False
            If Not (picStampImage.Image Is Nothing) Then
                picStampImage.Image.Dispose()
                picStampImage.Image = Nothing
            End If
            textStampImage.Text = "（ここにファイルをドラッグしてください）"

            If Not (picSmallImage.Image Is Nothing) Then
                picSmallImage.Image.Dispose()
                picSmallImage.Image = Nothing
            End If
            textSmallImage.Text = "（ここにファイルをドラッグしてください）"

            ' カスタムStamp定義を削除
            _annData.CustomStamp(idx).Clear()
            ' The list entry is removed before the grid row, so any SelectionChanged raised by the
            ' row removal already sees the shortened list, and row indexes match list indexes
            ' again.
            _annData.CustomStamp.RemoveAt(idx)

            ' Stamp定義の表示を更新
            gviewCustom.Rows.RemoveAt(idx)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Releases the four preview images. Edits already written into _annData by the save, add and
    ''' delete buttons stay in memory and are not reverted here.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        If Not (picSample.Image Is Nothing) Then
            picSample.Image.Dispose()
            picSample.Image = Nothing
        End If
        If Not (picNippu.Image Is Nothing) Then
            picNippu.Image.Dispose()
            picNippu.Image = Nothing
        End If
        If Not (picStampImage.Image Is Nothing) Then
            picStampImage.Image.Dispose()
            picStampImage.Image = Nothing
        End If
        If Not (picSmallImage.Image Is Nothing) Then
            picSmallImage.Image.Dispose()
            picSmallImage.Image = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Writes the check state straight into _annData; it reaches disk only through cmdSave.
    ''' </summary>
    Private Sub chkGrpSample_CheckedChanged(sender As Object, e As EventArgs) Handles chkGrpSample.CheckedChanged
        _annData.UsedSample = chkGrpSample.Checked
    End Sub

    ''' <summary>
    ''' Same as chkGrpSample_CheckedChanged, for the Nippu group flag.
    ''' </summary>
    Private Sub chkGrpNippu_CheckedChanged(sender As Object, e As EventArgs) Handles chkGrpNippu.CheckedChanged
        _annData.UsedNippu = chkGrpNippu.Checked
    End Sub

    ''' <summary>
    ''' Writes all definitions to SystemUtil.AnnotationDataFile() as three sections in the order
    ''' sample, Nippu, custom. Each section is first built in its own memory stream so that its
    ''' length is known. It is then appended as an 8-byte length, because MemoryStream.Length is a
    ''' Long, followed by the section bytes. The whole result is built in memory before the file is
    ''' opened, so an exception during serialization leaves the old file as it was.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        Try
            Dim savedata As Byte()   ' 各種定義情報リスト保存用
            Dim savesize As Byte() ' データ長

            Using ms As New MemoryStream()  '保存する定義情報のメモリストリーム

                ' サンプルStamp情報保存
                Using ms_Sample As New MemoryStream  ' サンプルStamp保存用メモリストリーム
                    ' BitConverter writes a Boolean as 1 byte and the Integer count as 4 bytes, in
                    ' the machine's byte order. For example, UsedSample True with no stamps gives
                    ' a 5-byte section, stored after the 8-byte length 5.
                    savedata = BitConverter.GetBytes(_annData.UsedSample)
                    ms_Sample.Write(savedata, 0, savedata.Length)
                    savedata = BitConverter.GetBytes(_annData.SampleStamp.Count)
                    ms_Sample.Write(savedata, 0, savedata.Length)
                    ' Each stamp appends its own bytes, and a reader must read them back in this
                    ' same order.
                    For Each st As InfoSampleStamp In _annData.SampleStamp
                        st.SaveMem(ms_Sample)
                    Next
                    savesize = BitConverter.GetBytes(ms_Sample.Length)
                    ms.Write(savesize, 0, savesize.Length)
                    ms_Sample.WriteTo(ms)
                End Using

                ' 日付Stamp情報保存
                Using ms_Nippu As New MemoryStream
                    savedata = BitConverter.GetBytes(_annData.UsedNippu)
                    ms_Nippu.Write(savedata, 0, savedata.Length)
                    savedata = BitConverter.GetBytes(_annData.NippuStamp.Count)
                    ms_Nippu.Write(savedata, 0, savedata.Length)
                    For Each st As InfoNippuStamp In _annData.NippuStamp
                        st.SaveMem(ms_Nippu)
                    Next
                    savesize = BitConverter.GetBytes(ms_Nippu.Length)
                    ms.Write(savesize, 0, savesize.Length)
                    ms_Nippu.WriteTo(ms)
                End Using

                ' カスタムStamp情報保存
                Using ms_Custom As New MemoryStream
                    ' The custom section has no used flag, only the 4-byte count followed by the
                    ' stamps.
                    savedata = BitConverter.GetBytes(_annData.CustomStamp.Count)
                    ms_Custom.Write(savedata, 0, savedata.Length)
                    For Each st As InfoCustomStamp In _annData.CustomStamp
                        st.SaveMem(ms_Custom)
                    Next
                    savesize = BitConverter.GetBytes(ms_Custom.Length)
                    ms.Write(savesize, 0, savesize.Length)
                    ms_Custom.WriteTo(ms)
                End Using

                ' 定義情報をファイル書き込み
                Dim datafname As String = SystemUtil.AnnotationDataFile()
                Using fs As FileStream = New FileStream(datafname, FileMode.Create)
                    ms.WriteTo(fs)
                End Using
            End Using

            MessageBox.Show("定義情報を保存しました")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the registration dialog, and nothing changes on Cancel. After OK, RegistLicense runs,
    ''' and the labels flip to the licensed state only if it did not throw. The Finally block
    ''' disposes the dialog in every case.
    ''' </summary>
    Private Sub linkRegistLicense_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkRegistLicense.LinkClicked
        Dim frm As FormRegistLicense = Nothing
        Try
            frm = New FormRegistLicense()
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            ' ライセンスを登録する処理を行う
            _license.RegistLicense()

            lbl_LicenseNo.Visible = False
            linkRegistLicense.Visible = False
            lbl_LicenseOK.Visible = True

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If Not frm Is Nothing Then frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Exports the data file as it is on disk, so unsaved edits in _annData are not included. The
    ''' output is the UTF-8 bytes of the fixed header string, then a 4-byte Integer length, then the
    ''' data file's bytes; the import reads the same layout. The header text is plain ASCII and
    ''' takes 20 bytes, so a 100-byte data file exports as 20 + 4 + 100 = 124 bytes.
    ''' </summary>
    Private Sub linkEnvExport_Click(sender As Object, e As EventArgs) Handles linkEnvExport.Click
        Try
            Dim fname As String = SystemUtil.AnnotationDataFile()
            If Not System.IO.File.Exists(fname) Then
                MessageBox.Show("エクスポートする定義情報がありません")
                Return
            End If
            Dim svdlg As SaveFileDialog = New SaveFileDialog
            ' The default name starts with today's date in yyyyMMdd form.
            Dim defaultFileName As String = DateTime.Now.ToString("yyyyMMdd") & "_PCA_Export_.dat"
            svdlg.FileName = defaultFileName
            svdlg.InitialDirectory = ""
            svdlg.Filter = "定義情報ファイル(*.dat)|*.dat"
            svdlg.FilterIndex = 1
            svdlg.Title = "エクスポート先のファイルを選択してください"
            svdlg.RestoreDirectory = True
            svdlg.OverwritePrompt = True
            svdlg.CheckPathExists = True
            If svdlg.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Return
            End If
            Dim dlgFname As String = svdlg.FileName
            Using ms As MemoryStream = New MemoryStream
                Dim headstr As String = "Zennetro9633-Ver1.00"
                Dim headbytes As Byte() = System.Text.Encoding.UTF8.GetBytes(headstr)
                ms.Write(headbytes, 0, headbytes.Length)
                Dim defBytes As Byte() = Nothing
                Using fs As System.IO.FileStream = New FileStream(fname, FileMode.Open)
                    ' ReDim to Length - 1 gives an array of exactly Length bytes. A 0-byte file
                    ' gives an empty array and exports a length of 0.
                    ReDim defBytes(CInt(fs.Length - 1))
                    fs.Read(defBytes, 0, defBytes.Length)
                End Using
                Dim defLen As Byte() = BitConverter.GetBytes(defBytes.Length)
                ms.Write(defLen, 0, defLen.Length)
                ms.Write(defBytes, 0, defBytes.Length)
                Using fs As System.IO.FileStream = New FileStream(dlgFname, FileMode.Create)
                    ms.WriteTo(fs)
                End Using
            End Using
            MessageBox.Show("定義情報をエクスポートしました")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Imports a file written by linkEnvExport_Click: it checks the header, reads the 4-byte length
    ''' and that many bytes, and writes them over the data file. Any mismatch shows a message and
    ''' returns before the data file is touched. The Using closes the source file on those early
    ''' returns.
    ''' </summary>
    Private Sub linkEnvImport_Click(sender As Object, e As EventArgs) Handles linkEnvImport.Click

        Try
            Dim fname As String = SystemUtil.AnnotationDataFile()
            Dim opfDlg As OpenFileDialog = New OpenFileDialog
            opfDlg.FileName = ""
            opfDlg.InitialDirectory = ""
            opfDlg.Filter = "定義情報ファイル(*.dat)|*.dat"
            opfDlg.FilterIndex = 1
            opfDlg.Title = "インポートする定義情報ファイルを選択してください"
            If opfDlg.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Return
            Dim selectedFname As String = opfDlg.FileName

            ' ヘッダーを読み込み
            Dim headstr As String = "Zennetro9633-Ver1.00"
            ' The header length is measured in UTF-8 bytes, the same encoding the export wrote, so
            ' the read covers the header exactly.
            Dim headLen As Integer = System.Text.Encoding.UTF8.GetBytes(headstr).Length
            Using fs As System.IO.FileStream = New FileStream(selectedFname, FileMode.Open)
                Dim headBytes As Byte() = New Byte(headLen - 1) {}
                fs.Read(headBytes, 0, headBytes.Length)
                Dim readHeadstr As String = System.Text.Encoding.UTF8.GetString(headBytes)
                If headstr.CompareTo(readHeadstr) <> 0 Then
                    MessageBox.Show("指定されたファイルは本ツールの定義情報ファイルではありません")
                    Return
                End If
                ' A 4-byte buffer, because the export wrote the length from an Integer.
                Dim defLenBytes As Byte() = New Byte(3) {}
                fs.Read(defLenBytes, 0, defLenBytes.Length)
                Dim defLen As Integer = BitConverter.ToInt32(defLenBytes, 0)
                Dim defBytes As Byte() = New Byte(defLen - 1) {}
                fs.Read(defBytes, 0, defBytes.Length)
                ' A file cut short after its header ends before all of these bytes are read.
                If fs.Position <> headLen + defLenBytes.Length + defBytes.Length Then
                    MessageBox.Show("指定されたファイルは本ツールの定義情報ファイルではありません")
                    Return
                End If
                ' FileMode.Create replaces the whole data file with the imported bytes, dropping
                ' its previous contents.
                Using ts As FileStream = New FileStream(fname, FileMode.Create)
                    ts.Write(defBytes, 0, defBytes.Length)
                End Using
            End Using

            ' 定義情報をインポートする
            _annData.LoadAnnotationStamp()

            ' 画面クリア、更新
            clearEnvData()
            ' The grids are cleared first because UpdateStampData only appends rows. Without that,
            ' the imported stamps would be listed after the old rows, and row indexes would no
            ' longer match the reloaded lists.
            UpdateStampData()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' 定義情報の入力欄をクリア
    ''' </summary>
    Private Sub clearEnvData()

        ' Empties all three grids and editors and disposes the previews. Setting radioSystem makes
        ' its handler disable the date picker.
        gviewSample.Rows.Clear()
        If Not picSample.Image Is Nothing Then
            picSample.Image.Dispose()
            picSample.Image = Nothing
        End If
        textSampleName.Text = ""
        chkSampleResize.Checked = False

        gviewNippu.Rows.Clear()
        If Not picNippu.Image Is Nothing Then
            picNippu.Image.Dispose()
            picNippu.Image = Nothing
        End If
        textNippuName.Text = ""
        textUpper.Text = ""
        textLower.Text = ""
        chkNippuResize.Checked = False
        radioSystem.Checked = True

        gviewCustom.Rows.Clear()
        If Not (picStampImage.Image Is Nothing) Then
            picStampImage.Image.Dispose()
            picStampImage.Image = Nothing
        End If
        If Not (picSmallImage.Image Is Nothing) Then
            picSmallImage.Image.Dispose()
            picSmallImage.Image = Nothing
        End If
        textCustomName.Text = ""
        chkCustomResize.Checked = False
        textStampImage.Text = "（ここにファイルをドラッグしてください）"
        textSmallImage.Text = "（ここにファイルをドラッグしてください）"

    End Sub

    ''' <summary>
    ''' Opens the operating-environment dialog on the shared _opeEnv, so any change it makes is to
    ''' the same object this form received. The dialog is disposed after it closes.
    ''' </summary>
    Private Sub linkEnv_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkEnv.LinkClicked

        Try
            Dim frm As FormOpeEnv = New FormOpeEnv
            frm.SetInitializeForm(_opeEnv)
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
