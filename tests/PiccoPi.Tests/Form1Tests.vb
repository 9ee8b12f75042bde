' Drives Form1 as a user does: its own buttons, its Timer1, and the dialogs and message boxes it
' opens, which the closer timer closes. exif.jpg was shot at 2019:07:04 12:34:56; every other
' file is last written at 2021-03-09 08:07:06.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly inDir As String = Directory.CreateDirectory(Path.Combine(root, "in")).FullName
    Private ReadOnly outDir As String = Directory.CreateDirectory(Path.Combine(root, "out")).FullName
    Private ReadOnly exifDay As String = Path.Combine(outDir, "2019", "201907", "20190704")
    Private ReadOnly fileDay As String = Path.Combine(outDir, "2021", "202103", "20210309")
    Private ReadOnly messages As New List(Of String)
    Private onDialog As Action
    Private form As Form1
    Private WithEvents closer As New Timer With {.Interval = 100}

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
        form?.Dispose()
        Directory.Delete(root, True)
    End Sub

    ' Notes the text of each message box, or the prompt of each folder dialog, then closes it.
    Private Sub CloseOthers(sender As Object, e As EventArgs) Handles closer.Tick
        For Each other As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf other Is Form1 Then Continue For
            Dim text = other.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If text Is Nothing Then
                messages.Add(other.Controls.OfType(Of Label).First().Text)
                onDialog()
            Else
                messages.Add(text.GetValue(other))
            End If
            other.Close()
        Next
    End Sub

    ' Saves the choices where the program keeps them, then opens Form1 on the test folders.
    Private Sub Open(Optional mode As String = "コピー", Optional name As String = "そのまま", Optional folders As Boolean = True, Optional preview As Boolean = False)
        PiccoPi.My.Settings.InOutFolderPass = inDir
        PiccoPi.My.Settings.OutFolderPass = outDir
        PiccoPi.My.Settings.移動コピー = mode
        PiccoPi.My.Settings.ファイル名 = name
        PiccoPi.My.Settings.CBフォルダ作成 = folders
        PiccoPi.My.Settings.CB画像表示 = preview
        PiccoPi.My.Settings.Save()
        form = New Form1
        form.Show()
        closer.Start()
    End Sub

    ' Clicks 実行 and lets Timer1 run until it stops.
    Private Sub Run()
        form.Button2.PerformClick()
        Do While form.Timer1.Enabled
            Application.DoEvents()
        Loop
    End Sub

    Private Function Add(name As String, Optional text As String = "data") As String
        Dim file As String = Path.Combine(inDir, name)
        If name = "exif.jpg" Then
            IO.File.Copy("exif.jpg", file)
        ElseIf name.EndsWith(".jpg") AndAlso text <> "" Then
            Using plain As New Bitmap(2, 2)
                plain.Save(file, Imaging.ImageFormat.Jpeg)
            End Using
        Else
            IO.File.WriteAllText(file, text)
        End If
        IO.File.SetLastWriteTime(file, New DateTime(2021, 3, 9, 8, 7, 6))
        Return file
    End Function

    Private Function OutFiles() As String()
        Return Directory.GetFiles(outDir, "*", SearchOption.AllDirectories).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub CopySortsByCaptureOrLastWriteTimeAndSkipsEmptyAndDbFiles()
        Add("exif.jpg")
        Add("plain.jpg")
        Add("clip.MOV")
        Add("empty.jpg", "")
        Add("Thumbs.db")
        Open()
        Run()
        Assert.Equal({"コピーしました"}, messages)
        Assert.Equal({Path.Combine(exifDay, "exif.jpg"), Path.Combine(fileDay, "clip.MOV"), Path.Combine(fileDay, "plain.jpg")}, OutFiles())
        Assert.Equal(5, Directory.GetFiles(inDir).Length)
    End Sub
End Class
