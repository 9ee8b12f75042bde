' Drives Form1 as a user does: its own buttons, its Timer1, and the dialogs and message boxes it
' opens, which the closer timer closes. exif.jpg was shot at 2019:07:04 12:34:56; every other
' file is last written at 2021-03-09 08:07:06.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, so tests never share
    ''' input or output files.
    ''' </summary>
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Field initializers run in order, so root is set before in and out are created beneath it.
    ''' </summary>
    Private ReadOnly inDir As String = Directory.CreateDirectory(Path.Combine(root, "in")).FullName
    Private ReadOnly outDir As String = Directory.CreateDirectory(Path.Combine(root, "out")).FullName
    ''' <summary>
    ''' The folder one file with capture time 2019-07-04 should reach: year, year+month, then
    ''' year+month+day.
    ''' </summary>
    Private ReadOnly exifDay As String = Path.Combine(outDir, "2019", "201907", "20190704")
    ''' <summary>
    ''' The folder for files without a capture time, taken from the last write time that Add sets:
    ''' 2021-03-09 gives 2021\202103\20210309.
    ''' </summary>
    Private ReadOnly fileDay As String = Path.Combine(outDir, "2021", "202103", "20210309")
    ''' <summary>
    ''' Holds, in order of appearance, each message box text and each folder dialog prompt that
    ''' CloseOthers saw.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Runs while a folder dialog is still open, so a test can set SelectedPath before the dialog
    ''' closes and the form reads it.
    ''' </summary>
    Private onDialog As Action
    Private form As Form1
    ''' <summary>
    ''' WithEvents lets CloseOthers bind with Handles; it ticks every 100 ms once Open starts it.
    ''' </summary>
    Private WithEvents closer As New Timer With {.Interval = 100}

    ''' <summary>
    ''' The timer and form are released before the folder tree is deleted recursively.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
        form?.Dispose()
        Directory.Delete(root, True)
    End Sub

    ' Notes the text of each message box, or the prompt of each folder dialog, then closes it.
    Private Sub CloseOthers(sender As Object, e As EventArgs) Handles closer.Tick
        ' The list is a copy, so closing a form inside the loop does not change the collection
        ' being walked.
        For Each other As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf other Is Form1 Then Continue For
            ' A form with the non-public instance field msgbox_text is treated as a message box;
            ' any other form is treated as a folder dialog.
            Dim text = other.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If text Is Nothing Then
                ' The dialog's prompt is read from its first Label.
                messages.Add(other.Controls.OfType(Of Label).First().Text)
                ' The test's action runs before Close, so the selection is in place when the
                ' dialog returns to Form1.
                onDialog()
            Else
                messages.Add(text.GetValue(other))
            End If
            other.Close()
        Next
    End Sub

    ' Saves the choices where the program keeps them, then opens Form1 on the test folders.
    Private Sub Open(Optional mode As String = "コピー", Optional name As String = "そのまま", Optional folders As Boolean = True, Optional preview As Boolean = False)
        ' Form1 reads these settings when it is created, so they are written and saved before New
        ' Form1.
        PiccoPi.My.Settings.InOutFolderPass = inDir
        PiccoPi.My.Settings.OutFolderPass = outDir
        PiccoPi.My.Settings.移動コピー = mode
        PiccoPi.My.Settings.ファイル名 = name
        PiccoPi.My.Settings.CBフォルダ作成 = folders
        PiccoPi.My.Settings.CB画像表示 = preview
        ' Save persists the values, so Reload in a test only returns what Form1 itself stores
        ' afterwards.
        PiccoPi.My.Settings.Save()
        form = New Form1
        form.Show()
        ' From here on, any dialog or message box the form opens is noted and closed within about
        ' 100 ms.
        closer.Start()
    End Sub

    ' Clicks 実行 and lets Timer1 run until it stops.
    Private Sub Run()
        ' Button2 is the 実行 button.
        form.Button2.PerformClick()
        ' DoEvents pumps messages so Timer1 and the closer timer both tick; the run has finished
        ' once Form1 disables Timer1.
        Do While form.Timer1.Enabled
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Creates a source file in the input folder and returns its full path.
    ''' </summary>
    Private Function Add(name As String, Optional text As String = "data") As String
        Dim file As String = Path.Combine(inDir, name)
        If name = "exif.jpg" Then
            ' exif.jpg is copied from the test's working folder and carries the 2019:07:04
            ' 12:34:56 capture time.
            IO.File.Copy("exif.jpg", file)
        ElseIf name.EndsWith(".jpg") AndAlso text <> "" Then
            Using plain As New Bitmap(2, 2)
                plain.Save(file, Imaging.ImageFormat.Jpeg)
            End Using
        Else
            IO.File.WriteAllText(file, text)
        End If
        ' Files without a capture time are expected to fall back to this time, giving folder
        ' 20210309 and name 20210309080706.
        IO.File.SetLastWriteTime(file, New DateTime(2021, 3, 9, 8, 7, 6))
        Return file
    End Function

    Private Function OutFiles() As String()
        ' Ordinal order sorts uppercase before lowercase, so clip.MOV comes before movie.mp4, and
        ' 20210309080706.MOV comes before 20210309080706.jpg.
        Return Directory.GetFiles(outDir, "*", SearchOption.AllDirectories).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub StartAppliesSavedChoicesAndDesktopDefaults()
        ' Empty folder paths are expected to fall back to the desktop, and every other choice is
        ' set opposite to Open's defaults.
        PiccoPi.My.Settings.InOutFolderPass = ""
        PiccoPi.My.Settings.OutFolderPass = ""
        PiccoPi.My.Settings.移動コピー = "移動"
        PiccoPi.My.Settings.ファイル名 = "撮影日に変更"
        PiccoPi.My.Settings.CBフォルダ作成 = False
        PiccoPi.My.Settings.CB画像表示 = False
        form = New Form1
        form.Show()
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        ' The title should start with "PiccoPi " followed by a digit.
        Assert.Matches("^PiccoPi \d", form.Text)
        Assert.Equal(desktop, form.InOutFolderPass.Text)
        Assert.Equal(desktop, form.OutFolderPass.Text)
        Assert.True(form.RadioButton移動.Checked AndAlso Not form.RadioButtonコピー.Checked)
        Assert.True(form.RadioButton撮影日に変更.Checked AndAlso Not form.RadioButtonそのまま.Checked)
        Assert.False(form.CBフォルダ作成.Checked Or form.CB画像表示.Checked)
    End Sub

    <Fact>
    Public Sub InputBrowseSavesShowsAndPreviewsTheFirstFile()
        Dim picked As String = Directory.CreateDirectory(Path.Combine(root, "picked")).FullName
        Dim first As String = Path.Combine(picked, "exif.jpg")
        IO.File.Copy("exif.jpg", first)
        Open(preview:=True)
        ' The action is set after Open but before the click that opens the dialog.
        onDialog = Sub() form.FolderBrowserDialog1.SelectedPath = picked
        form.Button1.PerformClick()
        ' Reload reads back what was stored, so these checks prove the form saved the path, not
        ' only displayed it.
        PiccoPi.My.Settings.Reload()
        Assert.Equal({"入力フォルダを選択"}, messages)
        Assert.Equal(picked, PiccoPi.My.Settings.InOutFolderPass)
        Assert.Equal(picked, form.InOutFolderPass.Text)
        ' With preview on, choosing a folder should show its first file.
        Assert.Equal(first, form.PictureBox1.ImageLocation)
    End Sub

    <Fact>
    Public Sub OutputBrowseSavesAndShows()
        Dim picked As String = Directory.CreateDirectory(Path.Combine(root, "picked")).FullName
        Open()
        onDialog = Sub() form.FolderBrowserDialog2.SelectedPath = picked
        form.Button3.PerformClick()
        PiccoPi.My.Settings.Reload()
        Assert.Equal({"出力フォルダを選択"}, messages)
        Assert.Equal(picked, PiccoPi.My.Settings.OutFolderPass)
        Assert.Equal(picked, form.OutFolderPass.Text)
    End Sub

    <Fact>
    Public Sub CopySortsByCaptureOrLastWriteTimeAndSkipsEmptyAndDbFiles()
        Add("exif.jpg")
        Add("plain.jpg")
        Add("clip.MOV")
        Add("movie.mp4")
        Add("empty.jpg", "")
        Add("Thumbs.db")
        Open()
        Run()
        Assert.Equal({"コピーしました"}, messages)
        ' empty.jpg and Thumbs.db are expected to be left out; exif.jpg is sorted by capture time,
        ' the rest by last write time.
        Assert.Equal({Path.Combine(exifDay, "exif.jpg"), Path.Combine(fileDay, "clip.MOV"), Path.Combine(fileDay, "movie.mp4"), Path.Combine(fileDay, "plain.jpg")}, OutFiles())
        ' Copy mode leaves all six sources in place.
        Assert.Equal(6, Directory.GetFiles(inDir).Length)
    End Sub

    <Fact>
    Public Sub RenameUsesTheShotTimeAndKeepsTheExtension()
        Add("exif.jpg")
        Add("plain.jpg")
        Add("clip.mov")
        Open(name:="撮影日に変更")
        Run()
        ' plain.jpg and clip.mov share the same stamp and differ only by their extensions, which
        ' keep their case.
        Assert.Equal({Path.Combine(exifDay, "20190704123456.jpg"), Path.Combine(fileDay, "20210309080706.jpg"), Path.Combine(fileDay, "20210309080706.mov")}, OutFiles())
    End Sub

    <Theory>
    <InlineData("そのまま", "clip.MOV", "exif.jpg", "plain.jpg")>
    <InlineData("撮影日に変更", "20190704123456.jpg", "20210309080706.MOV", "20210309080706.jpg")>
    Public Sub WithoutDateFoldersFilesGoStraightIntoTheOutputFolder(name As String, ParamArray expected As String())
        Add("exif.jpg")
        Add("plain.jpg")
        Add("clip.MOV")
        Open(name:=name, folders:=False)
        Run()
        ' With folders off, every file lands directly in outDir under the chosen name.
        Assert.Equal(expected.Select(Function(f) Path.Combine(outDir, f)), OutFiles())
    End Sub

    <Fact>
    Public Sub MoveDeletesOnlyTheSourcesThatWereCopied()
        Add("exif.jpg")
        Add("clip.MOV")
        Open(mode:="移動")
        Run()
        ' The second run meets an empty file and a .db file where the first one moved files.
        Add("empty.jpg", "")
        Add("Thumbs.db")
        Run()
        Assert.Equal({"移動しました", "移動しました"}, messages)
        Assert.Equal({Path.Combine(exifDay, "exif.jpg"), Path.Combine(fileDay, "clip.MOV")}, OutFiles())
        ' Only the two skipped files remain; ordinal order puts "Thumbs.db" before "empty.jpg"
        ' because 'T' sorts before 'e'.
        Assert.Equal({"Thumbs.db", "empty.jpg"}, Directory.GetFiles(inDir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
    End Sub

    <Theory>
    <InlineData("コピー")>
    <InlineData("移動")>
    Public Sub AnExistingTargetIsKeptAndReportedAndItsSourceStays(mode As String)
        Add("exif.jpg")
        Add("plain.jpg")
        ' The first run copies this "old" version to fileDay.
        Add("clip.MOV", "old")
        Open()
        Run()
        ' Overwrites the source so a replaced target would be detectable.
        Add("clip.MOV", "new")
        ' Open used copy mode, so move mode is chosen on the running form.
        If mode = "移動" Then form.RadioButton移動.PerformClick()
        ' The first run's message is dropped so only the second run's messages are checked.
        messages.Clear()
        Run()
        ' A run whose targets already exist still reports success, then adds the warning.
        Assert.Equal({mode & "しました", mode & "できないファイルがありました。入出力フォルダを確認してください。"}, messages)
        Assert.Equal("old", IO.File.ReadAllText(Path.Combine(fileDay, "clip.MOV")))
        ' All three targets exist from the first run, so even in move mode no source is deleted.
        Assert.Equal(3, Directory.GetFiles(inDir).Length)
    End Sub

    <Fact>
    Public Sub EachChoiceIsSavedAtOnceAndRestoredAtTheNextStart()
        Open(preview:=True)
        ' Applies one choice, rereads the stored settings, and returns the saved value under the
        ' given name.
        Dim saved As Func(Of Action, String, Object) = Function(choose, name)
                                                           choose()
                                                           PiccoPi.My.Settings.Reload()
                                                           Return PiccoPi.My.Settings(name)
                                                       End Function
        Assert.Equal("移動", saved(Sub() form.RadioButton移動.PerformClick(), "移動コピー"))
        Assert.Equal("撮影日に変更", saved(Sub() form.RadioButton撮影日に変更.PerformClick(), "ファイル名"))
        ' Open set both check boxes to True, so False is a real change.
        Assert.Equal(False, saved(Sub() form.CBフォルダ作成.Checked = False, "CBフォルダ作成"))
        Assert.Equal(False, saved(Sub() form.CB画像表示.Checked = False, "CB画像表示"))
        form.Dispose()
        ' A fresh form must show the stored choices, not the previous form's state.
        form = New Form1
        form.Show()
        Assert.True(form.RadioButton移動.Checked And form.RadioButton撮影日に変更.Checked)
        Assert.False(form.CBフォルダ作成.Checked Or form.CB画像表示.Checked)
        Assert.Equal("コピー", saved(Sub() form.RadioButtonコピー.PerformClick(), "移動コピー"))
        Assert.Equal("そのまま", saved(Sub() form.RadioButtonそのまま.PerformClick(), "ファイル名"))
    End Sub

    <Fact>
    Public Sub PreviewShowsEachImageAndTheBoxFollowsTheCheckBox()
        Dim image As String = Add("exif.jpg")
        Open(preview:=True)
        Run()
        Assert.Equal(image, form.PictureBox1.ImageLocation)
        ' Checking the box again should show the preview again.
        form.CB画像表示.Checked = False
        Assert.False(form.PictureBox1.Visible)
        form.CB画像表示.Checked = True
        Assert.True(form.PictureBox1.Visible)
    End Sub

    ' F1 reaches a control as a help request (WM_HELP), which the help provider answers only where a string is set.
    <Fact>
    Public Sub F1ShowsTheHelpStringOfEachLabelBrowseAndModeControl()
        Open()
        Dim helped As New List(Of Control)
        For Each control As Control In {form.Label1, form.Button1, form.Label2, form.Button3, form.RadioButtonコピー, form.RadioButton移動, form.Button2, form.Button終了}
            ' Only controls whose help request was handled are noted, in the order they were
            ' asked.
            AddHandler control.HelpRequested, Sub(s, e) If e.Handled Then helped.Add(control)
            Dim f1 = Message.Create(control.Handle, &H53, IntPtr.Zero, IntPtr.Zero)
            ' WndProc is protected, so it is called through reflection to deliver the WM_HELP
            ' message without a real key press.
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {f1})
        Next
        Dim help = Function(control As Control) form.HelpProvider1.GetHelpString(control)
        ' Button2 and Button終了 are expected to give no help, so they are absent from the list.
        Assert.Equal({form.Label1, form.Button1, form.Label2, form.Button3, form.RadioButtonコピー, form.RadioButton移動}, helped)
        Assert.Equal(help(form.Label1), help(form.Button1))
        Assert.Equal(help(form.Label2), help(form.Button3))
        Assert.Contains("コピーします", help(form.RadioButtonコピー))
        Assert.Contains("移動します", help(form.RadioButton移動))
    End Sub

    ' The program starts through My.Application, which makes Form1 its main form and saves the
    ' settings when it shuts down.
    <Fact>
    Public Sub ExitClosesTheProgramAndSavesTheSettings()
        Dim closed As Boolean
        ' This timer first fires once Application.Run has started the message loop.
        Dim quit As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler quit.Tick, Sub()
                                  quit.Stop()
                                  Dim main As Form1 = Application.OpenForms.OfType(Of Form1).Single()
                                  ' A changed path should be saved when the program shuts down.
                                  main.InOutFolderPass.Text = root
                                  main.Button終了.PerformClick()
                                  closed = main.IsDisposed
                                  ' Closing the form ends Run even if the exit button did not, so
                                  ' the test cannot hang.
                                  If Not closed Then main.Close()
                              End Sub
        ' Blocks until the main form closes.
        PiccoPi.My.MyProject.Application.Run(New String() {})
        quit.Dispose()
        PiccoPi.My.Settings.Reload()
        Assert.True(closed)
        Assert.Equal(root, PiccoPi.My.Settings.InOutFolderPass)
    End Sub
End Class
