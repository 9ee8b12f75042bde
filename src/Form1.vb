' Sorts a folder of photos and videos into an output folder by the date each was taken, copying or
' moving them one file per timer tick. Button2 lists the input folder, sizes copy_ok to that
' listing and starts Timer1. Each Timer1_Tick handles the file at file_cnt and takes a timestamp
' from the image's property 36867, or from the file's last write time if that property is missing.
' It copies the file under that date, then deletes the source in move mode only if copy_ok marks
' the copy as done. Folder choices, move or copy, the naming rule and both check boxes are kept in
' My.Settings, which Form1_Load reads back and the click handlers save at once.
Imports System.IO
Public Class Form1
    ''' <summary>
    ''' Listing of the input folder; it is replaced by the array Directory.GetFiles returns, so that
    ''' array's length, not the declared 10001 slots, bounds each run.
    ''' </summary>
    Public file_pass_name(10000) As String
    ''' <summary>
    ''' Index of the next file for Timer1_Tick to handle; it returns to 0 only when a run finishes,
    ''' and Button1 previews the file at this index.
    ''' </summary>
    Public file_cnt As Integer = 0
    Public out_file_pass_name(10000) As String
    ''' <summary>
    ''' This is indexed by the file's position in the listing, and is sized to the listing at each run.
    ''' </summary>
    Public copy_ok(10000) As String
    ''' <summary>
    ''' Set when any copy in the current run throws; Button2 clears it and the last tick reports it.
    ''' </summary>
    Public errflg As Boolean = False
    ''' <summary>
    ''' True until Form1_Load has filled the controls from My.Settings, so the CheckedChanged
    ''' handlers don't write those same values back while loading.
    ''' </summary>
    Public 起動時 As Boolean = True

    ''' <summary>
    ''' The dialog is preset to the current input path, so cancelling it leaves SelectedPath, and
    ''' thus the saved setting, unchanged. With preview on, the length check keeps an empty or
    ''' shorter new listing from being indexed past its end.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        FolderBrowserDialog1.SelectedPath = InOutFolderPass.Text
        FolderBrowserDialog1.ShowDialog()
        My.Settings.InOutFolderPass = FolderBrowserDialog1.SelectedPath
        My.Settings.Save()
        InOutFolderPass.Text = My.Settings.InOutFolderPass
        file_pass_name = System.IO.Directory.GetFiles(My.Settings.InOutFolderPass)
        If CB画像表示.Checked = True AndAlso file_cnt < file_pass_name.Length Then
            PictureBox1.ImageLocation = file_pass_name(file_cnt)
            PictureBox1.Update()
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' With no saved output folder, the dialog starts at the input folder.
        If My.Settings.OutFolderPass = "" Then
            FolderBrowserDialog2.SelectedPath = InOutFolderPass.Text
        Else
            FolderBrowserDialog2.SelectedPath = My.Settings.OutFolderPass
        End If
        FolderBrowserDialog2.ShowDialog()
        My.Settings.OutFolderPass = FolderBrowserDialog2.SelectedPath
        My.Settings.Save()
        OutFolderPass.Text = My.Settings.OutFolderPass
        out_file_pass_name = System.IO.Directory.GetFiles(My.Settings.OutFolderPass)
    End Sub

    ''' <summary>
    ''' Empty path settings fall back to the desktop. Move is selected only when the setting is
    ''' exactly 移動, and keep-name only when it is exactly そのまま; any other value, empty included,
    ''' selects copy and rename by shot date.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.HelpProvider1.SetHelpString(Label1, "フォルダ内にpicファイルをそのまま格納しているフォルダを指定してください。")
        Me.HelpProvider1.SetHelpString(Button1, "フォルダ内にpicファイルをそのまま格納しているフォルダを指定してください。")
        Me.HelpProvider1.SetHelpString(Label2, "指定したフォルダ内に年フォルダを作成します。")
        Me.HelpProvider1.SetHelpString(Button3, "指定したフォルダ内に年フォルダを作成します。")
        Me.HelpProvider1.SetHelpString(RadioButtonコピー, "入力フォルダから、出力フォルダ内にファイルをコピーします。出力フォルダ内に同一名称ファイルが存在した場合は、上書きしません。")
        Me.HelpProvider1.SetHelpString(RadioButton移動, "入力フォルダから、出力フォルダ内にファイルを移動します。出力フォルダ内に同一名称ファイルが存在した場合は、上書きも移動もしません。")

        Me.Text = "PiccoPi " & Application.ProductVersion

        If My.Settings.InOutFolderPass = "" Then
            My.Settings.InOutFolderPass = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
        End If
        InOutFolderPass.Text = My.Settings.InOutFolderPass
        FolderBrowserDialog1.SelectedPath = My.Settings.InOutFolderPass
        If My.Settings.OutFolderPass = "" Then
            My.Settings.OutFolderPass = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
        End If
        OutFolderPass.Text = My.Settings.OutFolderPass
        FolderBrowserDialog2.SelectedPath = My.Settings.OutFolderPass
        If My.Settings.移動コピー = "移動" Then
            RadioButton移動.Checked = True
            RadioButtonコピー.Checked = False
        Else
            RadioButton移動.Checked = False
            RadioButtonコピー.Checked = True
        End If
        If My.Settings.ファイル名 = "そのまま" Then
            RadioButtonそのまま.Checked = True
            RadioButton撮影日に変更.Checked = False
        Else
            RadioButtonそのまま.Checked = False
            RadioButton撮影日に変更.Checked = True
        End If
        If My.Settings.CB画像表示 = True Then
            CB画像表示.Checked = True
        Else
            CB画像表示.Checked = False
        End If
        If My.Settings.CBフォルダ作成 = True Then
            CBフォルダ作成.Checked = True
        Else
            CBフォルダ作成.Checked = False
        End If
        起動時 = False
    End Sub
    ''' <summary>
    ''' Both folders are re-read from My.Settings, not from the text boxes. An empty input folder
    ''' gives ReDim copy_ok(-1), a zero-length array, and the first tick then ends the run at once
    ''' with the done message. 1 ms runs files nearly back to back, while 50 ms gives the preview
    ''' time for each file.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        errflg = False
        file_pass_name = Directory.GetFiles(My.Settings.InOutFolderPass)
        ReDim copy_ok(file_pass_name.Length - 1)
        out_file_pass_name = System.IO.Directory.GetFiles(My.Settings.OutFolderPass)
        If CB画像表示.Checked = False Then
            Timer1.Interval = 1
        Else
            Timer1.Interval = 50
        End If
        ' Both branches only start Timer1; whether files are moved is decided inside Timer1_Tick
        ' from My.Settings.移動コピー, which the radio button click handlers keep in step with the
        ' buttons.
        If RadioButton移動.Checked = True Then
            移動処理()
        Else
            コピー処理()
        End If
    End Sub
    Private Sub 移動処理()
        Timer1.Start()
    End Sub
    Private Sub コピー処理()
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Handles one file per tick, so the form keeps processing messages between files. The run ends
    ''' on the first tick where file_cnt has passed the last index, e.g. with 3 files, on the tick
    ''' where file_cnt is 3.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim i As Integer
        If file_cnt > file_pass_name.Length - 1 Then
            ' The timer is stopped before the message boxes, since it would otherwise keep ticking
            ' while they are open.
            Timer1.Stop()
            For i = 0 To file_pass_name.Length - 1
                If My.Settings.移動コピー = "コピー" Then
                    Exit For
                End If
            Next
            If My.Settings.移動コピー = "移動" Then
                MsgBox("移動しました", vbInformation, "PiccoPi")
                ' Resetting file_cnt here lets the next run start from the first file.
                file_cnt = 0
                If errflg = True Then
                    MsgBox("移動できないファイルがありました。入出力フォルダを確認してください。", vbInformation, "PiccoPi")
                End If
            Else
                MsgBox("コピーしました", vbInformation, "PiccoPi")
                file_cnt = 0
                If errflg = True Then
                    MsgBox("コピーできないファイルがありました。入出力フォルダを確認してください。", vbInformation, "PiccoPi")
                End If
            End If
        Else
            ' Removing the input folder text and then every backslash leaves the bare file name,
            ' e.g. C:\in\a.jpg with folder C:\in gives \a.jpg and then a.jpg.
            Dim file_pass_name_org As String = Replace(file_pass_name(file_cnt), InOutFolderPass.Text, "")
            file_pass_name_org = Replace(file_pass_name_org, "\", "")


            ' Only the last three characters choose the branch. mov or MOV use the last write
            ' time. Names ending in .db match no branch, so nothing is copied and copy_ok stays
            ' unset, which also keeps move mode from deleting them. Everything else is tried as an
            ' image.
            Dim fileExt2 As String = Microsoft.VisualBasic.Right(file_pass_name_org, 3)
            If fileExt2 = "mov" Or fileExt2 = "MOV" Then
                fileExt2 = "mov"
            ElseIf fileExt2 = ".db" Then
                fileExt2 = ".db"
            End If

            Dim f As IO.FileInfo = New IO.FileInfo(file_pass_name(file_cnt))
            Dim size As Long = f.Length
            ' Empty files are skipped without being copied, flagged as errors or deleted.
            If size = 0 Then
                copy_ok(file_cnt) = ""
                file_cnt = file_cnt + 1
                Exit Sub
            End If

            If fileExt2 <> "mov" And fileExt2 <> ".db" Then
                If CB画像表示.Checked = True Then
                    PictureBox1.ImageLocation = file_pass_name(file_cnt)
                    PictureBox1.Update()
                End If

                ' A file that is not an image (an .mp4, say) gets an empty Bitmap, which has no
                ' capture tag, so its last write time is used.
                Dim bmp As System.Drawing.Bitmap
                Try
                    bmp = New System.Drawing.Bitmap(file_pass_name(file_cnt))
                Catch ex As Exception
                    bmp = New System.Drawing.Bitmap(1, 1)
                End Try
                Dim retVal As String = ""
                ' Only a property with id 36867 stored as ASCII (type 2) is taken as the shot
                ' date.
                For Each p As System.Drawing.Imaging.PropertyItem In bmp.PropertyItems
                    '36867ならばデータがある
                    If p.Id = 36867 And p.Type = 2 Then
                        retVal = "get"
                        Dim shot_day_org As String = System.Text.Encoding.ASCII.GetString(p.Value)
                        ' Fixed positions pick the digits out of a YYYY:MM:DD hh:mm:ss text and
                        ' skip the separators at positions 5, 8, 11, 14 and 17, giving a 14-digit
                        ' YYYYMMDDhhmmss stamp. Anything past position 19 is dropped.
                        shot_day_org = Mid(shot_day_org, 1, 4) _
                        & Mid(shot_day_org, 6, 2) _
                        & Mid(shot_day_org, 9, 2) _
                        & Mid(shot_day_org, 12, 2) _
                        & Mid(shot_day_org, 15, 2) _
                        & Mid(shot_day_org, 18, 2)
                        ' The year, year+month and year+month+day prefixes of the stamp name three
                        ' nested folders, OutFolder\YYYY\YYYYMM\YYYYMMDD.
                        Dim shot_year As String = Mid(shot_day_org, 1, 4)
                        Dim shot_year_month As String = Mid(shot_day_org, 1, 4) & Mid(shot_day_org, 5, 2)
                        Dim shot_year_month_day As String = Mid(shot_day_org, 1, 4) & Mid(shot_day_org, 5, 2) & Mid(shot_day_org, 7, 2)
                        If CBフォルダ作成.Checked = True Then
                            ' CreateDirectory does nothing for a folder that already exists, so it
                            ' can be called for every file.
                            IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year)
                            IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month)
                            IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day)
                        End If
                        ' Overwrite is False, so an existing file of the same name in the target
                        ' makes Copy throw, and the catch leaves copy_ok empty so move mode keeps
                        ' the source. In rename mode, two files with the same stamp and extension
                        ' therefore collide and the second one fails.
                        Try
                            If My.Settings.ファイル名 = "そのまま" Then
                                If CBフォルダ作成.Checked = True Then
                                    System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day & "\" & file_pass_name_org, False)
                                    copy_ok(file_cnt) = "ok"
                                Else
                                    System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & file_pass_name_org, False)
                                    copy_ok(file_cnt) = "ok"
                                End If
                            Else
                                ' GetExtension keeps the dot and the original case, so a renamed
                                ' file ends as e.g. YYYYMMDDhhmmss.JPG.
                                Dim fileExt As String = Path.GetExtension(file_pass_name(file_cnt))
                                If CBフォルダ作成.Checked = True Then
                                    System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day & "\" & shot_day_org & fileExt, False)
                                    copy_ok(file_cnt) = "ok"
                                Else
                                    System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_day_org & fileExt, False)
                                    copy_ok(file_cnt) = "ok"
                                End If
                            End If
                        Catch ex As Exception
                            copy_ok(file_cnt) = ""
                            errflg = True
                        End Try
                    End If
                Next

                ' retVal is still empty when no matching property was found, which includes the
                ' 1x1 bitmap built after a load failure.
                If retVal = "" Then
                    Dim dtr As DateTime = System.IO.File.GetLastWriteTime(file_pass_name(file_cnt))
                    ' Every part but the year is padded to two digits, e.g. month 3 becomes 03, so
                    ' this stamp has the same 14-digit layout as the property-derived one and the
                    ' same Mid slices apply.
                    Dim shot_day_org As String = dtr.Year & dtr.Month.ToString().PadLeft(2, "0") & dtr.Day.ToString().PadLeft(2, "0") & dtr.Hour.ToString().PadLeft(2, "0") & dtr.Minute.ToString().PadLeft(2, "0") & dtr.Second.ToString().PadLeft(2, "0")
                    Dim shot_year As String = Mid(shot_day_org, 1, 4)
                    Dim shot_year_month As String = Mid(shot_day_org, 1, 4) & Mid(shot_day_org, 5, 2)
                    Dim shot_year_month_day As String = Mid(shot_day_org, 1, 4) & Mid(shot_day_org, 5, 2) & Mid(shot_day_org, 7, 2)
                    If CBフォルダ作成.Checked = True Then
                        IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year)
                        IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month)
                        IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day)
                    End If
                    Try
                        If My.Settings.ファイル名 = "そのまま" Then
                            If CBフォルダ作成.Checked = True Then
                                System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day & "\" & file_pass_name_org, False)
                                copy_ok(file_cnt) = "ok"
                            Else
                                System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & file_pass_name_org, False)
                                copy_ok(file_cnt) = "ok"
                            End If
                        Else
                            Dim fileExt As String = Path.GetExtension(file_pass_name(file_cnt))
                            If CBフォルダ作成.Checked = True Then
                                System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day & "\" & shot_day_org & fileExt, False)
                                copy_ok(file_cnt) = "ok"
                            Else
                                System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_day_org & fileExt, False)
                                copy_ok(file_cnt) = "ok"
                            End If
                        End If
                    Catch ex As Exception
                        copy_ok(file_cnt) = ""
                        errflg = True
                    End Try
                End If
                ' Disposing the bitmap releases its hold on the source file, which the delete
                ' below needs in move mode.
                bmp.Dispose()

            ElseIf fileExt2 = "mov" Then
                ' Videos take their date only from the last write time, with the same folder and
                ' naming rules as images.
                Dim dtr As DateTime = System.IO.File.GetLastWriteTime(file_pass_name(file_cnt))
                Dim shot_day_org As String = dtr.Year & dtr.Month.ToString().PadLeft(2, "0") & dtr.Day.ToString().PadLeft(2, "0") & dtr.Hour.ToString().PadLeft(2, "0") & dtr.Minute.ToString().PadLeft(2, "0") & dtr.Second.ToString().PadLeft(2, "0")
                Dim shot_year As String = Mid(shot_day_org, 1, 4)
                Dim shot_year_month As String = Mid(shot_day_org, 1, 4) & Mid(shot_day_org, 5, 2)
                Dim shot_year_month_day As String = Mid(shot_day_org, 1, 4) & Mid(shot_day_org, 5, 2) & Mid(shot_day_org, 7, 2)
                If CBフォルダ作成.Checked = True Then
                    IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year)
                    IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month)
                    IO.Directory.CreateDirectory(OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day)
                End If
                Try
                    If My.Settings.ファイル名 = "そのまま" Then
                        If CBフォルダ作成.Checked = True Then
                            System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day & "\" & file_pass_name_org, False)
                            copy_ok(file_cnt) = "ok"
                        Else
                            System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & file_pass_name_org, False)
                            copy_ok(file_cnt) = "ok"
                        End If
                    Else
                        Dim fileExt As String = Path.GetExtension(file_pass_name(file_cnt))
                        If CBフォルダ作成.Checked = True Then
                            System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_year & "\" & shot_year_month & "\" & shot_year_month_day & "\" & shot_day_org & fileExt, False)
                            copy_ok(file_cnt) = "ok"
                        Else
                            System.IO.File.Copy(file_pass_name(file_cnt), OutFolderPass.Text & "\" & shot_day_org & fileExt, False)
                            copy_ok(file_cnt) = "ok"
                        End If
                    End If
                Catch ex As Exception
                    copy_ok(file_cnt) = ""
                    errflg = True
                End Try
            End If
            ' Move mode is a copy followed by a delete, done only when this file's copy succeeded,
            ' so a failed, skipped or zero-length file stays in the input folder.
            If My.Settings.移動コピー = "移動" Then
                If copy_ok(file_cnt) = "ok" Then
                    System.IO.File.Delete(file_pass_name(file_cnt))
                End If
            End If
            file_cnt = file_cnt + 1
        End If
    End Sub

    ''' <summary>
    ''' Each radio button writes its choice and saves at once, so the choice survives restarts and
    ''' Timer1_Tick reads the current one.
    ''' </summary>
    Private Sub RadioButton移動_Click(sender As Object, e As EventArgs) Handles RadioButton移動.Click
        My.Settings.移動コピー = "移動"
        My.Settings.Save()
    End Sub

    Private Sub RadioButtonコピー_Click(sender As Object, e As EventArgs) Handles RadioButtonコピー.Click
        My.Settings.移動コピー = "コピー"
        My.Settings.Save()
    End Sub

    Private Sub RadioButtonそのまま_Click(sender As Object, e As EventArgs) Handles RadioButtonそのまま.Click
        My.Settings.ファイル名 = "そのまま"
        My.Settings.Save()
    End Sub

    Private Sub RadioButton撮影日に変更_Click(sender As Object, e As EventArgs) Handles RadioButton撮影日に変更.Click
        My.Settings.ファイル名 = "撮影日に変更"
        My.Settings.Save()
    End Sub

    Private Sub Button終了_Click(sender As Object, e As EventArgs) Handles Button終了.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Besides saving, this shows or hides PictureBox1; the early exit skips both while Form1_Load
    ''' sets the box.
    ''' </summary>
    Private Sub CB画像表示_CheckedChanged(sender As Object, e As EventArgs) Handles CB画像表示.CheckedChanged
        If 起動時 = True Then
            Exit Sub
        End If
        My.Settings.CB画像表示 = CB画像表示.Checked
        My.Settings.Save()
        If CB画像表示.Checked = True Then
            PictureBox1.Visible = True
        Else
            PictureBox1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Saved only after loading is done, for the same reason as the preview check box.
    ''' </summary>
    Private Sub CBフォルダ作成_CheckedChanged(sender As Object, e As EventArgs) Handles CBフォルダ作成.CheckedChanged
        If 起動時 = True Then
            Exit Sub
        End If
        My.Settings.CBフォルダ作成 = CBフォルダ作成.Checked
        My.Settings.Save()
    End Sub
End Class
