<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's jobs through its form, shown as the program shows it, in the program's folder
''' (the test output folder, also the current folder). A recording xdg-open stands first on PATH.
''' </summary>
Public Class FormTests
    Implements IDisposable
    ''' <summary>
    ''' The program's folder, which is also the current folder, so the relative paths the tests
    ''' write (such as "001.part.met") land where the program looks for downloads.
    ''' </summary>
    Private Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' The recording opener appends each argument it gets to this file, one line per call.
    ''' </summary>
    Private Shared ReadOnly Opened As String = IO.Path.Combine(Folder, "fakebin", "opened.txt")
    Private mForm As Main_Renamed

    ''' <summary>
    ''' Runs once, before the first test of the class, so every form in every test meets the same
    ''' recording opener.
    ''' </summary>
    Shared Sub New()
        Dim bin = IO.Path.Combine(Folder, "fakebin")
        IO.Directory.CreateDirectory(bin)
        ' The script appends its first argument and a line feed to Opened, so each opened path
        ' becomes one line.
        IO.File.WriteAllText(IO.Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Opened & """" & vbLf)
        Process.Start("chmod", "+x """ & IO.Path.Combine(bin, "xdg-open") & """").WaitForExit()
        ' Prepending the folder makes the stub shell's "xdg-open", started without shell execute,
        ' resolve to the recorder before the desktop's own opener.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this clears downloads, logs, preview copies,
    ''' recorded openings and the preview tool left by an earlier test; "*.part*" matches
    ''' "001.part", its .met and its "001.part(...)" copies.
    ''' </summary>
    Public Sub New()
        For Each pattern In {"*.met", "*.part*", "*.Log"}
            For Each file In IO.Directory.GetFiles(Folder, pattern)
                IO.File.Delete(file)
            Next
        Next
        IO.File.Delete(Opened)
        ' Only the test that writes the tool may find it; the test of the missing tool depends on
        ' its absence.
        IO.File.Delete(IO.Path.Combine(Folder, "AviPreviewC.exe"))
    End Sub

    Private Function Show() As Main_Renamed
        ' Kept in mForm so Dispose can close it after the test.
        mForm = New Main_Renamed
        mForm.Show()
        Return mForm
    End Function

    Private Shared Function Rows(ByVal list As ListView) As String()
        ' Each item becomes its subitem texts joined by "|", for example "Movie.avi|976.56 Ko|33
        ' %|2.86 Mo|001.part.met".
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    ''' <summary>
    ''' Runs a click and closes each message box it opens; returns their texts.
    ''' </summary>
    Private Shared Function Messages(ByVal click As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        ' The click blocks inside the message box's modal loop, which keeps pumping messages, so
        ' these ticks fire while the box is up. The box's text is read by reflection from its
        ' non-public msgbox_text field.
        AddHandler timer.Tick, Sub()
                                   ' ToList takes a snapshot because closing a box changes
                                   ' OpenForms during the loop.
                                   For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                       texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            click()
        Finally
            ' Stopped even when the click throws, so no later test has its boxes closed by this
            ' timer.
            timer.Stop()
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' What the opener was handed, once its line is whole: the opener runs on without being waited for.
    ''' </summary>
    Private Shared Function OpenedFile() As String
        Dim waited = Stopwatch.StartNew()
        Dim text = ""
        ' Polls every 50 ms until the recorder's line ends in a line feed, for at most 5 seconds.
        ' After a timeout it returns whatever was read, possibly "".
        Do Until text.EndsWith(vbLf) OrElse waited.ElapsedMilliseconds > 5000
            Threading.Thread.Sleep(50)
            If IO.File.Exists(Opened) Then text = IO.File.ReadAllText(Opened)
        Loop
        Return text.Trim()
    End Function

    Private Shared Sub ClickColumn(ByVal list As ListView, ByVal column As Integer)
        ' Calls the protected OnColumnClick, which raises ColumnClick as a header click would,
        ' with no mouse needed.
        GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New ColumnClickEventArgs(column)})
    End Sub

    <Fact>
    Public Sub StartFillsInfoAndList()
        Download("001.part", "Movie.avi", "data")
        Dim form = Show()
        Assert.StartsWith("AviPreviewVB", form.Txt_Info.Text)
        Assert.NotEqual("", form.Txt_Info2.Text)
        Assert.Equal(1, form.List.Items.Count)
    End Sub

    <Fact>
    Public Sub ListShowsBothFormatsAndLeavesOutOthers()
        ' Size 3000000 and copied 1000000 give 1000000/1024 = 976.56 Ko, 33 % and 3000000/1048576
        ' = 2.86 Mo.
        IO.File.WriteAllBytes("001.part.met", Mule(1, TextTag(1, "Movie.avi"), NumberTag(Chr(2), 3000000), NumberTag(Chr(8), 1000000)))
        ' The older format, with a size of 2000000000 = 1.86 Go, 500 copied shown as "500 o", and
        ' 0 %.
        IO.File.WriteAllBytes("002.part.met", Old(TextTag(1, "song.mp3"), NumberTag(Chr(2), 2000000000), NumberTag(Chr(8), 500)))
        ' Neither format reads three bytes, so this file gives no row.
        IO.File.WriteAllBytes("003.part.met", {1, 2, 3})
        ' Sorted before comparing, since the rows follow the order in which the files are found.
        Assert.Equal({"Movie.avi|976.56 Ko|33 %|2.86 Mo|001.part.met", "song.mp3|500 o|0 %|1.86 Go|002.part.met"},
                     Rows(Show().List).OrderBy(Function(r) r).ToArray())
    End Sub

    <Fact>
    Public Sub ColumnClickSortsAndSecondClickReverses()
        IO.File.WriteAllBytes("001.part.met", Mule(1, TextTag(1, "b.avi"), NumberTag(Chr(2), 900), NumberTag(Chr(8), 0)))
        IO.File.WriteAllBytes("002.part.met", Mule(1, TextTag(1, "a.avi"), NumberTag(Chr(2), 10000), NumberTag(Chr(8), 0)))
        IO.File.WriteAllBytes("003.part.met", Mule(1, TextTag(1, "c.avi"), NumberTag(Chr(2), 2000), NumberTag(Chr(8), 0)))
        Dim list = Show().List
        ' Column 3 holds the size. The expected order b, c, a follows the bytes 900 < 2000 <
        ' 10000, while as text "900 o" would sort after "1.95 Ko".
        ClickColumn(list, 3)
        Assert.Equal({"b.avi", "c.avi", "a.avi"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Assert.Equal("900 o", list.Items(0).SubItems(3).Text)
        ClickColumn(list, 3)
        Assert.Equal({"a.avi", "c.avi", "b.avi"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' A different column sorts ascending again instead of carrying over the reversal.
        ClickColumn(list, 0)
        Assert.Equal({"a.avi", "b.avi", "c.avi"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub ColumnClickOnEmptyListShowsTheErrorAndGoesOn()
        Dim form = Show()
        ' A column click on an empty list shows exactly one box, and the form stays open with its
        ' five columns.
        Assert.Single(Messages(Sub() ClickColumn(form.List, 1)))
        Assert.False(form.IsDisposed)
        Assert.Equal(5, form.List.Columns.Count)
    End Sub

    <Fact>
    Public Sub OpenTempDirectoryHandsTheFolderToTheOpener()
        Show().Open_TempDir.PerformClick()
        ' Trailing slashes are trimmed because BaseDirectory ends in one and the path the program
        ' hands over need not.
        Assert.Equal(Folder.TrimEnd("/"c), OpenedFile().TrimEnd("/"c))
    End Sub

    <Fact>
    Public Sub ClearDeletesPreviewsAndLogsAndNamesThem()
        Download("001.part", "song.mp3", "data")
        IO.File.WriteAllText("001.part-preview.Log", "")
        IO.File.WriteAllText("001.part(song.mp3).mp3", "")
        Dim form = Show()
        ' The preview log and the preview copy are deleted and named in one box, while the
        ' download and its .met stay.
        Dim texts = Messages(Sub() form.BClearTemp.PerformClick())
        Assert.StartsWith("2 fichiers effacés : ", texts.Single())
        Assert.Contains("001.part-preview.Log", texts.Single())
        Assert.Contains("001.part(song.mp3).mp3", texts.Single())
        Assert.Equal({"001.part", "001.part.met"}, IO.Directory.GetFiles(Folder, "001*").Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f))
        ' A second click finds nothing left to delete.
        Assert.Equal({"Pas de fichiers a effacer."}, Messages(Sub() form.BClearTemp.PerformClick()))
    End Sub

    ''' <summary>
    ''' Go Preview on a download named name, its row selected, after setUp has set the form, clicked
    ''' from another current folder.
    ''' </summary>
    Private Function Preview(ByVal name As String, Optional ByVal setUp As Action(Of Main_Renamed) = Nothing) As List(Of String)
        Download("001.part", name, "partial data")
        Dim form = Show()
        ' Runs before the row is selected, so checkboxes and fields are set when Go is clicked.
        If setUp IsNot Nothing Then setUp(form)
        form.List.Items(0).Selected = True
        ' With a different current folder, a relative path in the program would miss the download.
        ' The Finally restores the folder that the other tests' relative paths need.
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        Try
            Return Messages(Sub() form.Cmd_Go.PerformClick())
        Finally
            Environment.CurrentDirectory = Folder
        End Try
    End Function

    <Fact>
    Public Sub CopyPreviewCopiesAndOpensThePartialData()
        ' The message joins the folder and the name with "\". The stub shell turns backslashes
        ' into slashes, so the opener receives Folder & "/001.part(song.mp3).mp3".
        Assert.Equal({"Copie Terminé : " & Folder & "\001.part(song.mp3).mp3"}, Preview("song.mp3"))
        Assert.Equal("partial data", IO.File.ReadAllText("001.part(song.mp3).mp3"))
        Assert.Equal(Folder & "/001.part(song.mp3).mp3", OpenedFile())
    End Sub

    <Fact>
    Public Sub AviPreviewWithoutTheToolShowsHowToGetIt()
        Dim texts = Preview("Movie.avi")
        Assert.Contains("Download AvipreviewC.exe", IO.File.ReadAllText("001.part-preview.Log"))
        Assert.Contains("Download AvipreviewC.exe", texts.Single())
    End Sub

    <Fact>
    Public Sub AviPreviewRunsTheToolAndOpensItsPreview()
        ' A tool that echoes its arguments and takes the partial data as the preview.
        IO.File.WriteAllText(IO.Path.Combine(Folder, "AviPreviewC.exe"), "#!/bin/sh" & vbLf & "echo ""$@""" & vbLf & "cp ""$1"" ""$2""" & vbLf)
        ' The relative name works because the current folder is still Folder here.
        Process.Start("chmod", "+x AviPreviewC.exe").WaitForExit()
        Assert.Empty(Preview("Movie.divx", Sub(form)
                                               form.Chk_Resolution.Checked = True
                                               form.Txt_Horizontal.Text = "320"
                                               form.Txt_Vertical.Text = "240"
                                           End Sub))
        ' Even a .divx gets an .avi preview name; "-h 320 -v 240" comes from the resolution
        ' fields.
        Assert.Equal(Folder & "/001.part " & Folder & "/001.part(Movie.divx).avi -n 20 -a -h 320 -v 240", IO.File.ReadAllText("001.part-preview.Log").Trim())
        Assert.Equal(Folder & "/001.part(Movie.divx).avi", OpenedFile())
    End Sub

    <Fact>
    Public Sub ForcedCopyPreviewsAnyExtension()
        ' With the force box checked, a .txt is copied and opened like the .mp3 above.
        Assert.Equal({"Copie Terminé : " & Folder & "\001.part(notes.txt).txt"}, Preview("notes.txt", Sub(form) form.Chk_Force.Checked = True))
        Assert.Equal("partial data", IO.File.ReadAllText("001.part(notes.txt).txt"))
        Assert.Equal(Folder & "/001.part(notes.txt).txt", OpenedFile())
    End Sub

    <Fact>
    Public Sub ResolutionWithAnEmptyFieldRunsNothing()
        Assert.Equal({"Error specify resolution."}, Preview("Movie.avi", Sub(form)
                                                                             form.Chk_Resolution.Checked = True
                                                                             form.Txt_Horizontal.Text = "320"
                                                                         End Sub))
        ' No log means the tool was never started.
        Assert.False(IO.File.Exists("001.part-preview.Log"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes the form so it doesn't linger into the next test.
        If mForm IsNot Nothing Then mForm.Close()
    End Sub
End Class
