Imports System.Data.SQLite
Imports System.Reflection

'indexing runs on a folder bind-mounted as a drive of its own (needs root)
Public Class IndexTests

    ''' <summary>
    ''' Bind-mounts the folder under a new /mnt/pcs path ending in eight hex digits of a fresh GUID,
    ''' so each test gets a drive of its own; waiting for mount to exit makes sure the drive exists
    ''' before OpenForm lists drives.
    ''' </summary>
    Private Function MountDrive(ByVal folder As String) As String
        Dim drive As String = "/mnt/pcs" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Directory.CreateDirectory(drive)
        Process.Start("mount", "--bind " & folder & " " & drive).WaitForExit()
        Return drive
    End Function

    ''' <summary>
    ''' Unmounts before deleting, because Directory.Delete fails on a folder that is not empty, and
    ''' while mounted the mount point shows the source folder's files.
    ''' </summary>
    Private Sub UnmountDrive(ByVal drive As String)
        Process.Start("umount", drive).WaitForExit()
        Directory.Delete(drive)
    End Sub

    'a drive with r.txt (4 bytes), docs/d.txt (8), docs/deep/e.txt (6) and pics/p.bin (3000)
    Private Function MakeDriveFolder() As String
        ' Totals for the root come to 4+8+6+3000 = 3018 bytes, 4 files and 3 folders (docs, deep,
        ' pics), the figures the first-index test expects.
        Dim folder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(folder, "docs", "deep"))
        Directory.CreateDirectory(Path.Combine(folder, "pics"))
        File.WriteAllText(Path.Combine(folder, "r.txt"), "one ")
        File.WriteAllText(Path.Combine(folder, "docs", "d.txt"), "two two ")
        File.WriteAllText(Path.Combine(folder, "docs", "deep", "e.txt"), "three ")
        ' A VB array bound is the upper index, so Byte(2999) gives 3000 zero bytes.
        File.WriteAllBytes(Path.Combine(folder, "pics", "p.bin"), New Byte(2999) {})
        Return folder
    End Function

    ''' <summary>
    ''' List items read as the drive path, then " - ", then details; matching on that prefix finds
    ''' the item whatever the details say, and FindIndex gives -1 if no item matches.
    ''' </summary>
    Private Function DriveItem(ByVal form As Form1, ByVal drive As String) As Integer
        Return form.CheckedListBoxDrives.Items.Cast(Of String).ToList().FindIndex(Function(item) item.StartsWith(drive & " - "))
    End Function

    ''' <summary>
    ''' Pumps messages while the indexing thread lives, so work it hands to the window's thread can
    ''' run and the thread can finish; the last DoEvents runs anything posted as it ended.
    ''' </summary>
    Private Sub WaitForIndexing(ByVal form As Form1)
        While form.indexingThread1 IsNot Nothing AndAlso form.indexingThread1.IsAlive
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Application.DoEvents()
    End Sub

    'checks the drive, turns indexing on and waits until the first index is done and the list shows it
    Private Sub IndexDrive(ByVal form As Form1, ByVal drive As String)
        form.TabControl1.SelectedTab = form.TabPage3
        form.CheckedListBoxDrives.SetItemChecked(DriveItem(form, drive), True)
        ' Turning indexing on must open no message box; any box is answered and its text
        ' collected, which would fail the assertion.
        Assert.Empty(AnswerMessageBoxes(Sub() form.CheckBoxIndexing.Checked = True))
        WaitForIndexing(form)
        ' Polls for up to 8000 ms in 50 ms steps until the item shows "Last Indexed: "; the item
        ' is looked up again each pass because a reload replaces the list's items. A timeout is
        ' not reported here but by the test's later checks.
        Dim waited As Integer = 0
        While Not form.CheckedListBoxDrives.Items(DriveItem(form, drive)).ToString.Contains("Last Indexed: ") And waited < 8000
            Application.DoEvents()
            Threading.Thread.Sleep(50)
            waited += 50
        End While
    End Sub

    'directory rows under the drive: path below the drive, then totals of bytes, files and folders
    Private Function DirectoryRows(ByVal form As Form1, ByVal drive As String) As Dictionary(Of String, String)
        ' Rows are keyed by path with the drive cut off, so the root is "" and a subfolder
        ' "/docs". Totals count the whole subtree while the file list holds only the folder's own
        ' files sorted by name: "/docs" gives "Y 14 2 1 d.txt:8" (8+6 bytes, d.txt and e.txt, one
        ' folder). A folder with no files of its own gets an empty list.
        Dim rows As New Dictionary(Of String, String)
        Using conn As New SQLiteConnection(form.indexDbDataSource)
            conn.Open()
            Dim cmd As SQLiteCommand = conn.CreateCommand()
            cmd.CommandText = "SELECT dir_path, dir_initial_index_complete, dir_length_in_bytes, dir_file_count, dir_folder_count, (SELECT group_concat(fil_name || ':' || fil_sizeinbytes, ',') FROM (SELECT fil_name, fil_sizeinbytes FROM file WHERE file.dir_id = directory.dir_id ORDER BY fil_name)) FROM directory WHERE dir_path LIKE @drive"
            cmd.Parameters.AddWithValue("@drive", drive & "%")
            Using reader As SQLiteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    ' Dictionary.Add throws on a repeated key, so two rows for one directory fail
                    ' the test.
                    rows.Add(reader.GetString(0).Substring(drive.Length), String.Join(" ", reader.GetString(1), reader.GetInt64(2), reader.GetInt64(3), reader.GetInt64(4), If(reader.IsDBNull(5), "", reader.GetString(5))))
                End While
            End Using
        End Using
        Return rows
    End Function

    'indexes a drive made of the folder, runs the check, then ends the program and unmounts the drive
    Private Sub WithIndexedDrive(ByVal folder As String, ByVal check As Action(Of Form1, String), Optional ByVal configHome As String = Nothing)
        ' The Finally closes through the tray menu, which disposes the form, unless the check
        ' already did, then waits for any running cycle before the drive is unmounted.
        Dim drive As String = MountDrive(folder)
        Dim form As Form1 = OpenForm(configHome)
        Try
            IndexDrive(form, drive)
            check(form, drive)
        Finally
            If Not form.IsDisposed Then form.MenuSysTrayClose.PerformClick()
            WaitForIndexing(form)
            UnmountDrive(drive)
        End Try
    End Sub

    ''' <summary>
    ''' Calls Timer's protected OnTick by reflection, raising Tick at once on this thread, with no
    ''' wait for the interval.
    ''' </summary>
    Private Sub Tick(ByVal timer As Timer)
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(timer, {EventArgs.Empty})
    End Sub

    Private Sub TickIndexTimer(ByVal form As Form1)
        Tick(form.TimerIndex)
        WaitForIndexing(form)
    End Sub

    <Fact>
    Public Sub AFirstIndexFillsTheTablesWithEachFoldersTotals()
        WithIndexedDrive(MakeDriveFolder(),
            Sub(form, drive)
                Dim rows As Dictionary(Of String, String) = DirectoryRows(form, drive)
                ' Root: 3018 bytes, 4 files, 3 folders, with r.txt as its only file of its own.
                Assert.Equal("Y 3018 4 3 r.txt:4", rows(""))
                Assert.Equal("Y 14 2 1 d.txt:8", rows("/docs"))
                Assert.Equal("Y 6 1 0 e.txt:6", rows("/docs/deep"))
                Assert.Equal("Y 3000 1 0 p.bin:3000", rows("/pics"))
                Assert.Equal(4, rows.Count)
                Assert.True(form.CheckedListBoxDrives.GetItemChecked(DriveItem(form, drive)))
                Assert.Contains("Last Indexed: ", form.CheckedListBoxDrives.Items(DriveItem(form, drive)).ToString)
                Assert.Equal("Indexing (ON)", form.TabPage3.Text)

                ' Turning details on must show the progress label.
                form.CheckBoxIndexingShowDetails.Checked = True
                Assert.True(form.LabelIndexProgress.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnIncrementalCyclePicksUpAnAddedFileAndDropsARemovedFolder()
        Dim folder As String = MakeDriveFolder()
        WithIndexedDrive(folder,
            Sub(form, drive)
                ' Adds 5 bytes at the root, removes pics with its 3000-byte file, and renames
                ' d.txt to f.txt at the same size.
                File.WriteAllText(Path.Combine(folder, "new.txt"), "12345")
                Directory.Delete(Path.Combine(folder, "pics"), True)
                'a rename that keeps the name's length
                File.Move(Path.Combine(folder, "docs", "d.txt"), Path.Combine(folder, "docs", "f.txt"))

                'within indexFolderTTL of the last index a cycle leaves the index as it is
                TickIndexTimer(form)
                ' The root row is unchanged, so this cycle did not rescan the drive.
                Assert.Equal("Y 3018 4 3 r.txt:4", DirectoryRows(form, drive)(""))

                ' Dating every directory far in the past makes the next cycle treat them all as
                ' due for indexing.
                Using conn As New SQLiteConnection(form.indexDbDataSource)
                    conn.Open()
                    Dim cmd As SQLiteCommand = conn.CreateCommand()
                    cmd.CommandText = "UPDATE directory SET dir_last_index_date = @old"
                    cmd.Parameters.AddWithValue("@old", "2000-01-01 00:00:00")
                    cmd.ExecuteNonQuery()
                End Using
                'a new folder loses its first file after it was listed and before its files are stored
                Dim more As String = Path.Combine(folder, "more")
                Directory.CreateDirectory(more)
                For Each name As String In {"m1.txt", "m2.txt", "m3.txt"}
                    File.WriteAllText(Path.Combine(more, name), "m")
                Next
                form.CheckBoxIndexingShowDetails.Checked = True
                ' Deletes one of the three files in "more" once the progress label names that
                ' folder, so the cycle has listed it but not yet stored its files; the check on
                ' three files keeps it to a single deletion.
                AddHandler form.LabelIndexProgress.TextChanged, Sub() If form.LabelIndexProgress.Text.EndsWith("/more") AndAlso Directory.GetFiles(more).Length = 3 Then File.Delete(Directory.GetFiles(more)(0))
                TickIndexTimer(form)
                Dim rows As Dictionary(Of String, String) = DirectoryRows(form, drive)
                ' Root after the cycle: 4+8+6+5 bytes plus 2 in "more" make 25; r, f, e, new and
                ' two in "more" make 6 files; docs, deep and more make 3 folders.
                Assert.Equal("Y 25 6 3 new.txt:5,r.txt:4", rows(""))
                Assert.False(rows.ContainsKey("/pics"))
                Assert.Equal("Y 14 2 1 f.txt:8", rows("/docs"))
                Assert.Equal("Y 6 1 0 e.txt:6", rows("/docs/deep"))
                ' Which file was deleted depends on GetFiles order, so the expected list is built
                ' from the two that remain, 1 byte each.
                Assert.Equal("Y 2 2 0 " & String.Join(",", Directory.GetFiles(more).Select(Function(f) Path.GetFileName(f) & ":1").OrderBy(Function(f) f)), rows("/more"))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheDriveListIsReloadedOnlyBetweenCycles()
        WithIndexedDrive(MakeDriveFolder(),
            Sub(form, drive)
                ' Holding this item object lets Assert.Same tell whether the list was rebuilt.
                Dim item As Object = form.CheckedListBoxDrives.Items(DriveItem(form, drive))
                'the cycle cannot end before the window's thread, held here, takes its status text
                Tick(form.TimerIndex)
                Assert.True(form.indexingThread1.IsAlive)
                ' A reload while the cycle is alive must leave the same item in place; after the
                ' cycle ends it must give a new one.
                Tick(form.TimerLoadDrives)
                Assert.Same(item, form.CheckedListBoxDrives.Items(DriveItem(form, drive)))
                WaitForIndexing(form)
                Tick(form.TimerLoadDrives)
                Assert.NotSame(item, form.CheckedListBoxDrives.Items(DriveItem(form, drive)))
            End Sub)
    End Sub

    <Fact>
    Public Sub TurningIndexingOffStopsTheCycle()
        WithIndexedDrive(MakeDriveFolder(),
            Sub(form, drive)
                ' Turning indexing off must stop the timer, raise the stop flag, re-enable the
                ' drive list, retitle the tab and write N under [Indexing Enabled].
                form.CheckBoxIndexing.Checked = False
                Assert.False(form.TimerIndex.Enabled)
                Assert.True(form.stopIndexingFlag)
                Assert.True(form.CheckedListBoxDrives.Enabled)
                Assert.Equal("Indexing (OFF)", form.TabPage3.Text)
                Assert.Contains("[Indexing Enabled]" & Environment.NewLine & "N", File.ReadAllText(form.configFilePath & "PCSearchIndex.cfg"))
            End Sub)
    End Sub

    <Fact>
    Public Sub KeepIndexingWritesAndRemovesTheStartupShortcut()
        ' OpenForm points XDG_CONFIG_HOME here, and on Unix .NET takes ApplicationData from it, so
        ' WshShell's Startup folder lies inside this folder.
        Dim configHome As String = NewFolder()
        Dim shortcut As String = Path.Combine(configHome, "Startup", "PCSearch.lnk")
        WithIndexedDrive(MakeDriveFolder(),
            Sub(form, drive)
                form.CheckBoxKeepIndexing.Checked = True
                ' Save writes the target, a space, the arguments and a line feed, so the trimmed
                ' text is the program path followed by " -minimized".
                Assert.Equal(Application.ExecutablePath & " -minimized", File.ReadAllText(shortcut).Trim)
                Assert.Contains("[Keep Indexing Running]" & Environment.NewLine & "Y", File.ReadAllText(form.configFilePath & "PCSearchIndex.cfg"))
                form.CheckBoxKeepIndexing.Checked = False
                Assert.False(File.Exists(shortcut))
            End Sub, configHome)
    End Sub

    <Fact>
    Public Sub ClosingWhileKeepIndexingHidesToTheTrayUntilCloseIndexer()
        WithIndexedDrive(MakeDriveFolder(),
            Sub(form, drive)
                ' With keep-indexing on, Close must only hide the window: it stays undisposed and
                ' programIsClosing stays False.
                form.CheckBoxKeepIndexing.Checked = True
                form.Close()
                Assert.False(form.IsDisposed)
                Assert.False(form.Visible)
                Assert.False(form.programIsClosing)

                form.MenuSysTrayOpen.PerformClick()
                Assert.True(form.Visible)
                ' Pause turns indexing off and relabels the menu; a second click turns it back on
                ' with no message box.
                form.MenuSysTrayPause.PerformClick()
                Assert.False(form.CheckBoxIndexing.Checked)
                Assert.Equal("Turn Indexing ON", form.MenuSysTrayPause.Text)
                Assert.Empty(AnswerMessageBoxes(Sub() form.MenuSysTrayPause.PerformClick()))
                Assert.True(form.CheckBoxIndexing.Checked)
                WaitForIndexing(form)

                ' Close from the tray menu ends the program for real, disposing the form.
                form.MenuSysTrayClose.PerformClick()
                Assert.True(form.IsDisposed)
                Assert.True(form.programIsClosing)
            End Sub)
    End Sub
End Class
