Imports System.Reflection

''' <summary>
''' Each test drives a Form1 through its controls, fills in folder, name pattern and text, clicks
''' Search, then checks the result list, the labels and the saved history.
''' </summary>
Public Class SearchTests

    'a folder with a.txt and x.dat at the top, B.TXT and c.log in sub
    Private Function MakeFolder() As String
        ' The contents matter to the text tests: a.txt and x.dat hold a lower-case "hello", B.TXT
        ' holds "Hello", and c.log holds neither.
        Dim folder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        File.WriteAllText(Path.Combine(folder, "a.txt"), "hello world")
        File.WriteAllText(Path.Combine(folder, "x.dat"), "hello data")
        File.WriteAllText(Path.Combine(folder, "sub", "B.TXT"), "Hello There")
        File.WriteAllText(Path.Combine(folder, "sub", "c.log"), "nothing here")
        Return folder
    End Function

    ''' <summary>
    ''' Sets the three search boxes, clicks Search and returns the names of the found items in
    ''' sorted order, so tests can compare them without depending on the list's own order; the
    ''' default string comparer puts "a.txt" before "B.TXT", as the asserts expect.
    ''' </summary>
    Private Function Search(ByVal form As Form1, ByVal folder As String, ByVal fileName As String, Optional ByVal text As String = "") As List(Of String)
        form.ComboBoxFolder.Text = folder
        form.ComboBoxFilename.Text = fileName
        form.ComboBoxText.Text = text
        Dim messages As List(Of String) = AnswerMessageBoxes(Sub() form.ButtonSearch.PerformClick())
        ' A plain search must raise no message box; any message fails the test here.
        Assert.Empty(messages)
        Return form.ListViewResults.Items.Cast(Of ListViewItem).Select(Function(item) item.Text).OrderBy(Function(name) name).ToList()
    End Function

    Private Sub ClickColumn(ByVal form As Form1, ByVal column As Integer)
        ' Calls the protected OnColumnClick through reflection, which raises ColumnClick just as a
        ' header click would, without real mouse input.
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.ListViewResults, {New ColumnClickEventArgs(column)})
    End Sub

    <Fact>
    Public Sub SearchByNameListsEachMatchWithItsFolderSizeAndDate()
        Dim folder As String = MakeFolder()
        Dim form As Form1 = OpenForm()
        Try
            ' "*.TXT" finds both a.txt and B.TXT, so the name pattern matches regardless of case,
            ' and B.TXT shows that subfolders are searched while the subfolder box keeps its
            ' starting value.
            Assert.Equal({"a.txt", "B.TXT"}, Search(form, folder, "*.TXT"))
            Dim item As ListViewItem = form.ListViewResults.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "B.TXT")
            Assert.Equal(Path.Combine(folder, "sub"), item.SubItems(1).Text)
            ' B.TXT holds 11 bytes yet shows "1 KB", so a file under a kilobyte is not shown as 0
            ' KB.
            Assert.Equal("1 KB", item.SubItems(2).Text)
            ' The date column uses the "g" format, the current culture's short date and time.
            Assert.Equal(File.GetLastWriteTime(Path.Combine(folder, "sub", "B.TXT")).ToString("g"), item.SubItems(3).Text)
            Assert.Equal("general", item.ImageKey)
            Assert.Equal("2 files found", form.LabelFoundCount.Text)
            Assert.True(form.PictureBoxFound.Visible)
            Assert.False(form.ButtonStop.Visible)
            ' The searched folder goes to the top of the folder history.
            Assert.Equal(folder, form.ComboBoxFolder.Items(0))

            'every file with "*.*"; only the top folder without subfolders; a second search keeps no repeats in the history
            Assert.Equal(4, Search(form, folder, "*.*").Count)
            form.CheckBoxSubdir.Checked = False
            ' "?.*" matches one-character names: a.txt and x.dat at the top; with subfolders off,
            ' B.TXT and c.log in sub are left out.
            Assert.Equal({"a.txt", "x.dat"}, Search(form, folder, "?.*"))
            Assert.Equal(1, form.ComboBoxFolder.Items.Cast(Of String).Count(Function(f) f = folder))
            ' The newest pattern is first in the pattern history.
            Assert.Equal("?.*", form.ComboBoxFilename.Items(0))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ASearchKeepsItsHistoryForTheNextStart()
        Dim configHome As String = NewFolder()
        Dim folder As String = MakeFolder()
        ' Both forms use the same config home, so the second start reads what the first one saved
        ' on Close.
        Dim form As Form1 = OpenForm(configHome)
        Search(form, folder, "*.log", "nothing")
        form.Close()
        form = OpenForm(configHome)
        Try
            ' After a restart the folder is expected in lower case, so the lowered path is
            ' checked.
            Assert.Contains(folder.ToLower, form.ComboBoxFolder.Items.Cast(Of String))
            Assert.Equal("*.log", form.ComboBoxFilename.Items(0))
            Assert.Equal("nothing", form.ComboBoxText.Items(0))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SearchTextListsOnlyFilesHoldingIt()
        Dim folder As String = MakeFolder()
        Dim form As Form1 = OpenForm()
        Try
            form.CheckBoxCaseSensitive.Checked = True
            ' Case-sensitive "Hello" matches only B.TXT; a.txt and x.dat hold a lower-case
            ' "hello".
            Assert.Equal({"B.TXT"}, Search(form, folder, "*.*", "Hello"))
            'x.dat holds the text but .dat is not in the extension list
            form.CheckBoxCaseSensitive.Checked = False
            Assert.Equal({"a.txt", "B.TXT"}, Search(form, folder, "*.*", "HELLO"))
            form.CheckBoxFileExtensions.Checked = False
            ' With the extension filter off x.dat is searched too; c.log still lacks the text.
            Assert.Equal({"a.txt", "B.TXT", "x.dat"}, Search(form, folder, "*.*", "hello"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TextSearchSkipsFilesOverTheSizeLimit()
        Dim folder As String = NewFolder()
        ' big.txt is 1,100,006 bytes with the text at its very end, so only skipping by size can
        ' hide it, while small.txt is 6 bytes.
        File.WriteAllText(Path.Combine(folder, "big.txt"), New String("x"c, 1100000) & "needle")
        File.WriteAllText(Path.Combine(folder, "small.txt"), "needle")
        Dim form As Form1 = OpenForm()
        Try
            ' With a limit of 1 the large file is skipped; with the limit box off, both are found.
            form.TextBoxMaxFilesize.Text = "1"
            Assert.Equal({"small.txt"}, Search(form, folder, "*.*", "needle"))
            form.CheckBoxMaxFilesize.Checked = False
            Assert.Equal({"big.txt", "small.txt"}, Search(form, folder, "*.*", "needle"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub StopEndsTheSearchAtOnce()
        Dim folder As String = NewFolder()
        ' 300 files give the search enough work that the queued Stop click arrives before it ends.
        For index As Integer = 1 To 300
            File.WriteAllText(Path.Combine(folder, "f" & index & ".txt"), "x")
        Next
        Dim form As Form1 = OpenForm()
        Try
            'the click waits in the queue until the search lets the window handle it
            form.BeginInvoke(Sub() form.ButtonStop.PerformClick())
            ' A stopped search is expected to show no results and to say so in the progress label.
            Assert.Empty(Search(form, folder, "*.*"))
            Assert.StartsWith("Search stopped", form.LabelSearchProgress.Text)
            Assert.True(form.PictureBoxNotFound.Visible)

            form.CheckBoxStopWhenFound.Checked = True
            form.TextBoxStopWhenFound.Text = "7"
            ' With a stop count of 7 the list holds exactly 7 of the 300 files.
            Assert.Equal(7, Search(form, folder, "*.*").Count)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AFolderThatDoesNotExistGetsAMessageAndNoSearch()
        Dim form As Form1 = OpenForm()
        Try
            form.ComboBoxFolder.Text = "/no/such/folder"
            Dim messages As List(Of String) = AnswerMessageBoxes(Sub() form.ButtonSearch.PerformClick())
            ' An unknown folder gets one message, is not added to the history, and leaves the
            ' count label at its starting text.
            Assert.Equal({"The folder does not exist: /no/such/folder"}, messages)
            Assert.Empty(form.ComboBoxFolder.Items)
            Assert.Equal("Here goes the found count", form.LabelFoundCount.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AClickOnAHeaderSortsByItsColumnAndASecondReversesIt()
        Dim folder As String = NewFolder()
        ' The sizes are 10,240, 9,216 and 100 bytes, so ordering by size differs from ordering by
        ' name.
        File.WriteAllBytes(Path.Combine(folder, "a.bin"), New Byte(10 * 1024 - 1) {})
        File.WriteAllBytes(Path.Combine(folder, "b.bin"), New Byte(9 * 1024 - 1) {})
        File.WriteAllBytes(Path.Combine(folder, "c.bin"), New Byte(99) {})
        Dim form As Form1 = OpenForm()
        Try
            Search(form, folder, "*.bin")
            ' The first click on the size column sorts small to large: c (100), b (9,216), a
            ' (10,240); the second click reverses that order.
            ClickColumn(form, 2)
            Assert.Equal({"c.bin", "b.bin", "a.bin"}, form.ListViewResults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ClickColumn(form, 2)
            Assert.Equal({"a.bin", "b.bin", "c.bin"}, form.ListViewResults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ' A click on a new column starts ascending again even though the size sort was
            ' descending: a, b, c, then reversed on the next click.
            ClickColumn(form, 0)
            Assert.Equal({"a.bin", "b.bin", "c.bin"}, form.ListViewResults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ClickColumn(form, 0)
            Assert.Equal({"c.bin", "b.bin", "a.bin"}, form.ListViewResults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheResultsMenuWorksOnTheSelectedResult()
        Dim folder As String = MakeFolder()
        'a recorder of what Explorer is asked to open, first on the PATH
        Dim recorderFolder As String = NewFolder()
        Dim explorer As String = Path.Combine(recorderFolder, "Explorer.exe")
        ' A shell script named Explorer.exe writes its arguments to the file "opened"; the test
        ' expects Open folder to start it, and chmod makes it runnable.
        File.WriteAllText(explorer, "#!/bin/sh" & vbLf & "echo ""$*"" > """ & recorderFolder & "/opened""" & vbLf)
        Process.Start("chmod", "+x " & explorer).WaitForExit()
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The recorder folder goes first on PATH, joined with the Unix ":" separator; the Finally
        ' block puts the old PATH back.
        Environment.SetEnvironmentVariable("PATH", recorderFolder & ":" & oldPath)
        Dim form As Form1 = OpenForm()
        Try
            Search(form, folder, "*.*")
            ' c.log lies in sub, so its folder differs from the searched folder.
            form.ListViewResults.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "c.log").Selected = True

            ' A right click raised through the protected OnMouseClick must show the results menu;
            ' it is closed again so it does not stay open for the next steps.
            GetType(ListView).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.ListViewResults, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
            Assert.True(form.ContextMenuStripResults.Visible)
            form.ContextMenuStripResults.Close()

            Assert.Empty(AnswerMessageBoxes(Sub() form.ToolStripMenuItemCopyPath.PerformClick()))
            ' Copy path puts the folder of the selected file on the clipboard, not the file's full
            ' path.
            Assert.Equal(Path.Combine(folder, "sub"), Clipboard.GetText())

            Assert.Empty(AnswerMessageBoxes(Sub() form.ToolStripMenuItemOpenFolder.PerformClick()))
            ' The script runs as a separate process, so the test polls up to 50 times at 100 ms,
            ' about five seconds, for its output.
            For wait As Integer = 1 To 50
                If File.Exists(Path.Combine(recorderFolder, "opened")) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' Trim drops the newline that echo adds.
            Assert.Equal(Path.Combine(folder, "sub"), File.ReadAllText(Path.Combine(recorderFolder, "opened")).Trim)

            'the shell's properties dialog is reached without an error
            Assert.Empty(AnswerMessageBoxes(Sub() form.ToolStripMenuItemProperties.PerformClick()))

            'Find in list selects the first result whose name holds the text
            form.ToolStripTextBoxFind.Text = "b.t"
            ' Enter is raised through the protected OnKeyDown; "b.t" matches only B.TXT when case
            ' is ignored.
            GetType(ToolStripTextBox).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.ToolStripTextBoxFind, {New KeyEventArgs(Keys.Enter)})
            Assert.Equal("B.TXT", form.ListViewResults.SelectedItems(0).Text)

            'with no result selected the menu's actions do nothing
            form.ListViewResults.SelectedItems.Clear()
            ' Each of the four actions is clicked with nothing selected and must raise no message.
            For Each menuItem As ToolStripItem In {form.ToolStripMenuItemOpenFile, form.ToolStripMenuItemOpenFolder, form.ToolStripMenuItemCopyPath, form.ToolStripMenuItemProperties}
                Assert.Empty(AnswerMessageBoxes(Sub() menuItem.PerformClick()))
            Next
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
            form.Close()
        End Try
    End Sub
End Class
