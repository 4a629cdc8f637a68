' Keeps a SQLite index of folders and files on the drives picked in the indexing tab, along with
' the tab's controls, config file and tray menu that drive it. Checking CheckBoxIndexing saves the
' settings and starts a worker thread running goIndex, and TimerIndex later repeats that, while
' itsTimeToIndex lets only one such thread live at a time. goIndex walks each selected drive with
' indexFiles, taking a full initial pass for a drive whose list text says it is not indexed and an
' incremental pass otherwise. The passes share one connection, command and transaction in
' connGlobal, cmdGlobal and transactionGlobal, and indexFiles hands each folder's totals back to
' its parent through globalLastDirInfo. The drive list text, a root followed by " - " and a
' status, is what saveIndexConfig and goIndex parse back.
Imports System.IO
Imports System.Threading
Imports System.Data.SQLite

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the user's config file with the copy beside the executable and reloads it, once the
    ''' user confirms.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim defaultConfigFilename As String = Application.StartupPath & "\" & Me.configFilename
        Dim userConfigFileName As String
        userConfigFileName = configFilePath & Me.configFilename

        Dim confirmReset As MsgBoxResult
        confirmReset = MsgBox("The current settings will be overwritten with the default settings", MsgBoxStyle.OkCancel, "Default settings")
        If confirmReset = MsgBoxResult.Ok Then
            Try
                ' The old file is deleted first because File.Copy without overwrite fails when the
                ' target exists, and File.Delete raises no error if the file is already gone; a
                ' failure in the delete, the copy or the reload all land in the one error box.
                File.Delete(userConfigFileName)
                File.Copy(defaultConfigFilename, userConfigFileName)
                LoadConfig()
                MsgBox("Default settings loaded")
            Catch ex As Exception
                showError("Error when trying to load the default settings: " & ControlChars.Cr & ControlChars.Cr & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the drive list and sets the two checkboxes from the index config file. Both values are
    ''' read before either checkbox is set, because checking CheckBoxIndexing starts indexing, and
    ''' its saveIndexConfig rewrites the file from the checkboxes' current state, which would
    ''' replace the stored keep-running value. loadDrives comes first because startIndexing stops
    ''' again when no drive in the list is checked.
    ''' </summary>
    Private Sub loadIndexConfig()
        Dim confIndexingEnabled As String = "N"
        Dim confKeepIndexingRunning As String = "N"

        loadDrives()
        ' TimerLoadDrives keeps reloading the list, so newly attached drives and fresh "Last
        ' Indexed" times show up.
        TimerLoadDrives.Enabled = True

        confIndexingEnabled = getSingleConfigProperty("[indexing enabled]", indexConfigfilename)
        confKeepIndexingRunning = getSingleConfigProperty("[keep indexing running]", indexConfigfilename)


        ' Any value other than y or Y leaves the checkbox off; an actual change of Checked fires
        ' the matching CheckedChanged handler.
        If confIndexingEnabled.ToLower.Equals("y") Then
            CheckBoxIndexing.Checked = True
        Else
            CheckBoxIndexing.Checked = False
        End If

        If confKeepIndexingRunning.ToLower.Equals("y") Then
            CheckBoxKeepIndexing.Checked = True
        Else
            CheckBoxKeepIndexing.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the drive list from the ready fixed and removable drives, each shown with its index
    ''' state from the database and checked when its root is listed in the index drives section of
    ''' the config file.
    ''' </summary>
    Private Sub loadDrives()
        CheckedListBoxDrives.Items.Clear()

        ' A Nothing config folder stops the reload timer and indexing and shows an error, leaving
        ' the list empty.
        If configFilePath Is Nothing Then
            TimerLoadDrives.Enabled = False
            stopIndexing()
            showError("Error while loading drives (function: loadDrives). configFilePath is null. Possible connection loss to a drive.")
            Exit Sub
        End If

        ' ChDir makes relative file names such as indexConfigfilename resolve in the config
        ' folder.
        ChDir(configFilePath)

        Dim indexedDrivesList As String() = getMultipleConfigProperties("[index drives]", "[/index drives]", indexConfigfilename)

        Dim availableDrives() As DriveInfo
        availableDrives = DriveInfo.GetDrives
        For Each drive In availableDrives
            If drive.IsReady Then
                If drive.DriveType = DriveType.Fixed Or drive.DriveType = DriveType.Removable Then
                    ' Each drive gets its own short-lived connection, separate from connGlobal
                    ' used by the indexing passes.
                    Dim conn As New SQLiteConnection
                    Dim cmd As New SQLiteCommand

                    conn.ConnectionString = indexDbDataSource
                    conn.Open()

                    ' The lookup key is the lowercased root, e.g. "c:\", matching the lowercased
                    ' paths the indexer stores.
                    Dim dirInfo As DirectoryIndex = getDirectoryIndexByPath(drive.RootDirectory.FullName.ToLower, conn, cmd)

                    cmd.Dispose()
                    conn.Close()

                    Dim lastIndexStrDrive As String

                    ' A drive reads "Last Indexed" only when its root row exists and
                    ' updateDirectory has marked it complete, which happens at the end of that
                    ' root's pass; a root row left by an interrupted initial pass still reads
                    ' "Drive Not Indexed".
                    If dirInfo.dirId = -1 Then
                        lastIndexStrDrive = "Drive Not Indexed"
                    ElseIf Not IsNothing(dirInfo.dirInitialIndexComplete) And dirInfo.dirInitialIndexComplete.Equals("Y") Then
                        lastIndexStrDrive = "Last Indexed: " & dirInfo.dirLastIndexDate.ToString("yyyy/MMM/dd HH:mm:ss")
                    Else
                        lastIndexStrDrive = "Drive Not Indexed"
                    End If

                    Dim itemToAdd As String
                    ' This text, e.g. "C:\ - Drive Not Indexed", is split at " - " by
                    ' saveIndexConfig and goIndex, and its "Drive Not Indexed" part makes goIndex
                    ' choose an initial pass.
                    itemToAdd = drive.RootDirectory.FullName & " - " & lastIndexStrDrive

                    Dim itemIsSelected As Boolean = False
                    For Each driveItem In indexedDrivesList
                        If Not driveItem.Equals("++dummy++") Then
                            ' Case is ignored, so a root saved as "c:\" still checks the drive
                            ' shown as "C:\".
                            If driveItem.ToLower.Equals(drive.RootDirectory.FullName.ToLower) Then
                                itemIsSelected = True
                            End If
                        End If
                    Next

                    CheckedListBoxDrives.Items.Add(itemToAdd, itemIsSelected)

                End If

            End If
        Next

        ' An empty list here means no ready fixed or removable drive was found.
        If CheckedListBoxDrives.Items.Count < 1 Then
            MsgBox("No disk drives where detected")
        End If

    End Sub

    ''' <summary>
    ''' The tray menu's pause item also lands here, since it only flips this checkbox; checking
    ''' waits 2000 milliseconds before the first cycle.
    ''' </summary>
    Private Sub CheckBoxIndexing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxIndexing.CheckedChanged
        If CheckBoxIndexing.Checked Then
            startIndexing(2000)
        Else
            stopIndexing()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the index config file in the config folder from the three controls, in sections
    ''' that loadIndexConfig and loadDrives read back.
    ''' </summary>
    Private Sub saveIndexConfig()
        If configFilePath Is Nothing Then
            TimerLoadDrives.Enabled = False
            stopIndexing()
            showError("Error while saving Index Config (function: saveIndexConfig). configFilePath is null. Possible connection loss to a drive or other unexpected error.")
            Exit Sub
        End If

        ChDir(configFilePath)

        Dim fs As FileStream
        Dim sw As StreamWriter
        Try
            ' FileMode.Create truncates an existing file, so each save replaces the whole file.
            fs = New FileStream(indexConfigfilename, FileMode.Create, FileAccess.Write)
            sw = New StreamWriter(fs)

            sw.WriteLine("[Indexing Enabled]")
            If CheckBoxIndexing.Checked Then
                sw.WriteLine("Y")
            Else
                sw.WriteLine("N")
            End If
            sw.WriteLine("")

            sw.WriteLine("[Index Drives]")
            Dim driveItem As String
            Dim driveLetter As String

            For Each driveItem In CheckedListBoxDrives.CheckedItems
                ' InStr is 1-based, so for "C:\ - Last Indexed: ..." it returns 4, and
                ' Substring(0, 4) gives "C:\ ", which Trim turns into "C:\".
                driveLetter = driveItem.Substring(0, InStr(driveItem, " - "))
                sw.WriteLine(driveLetter.Trim)
            Next
            sw.WriteLine("[/Index Drives]")
            sw.WriteLine("")

            sw.WriteLine("[Keep Indexing Running]")
            If CheckBoxKeepIndexing.Checked Then
                sw.WriteLine("Y")
            Else
                sw.WriteLine("N")
            End If
            sw.WriteLine("")

        Catch ex As Exception
            showError("Error when trying to write the index configuration file: " & ControlChars.Cr & ControlChars.Cr & ex.Message)
        End Try

        ' Closing runs apart from the write so that a failed write still tries to release the
        ' file; errors while closing are swallowed.
        Try
            sw.Close()
            fs.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Switches the tab into its running state, saves the settings, starts the first cycle after
    ''' the given wait and turns on TimerIndex for the later cycles.
    ''' </summary>
    Private Sub startIndexing(ByVal startInMilliseconds As Integer)
        If CheckedListBoxDrives.CheckedItems.Count < 1 Then
            stopIndexing()
            MsgBox("At least one drive must be selected")
            ' Unchecking here fires CheckBoxIndexing_CheckedChanged, which calls stopIndexing a
            ' second time.
            CheckBoxIndexing.Checked = False
            Exit Sub
        End If

        CheckedListBoxDrives.Enabled = False
        CheckBoxIndexing.Text = "Indexing is ON (click to stop)"
        TabPage3.Text = "Indexing (ON)"

        LabelIndexStatus.Visible = True
        CheckBoxIndexingShowDetails.Visible = True
        LabelIndexStatus.Text = "Indexing is Idle"
        LabelIndexProgress.Text = "Waiting for next index cycle (every " & CStr(indexFolderTTL) & " minutes)"
        MenuSysTrayPause.Text = "Turn Indexing OFF"

        CheckBoxKeepIndexing.Visible = True
        If CheckBoxKeepIndexing.Checked Then
            ' The startup shortcut exists only while both indexing and keep-running are on;
            ' stopIndexing and CheckBoxKeepIndexing_CheckedChanged remove it otherwise.
            createStartupShortcut()
        End If

        PictureBox3.Visible = True
        ' Saving before the first cycle records indexing as enabled.
        saveIndexConfig()
        itsTimeToIndex(startInMilliseconds)
        TimerIndex.Enabled = True

    End Sub

    ''' <summary>
    ''' Returns the tab to its stopped state, removes the startup shortcut, saves the settings and
    ''' halts the timer. A running pass does not end at once: stopIndexingFlag makes indexFiles
    ''' return at each folder it enters next, and goIndex takes no further drive once the checkbox
    ''' is off, while the work already done on the current drive is still committed.
    ''' </summary>
    Public Sub stopIndexing()
        CheckedListBoxDrives.Enabled = True
        CheckBoxIndexing.Text = "Indexing is OFF (click to start)"
        TabPage3.Text = "Indexing (OFF)"

        LabelIndexStatus.Visible = False
        CheckBoxIndexingShowDetails.Visible = False
        CheckBoxIndexingShowDetails.Checked = False
        LabelIndexProgress.Visible = False
        LabelIndexStatus.Text = "Indexing is OFF"
        LabelIndexProgress.Text = ""
        MenuSysTrayPause.Text = "Turn Indexing ON"

        CheckBoxKeepIndexing.Visible = False
        removeStartupShortcut()

        PictureBox3.Visible = False
        saveIndexConfig()
        stopIndexingFlag = True
        TimerIndex.Enabled = False
    End Sub

    ''' <summary>
    ''' Each tick tries a new cycle with no wait; itsTimeToIndex does nothing while the previous
    ''' thread is still alive.
    ''' </summary>
    Private Sub TimerIndex_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerIndex.Tick
        itsTimeToIndex(0)
    End Sub

    Private Sub TimerLoadDrives_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLoadDrives.Tick
        'a drive whose first index has finished then reads "Last Indexed" and its next cycle is incremental;
        'the list is reloaded only between cycles, as goIndex copies it when a cycle starts
        If CheckBoxIndexing.Checked And Not (indexingThread1 IsNot Nothing AndAlso indexingThread1.IsAlive) Then loadDrives()
    End Sub

    Private Sub CheckBoxIndexingShowDetails_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxIndexingShowDetails.CheckedChanged
        LabelIndexProgress.Visible = CheckBoxIndexingShowDetails.Checked
    End Sub

    ''' <summary>
    ''' Keeps the startup shortcut in step with the checkbox, creating it only when indexing is also
    ''' on, and saves the config in either case.
    ''' </summary>
    Private Sub CheckBoxKeepIndexing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxKeepIndexing.CheckedChanged
        If CheckBoxKeepIndexing.Checked And CheckBoxIndexing.Checked Then
            createStartupShortcut()
        Else
            removeStartupShortcut()
        End If
        saveIndexConfig()
    End Sub

    Private Sub MenuSysTrayOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSysTrayOpen.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Private Sub MenuSysTrayPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSysTrayPause.Click
        CheckBoxIndexing.Checked = Not CheckBoxIndexing.Checked
    End Sub

    Private Sub MenuSysTrayClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSysTrayClose.Click
        ' The flag is set before Close, so it is already true when the form's closing handlers
        ' run.
        closeIndexerSelected = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts goIndex on a new thread unless the last one is still alive, so at most one pass runs
    ''' at a time from here. A positive wait is spent sleeping on the calling thread, after DoEvents
    ''' lets the status text paint.
    ''' </summary>
    Private Sub itsTimeToIndex(ByVal milisecondsToWait As Integer)
        Dim indexingThreadIsRunning As Boolean
        indexingThreadIsRunning = False

        If CheckedListBoxDrives.CheckedItems.Count < 1 Then
            stopIndexing()
            MsgBox("At least one drive must be selected")
            CheckBoxIndexing.Checked = False
            Exit Sub
        End If

        ' A thread never started (Nothing) counts as not running.
        If indexingThread1 Is Nothing Then
            indexingThreadIsRunning = False
        Else
            indexingThreadIsRunning = indexingThread1.IsAlive
        End If

        If Not indexingThreadIsRunning Then
            If milisecondsToWait > 0 Then
                LabelIndexStatus.Text = "Indexing will start in a moment..."
                Application.DoEvents()
                Threading.Thread.Sleep(milisecondsToWait)
            End If

            LabelIndexStatus.Text = "Indexing..."

            Try
                indexingThread1 = New Thread(AddressOf goIndex)
                indexingThread1.Start()
            Catch ex As Exception
                ' A thread that fails to start switches indexing off.
                stopIndexing()
                showError("Error starting Index thread (function itsTimeToIndex): " & ControlChars.Cr & ControlChars.Cr & ex.Message & ControlChars.Cr & ControlChars.Cr & ex.ToString)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread: copies the checked drive items, indexes each drive in turn,
    ''' initial or incremental according to its list text, and finally sets the idle status.
    ''' </summary>
    Private Sub goIndex()
        ' The array is sized from the checked count, e.g. two checked drives give indexes 0 and 1,
        ' and CopyTo fills it in list order.
        Dim checkedDriveList(CheckedListBoxDrives.CheckedItems.Count - 1) As [String]
        CheckedListBoxDrives.CheckedItems.CopyTo(checkedDriveList, 0)
        Dim driveItem As String
        Dim selectedDrive As String

        For Each driveItem In checkedDriveList
            ' Unchecking indexing ends the pass before the next drive; closing the program leaves
            ' without touching the labels.
            If Not CheckBoxIndexing.Checked Then Exit For

            If programIsClosing Then Exit Sub

            ' This is the same " - " parsing as in saveIndexConfig, lowercased so that it matches
            ' the stored paths and the currentRootPath comparison in indexFiles.
            selectedDrive = driveItem.Substring(0, InStr(driveItem, " - ")).Trim.ToLower
            If CheckBoxIndexingShowDetails.Checked Then
                LabelIndexStatus.Invoke(New ChangeTextControlDelegate(AddressOf displayProgress), New Object() {LabelIndexStatus, "Indexing..."})
                Application.DoEvents()
            End If

            If driveItem.Contains("Drive Not Indexed") Then
                LabelIndexStatus.Invoke(New ChangeTextControlDelegate(AddressOf displayProgress), New Object() {LabelIndexStatus, "Creating Initial Index..."})
                Application.DoEvents()
                initialIndex(selectedDrive)
            Else
                incrementalIndex(selectedDrive)
            End If
        Next

        If programIsClosing Then Exit Sub

        ' goIndex normally runs on the worker, so Invoke marshals the label updates to the UI
        ' thread; the direct branch covers a call made on the UI thread.
        If LabelIndexStatus.InvokeRequired Then
            LabelIndexStatus.Invoke(New ChangeTextControlDelegate(AddressOf displayProgress), New Object() {LabelIndexStatus, "Indexing Idle"})
            If CheckBoxIndexing.Checked Then
                LabelIndexProgress.Invoke(New ChangeTextControlDelegate(AddressOf displayProgress), New Object() {LabelIndexProgress, "Waiting for next index cycle (every " & CStr(indexFolderTTL) & " minutes)"})
            Else
                LabelIndexProgress.Invoke(New ChangeTextControlDelegate(AddressOf displayProgress), New Object() {LabelIndexProgress, ""})
            End If
        Else
            LabelIndexStatus.Text = "Indexing Idle"
            If CheckBoxIndexing.Checked Then
                LabelIndexProgress.Text = "Waiting for next index cycle (every " & CStr(indexFolderTTL) & " minutes)"
            Else
                LabelIndexProgress.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds a drive's index from scratch. It deletes every directory row under the path, drops
    ''' file rows left without a directory, then walks the tree inside a transaction that indexFiles
    ''' commits and reopens every commitEvery changes.
    ''' </summary>
    Private Sub initialIndex(ByVal path As String)
        connGlobal = New SQLiteConnection
        cmdGlobal = New SQLiteCommand

        connGlobal.ConnectionString = indexDbDataSource
        connGlobal.Open()

        optimizeDB()

        countFoldersSearched = 0
        countFilesSearched = 0

        'This is an initial index, so remove all database info for the path about to be indexed
        cmdGlobal = connGlobal.CreateCommand()
        cmdGlobal.CommandText = "DELETE FROM directory WHERE dir_path like (@pathPattern)"
        ' The LIKE pattern is the path plus "%", e.g. "c:\%", which matches the root row and every
        ' row below it.
        cmdGlobal.Parameters.AddWithValue("@pathPattern", path & "%")
        cmdGlobal.CommandType = CommandType.Text
        cmdGlobal.ExecuteNonQuery()
        cmdGlobal.Parameters.Clear()

        'Don't need to remove the orphaned files immediately, because orphaned files are not returned in searchs
        'and also will be deleted on the next index cycle
        cmdGlobal.CommandText = " DELETE FROM file WHERE file.dir_id NOT IN (SELECT directory.dir_id FROM directory WHERE directory.dir_id = file.dir_id )"
        cmdGlobal.CommandType = CommandType.Text
        cmdGlobal.ExecuteNonQuery()

        ' The flag is cleared before the walk so that indexFiles runs, and cleared again after it,
        ' in case a stop cut the walk short, so that it does not carry over to the next drive.
        stopIndexingFlag = False
        beginTransaction()
        indexFiles(path, 0, True)
        ' After a stop, the folders finished so far are still committed.
        commitTransaction()
        stopIndexingFlag = False

        cmdGlobal.Dispose()
        connGlobal.Close()

    End Sub

    ''' <summary>
    ''' Tunes connGlobal for bulk writes and sets the batch size. cache_size counts pages, and
    ''' synchronous NORMAL syncs to disk less often than FULL. A commitEvery of 40000 means a new
    ''' transaction starts at the first folder reached after more than 40000 counted changes.
    ''' </summary>
    Private Sub optimizeDB()
        cmdGlobal = connGlobal.CreateCommand()
        cmdGlobal.CommandText = "PRAGMA cache_size = 32000"
        cmdGlobal.CommandType = CommandType.Text
        cmdGlobal.ExecuteNonQuery()

        cmdGlobal = connGlobal.CreateCommand()
        cmdGlobal.CommandText = "PRAGMA synchronous = NORMAL"
        cmdGlobal.CommandType = CommandType.Text
        cmdGlobal.ExecuteNonQuery()

        commitEvery = 40000
    End Sub

    ''' <summary>
    ''' Updates a drive's existing index. The setup is the same as in initialIndex but without the
    ''' delete, and it sets currentRootPath so that indexFiles never takes its unchanged-subtree
    ''' shortcut at the root.
    ''' </summary>
    Private Sub incrementalIndex(ByVal path As String)
        connGlobal = New SQLiteConnection
        cmdGlobal = New SQLiteCommand

        connGlobal.ConnectionString = indexDbDataSource
        connGlobal.Open()

        optimizeDB()

        countFoldersSearched = 0
        countFilesSearched = 0

        stopIndexingFlag = False
        ' path arrives lowercased from goIndex, matching the lowercased, trimmed comparison in
        ' indexFiles.
        currentRootPath = path

        beginTransaction()
        indexFiles(path, 0, False)
        commitTransaction()
        stopIndexingFlag = False

        cmdGlobal.Dispose()
        connGlobal.Close()

    End Sub

    ''' <summary>
    ''' Indexes one folder and, depending on what changed, its subtree; on return, globalLastDirInfo
    ''' holds the folder's totals (bytes, files, folders below it) for the caller. An initial pass
    ''' creates a row for every folder and its files. An incremental pass creates rows for unseen
    ''' folders, skips a folder indexed less than indexFolderTTL minutes ago, and rewrites subfolder
    ''' and file rows when the checksum of its names changed; below the root it also skips a subtree
    ''' whose disk totals still match the stored ones.
    ''' </summary>
    Private Sub indexFiles(ByVal path As String, ByVal fatherId As Long, ByVal isInitialIndex As Boolean)
        Dim dirChecksum As String = ""

        Dim fileList As String()
        Dim directoryList As String()

        Dim lastDirInfo() As Long = {0, 0, 0}
        Dim dirInfo() As Long = {0, 0, 0}
        Dim timeSinceLastIndex As System.TimeSpan

        Try
            ' A stop makes this call and each deeper one return without writing, which unwinds the
            ' recursion.
            If stopIndexingFlag Then
                Exit Sub
            End If

            'initialize the global dir info in case of exception in sub directory
            'in the upper level directory will be initialized to the sum of all subdirs
            globalLastDirInfo = {0, 0, 0}
            ' A folder that vanished or cannot be listed throws here, before any row is written,
            ' and the empty catches below drop just that folder.
            fileList = Directory.GetFiles(path)
            directoryList = Directory.GetDirectories(path)

            If programIsClosing Then Exit Sub

            If CheckBoxIndexingShowDetails.Checked Then
                If LabelIndexProgress.InvokeRequired Then
                    LabelIndexProgress.Invoke(New ChangeTextControlDelegate(AddressOf displayProgress), New Object() {LabelIndexProgress, "Folder: " & vbCrLf & path})
                Else
                    LabelIndexProgress.Text = "Folder: " & vbCrLf & path
                End If
            End If

            'Verify if there are too many database modifications and if so, commit and begin a new transaction
            If dbModificationsCount > commitEvery Then
                ' Committing and reopening here keeps each transaction near commitEvery changes,
                ' and it only happens between folders.
                commitTransaction()
                beginTransaction()
                dbModificationsCount = 0
            End If

            Dim lastDirId As Long

            If isInitialIndex Then
                ' A freshly created row has checksum "", an empty date and zero totals until
                ' updateDirectory fills it at the end of this call.
                Dim dirId As Long = createDirectory(path, "", fatherId)
                insertFiles(dirId, path, fileList)
                lastDirId = dirId
            Else
                Dim dirInfoDb As DirectoryIndex = getDirectoryIndexByPath(path, connGlobal, cmdGlobal)

                ' A folder missing from the index, new since the last pass, is handled as in an
                ' initial pass, though its subfolders still go through the incremental lookup.
                If dirInfoDb.dirId = -1 Then
                    Dim dirId As Long = createDirectory(path, "", fatherId)
                    insertFiles(dirId, path, fileList)
                    lastDirId = dirId
                Else
                    lastDirId = dirInfoDb.dirId

                    ' A row whose date was never set keeps the default Date value, so its elapsed
                    ' time is huge and the TTL never skips it.
                    timeSinceLastIndex = Now.Subtract(dirInfoDb.dirLastIndexDate)

                    ' Returning here skips the whole subtree and leaves its row untouched; the
                    ' incremental parent then reads this folder's stored totals from the database
                    ' instead.
                    If timeSinceLastIndex.TotalMinutes < indexFolderTTL Then
                        Exit Sub
                    End If

                    dirChecksum = generateDirChecksum(path)

                    ' A changed checksum means a folder or file name here was added, removed or
                    ' renamed; vanished subfolders are deleted with their subtrees, this folder's
                    ' file rows are rebuilt, and the walk continues into every subfolder.
                    If Not dirInfoDb.dirChecksum.Equals(dirChecksum) Then
                        removeDeletedDirs(lastDirId, directoryList)
                        updateFiles(lastDirId, fileList)
                    Else
                        'if the current path is not the same as the root of the incremental index, then exit
                        '(because if it's exactly the same folder you need to return the DirLengthInfo to the upper level directory
                        If Not path.ToLower.Trim.Equals(currentRootPath) Then

                            dirLengthInBytes = 0
                            dirFileCount = 0
                            dirFolderCount = 0
                            getDirectoryInfoAllSubdirs(path)

                            ' Equal totals, e.g. the same 180 bytes, 5 files and 2 folders on disk
                            ' as stored, are taken as an unchanged subtree, and the walk does not
                            ' descend; the root never takes this shortcut.
                            If dirInfoDb.dirLengthInBytes.Equals(dirLengthInBytes) And dirInfoDb.dirFileCount.Equals(dirFileCount) And dirInfoDb.dirFolderCount.Equals(dirFolderCount) Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ' Before each recursive call, the previous child's totals left in globalLastDirInfo
            ' are added; the first add is zero because globalLastDirInfo was reset above, and the
            ' last child is added after the loop. For a folder holding 100 bytes in 2 files, with
            ' subfolders B (50, 1, 0) and C (30, 2, 0), the loop adds 0 and then B, and the step
            ' below adds C and the folder's own figures for 180 bytes, 5 files and 2 folders.
            For Each directoryPath As String In directoryList

                lastDirInfo(0) += globalLastDirInfo(0)
                lastDirInfo(1) += globalLastDirInfo(1)
                lastDirInfo(2) += globalLastDirInfo(2)

                indexFiles(directoryPath, lastDirId, isInitialIndex)
            Next

            If stopIndexingFlag Then Exit Sub

            ' Only this folder's direct files and subfolders are counted here; deeper levels come
            ' from the children.
            dirInfo = getDirectoryInfoTopDirectoryOnly(path)

            If isInitialIndex Then
                lastDirInfo(0) += (globalLastDirInfo(0) + dirInfo(0))
                lastDirInfo(1) += (globalLastDirInfo(1) + dirInfo(1))
                lastDirInfo(2) += (globalLastDirInfo(2) + dirInfo(2))
            Else
                ' An incremental pass takes the children's totals from their rows instead, which
                ' covers subfolders skipped above and includes children just updated in this
                ' transaction.
                lastDirInfo = getDirLengthInfoFromDb(lastDirId)
                lastDirInfo(0) += dirInfo(0)
                lastDirInfo(1) += dirInfo(1)
                lastDirInfo(2) += dirInfo(2)
            End If

            ' An initial pass, and a folder newly added during an incremental pass, compute the
            ' checksum only here.
            If dirChecksum.Equals("") Then dirChecksum = generateDirChecksum(path)

            ' This marks the row complete with the current time, which the TTL check and
            ' loadDrives later read.
            updateDirectory(lastDirId, dirChecksum, Now, lastDirInfo(0), lastDirInfo(1), lastDirInfo(2))

            ' Publishing the totals last lets the caller's loop add them for this child.
            globalLastDirInfo(0) = lastDirInfo(0)
            globalLastDirInfo(1) = lastDirInfo(1)
            globalLastDirInfo(2) = lastDirInfo(2)
        Catch ex As IO.FileNotFoundException

        Catch ex As IO.DirectoryNotFoundException

        Catch ex As UnauthorizedAccessException

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a directory row under fatherId with placeholder values and returns the id SQLite
    ''' assigned to it; a drive's root gets father id 0.
    ''' </summary>
    Private Function createDirectory(ByVal path As String, ByVal dirChecksum As String, ByVal fatherId As Long) As Long
        ' Paths are stored lowercased, and every lookup by path depends on that.
        path = path.ToLower
        Dim newId As Long

        cmdGlobal = connGlobal.CreateCommand()
        cmdGlobal.CommandText = "INSERT into directory (dir_id, dir_path, dir_checksum, father_dir_id, dir_initial_index_complete, dir_last_index_date, dir_length_in_bytes, dir_file_count, dir_folder_count) values (NULL,@dirPath,@dirChecksum,@fatherId,'N','',0,0,0)"
        cmdGlobal.Parameters.AddWithValue("@dirPath", path)
        cmdGlobal.Parameters.AddWithValue("@dirChecksum", dirChecksum)
        cmdGlobal.Parameters.AddWithValue("@fatherId", fatherId)
        cmdGlobal.CommandType = CommandType.Text
        cmdGlobal.ExecuteNonQuery()
        cmdGlobal.Parameters.Clear()

        dbModificationsCount += 1

        ' last_insert_rowid is per connection, so it returns the id of the insert just made on
        ' connGlobal.
        cmdGlobal.CommandText = "SELECT last_insert_rowid() AS last_id"
        cmdGlobal.CommandType = CommandType.Text
        Dim readLastId As SQLiteDataReader
        readLastId = cmdGlobal.ExecuteReader
        readLastId.Read()
        newId = CLng(readLastId.Item("last_id"))
        readLastId.Close()

        Return newId

    End Function

    ''' <summary>
    ''' Adds one file row per path in files under dirId, holding the lowercased name and extension,
    ''' the size and two forms of the last write time.
    ''' </summary>
    Private Sub insertFiles(ByVal dirId As Long, ByVal dirPath As String, ByVal files As String())
        Dim fileExtension As String
        Dim fileLastModify As String
        Dim fileLastModifyTrunc As String
        Dim fileSizeInBytes As Long
        Dim fileName As String
        Dim fileInfo As FileInfo

        cmdGlobal = connGlobal.CreateCommand()

        ' A file that cannot be read (deleted since the folder was listed, say) is skipped, and
        ' the remaining files of that folder are still inserted.
        For Each filePath As String In files
            Try
                fileInfo = New FileInfo(filePath)
                fileSizeInBytes = fileInfo.Length
                fileName = fileInfo.Name

                ' Without a culture argument, "/" prints as the current culture's date separator;
                ' the truncated form gives eight digits for the day alone.
                fileLastModify = fileInfo.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
                fileLastModifyTrunc = fileInfo.LastWriteTime.ToString("yyyyMMdd")
                fileExtension = fileInfo.Extension.ToLower
                fileName = fileName.ToLower

                cmdGlobal.CommandText = "INSERT into file (fil_id, fil_name, fil_sizeinbytes, dir_id, fil_last_modify_date, fil_last_modify_date_trunc, fil_extension) values (NULL,@fileName,@fileSize,@dirId,@lastModify,@lastModifyTrunc,@fileExtension)"
                cmdGlobal.Parameters.AddWithValue("@fileName", fileName)
                ' The size is passed as a string.
                cmdGlobal.Parameters.AddWithValue("@fileSize", CStr(fileSizeInBytes))
                cmdGlobal.Parameters.AddWithValue("@dirId", dirId)
                cmdGlobal.Parameters.AddWithValue("@lastModify", fileLastModify)
                cmdGlobal.Parameters.AddWithValue("@lastModifyTrunc", fileLastModifyTrunc)
                cmdGlobal.Parameters.AddWithValue("@fileExtension", fileExtension)

                cmdGlobal.CommandType = CommandType.Text
                cmdGlobal.ExecuteNonQuery()
                cmdGlobal.Parameters.Clear()

                dbModificationsCount += 1
            Catch ex As IO.FileNotFoundException

            Catch ex As IO.DirectoryNotFoundException

            Catch ex As ArgumentException

            Catch ex As IO.PathTooLongException

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Builds a fingerprint of a folder's direct contents: the subfolder paths, then the file
    ''' paths, each prefixed "|", hashed by generateMD5. A folder holding subfolder "C:\A\X" and
    ''' file "C:\A\f.txt" hashes "|C:\A\X|C:\A\f.txt". Sizes and dates play no part, so editing a
    ''' file inside the folder leaves the checksum unchanged.
    ''' </summary>
    Private Function generateDirChecksum(ByVal path As String) As String
        Dim dirList As String()
        Dim fileList As String()
        Dim dirListConcat As String = ""
        Dim fileListConcat As String = ""

        dirList = Directory.GetDirectories(path)
        For Each directoryPath As String In dirList
            dirListConcat = dirListConcat & "|" & directoryPath
        Next

        fileList = Directory.GetFiles(path)
        For Each filePath As String In fileList
            fileListConcat = fileListConcat & "|" & filePath
        Next

        ' The two joined name lists feed the hash, so any folder or file added, removed or renamed
        ' changes the checksum.
        Return generateMD5(dirListConcat & fileListConcat)

    End Function

    ''' <summary>
    ''' The transaction is kept in transactionGlobal, and commitTransaction commits that object, so
    ''' each commit needs a matching begin on connGlobal before it.
    ''' </summary>
    Private Sub beginTransaction()
        transactionGlobal = connGlobal.BeginTransaction()
    End Sub

    Private Sub commitTransaction()
        transactionGlobal.Commit()
    End Sub

    'the directory row of a path (stored lowercased); dirId is -1 where there is none
    Private Function getDirectoryIndexByPath(ByVal path As String, ByVal conn As SQLiteConnection, ByVal cmd As SQLiteCommand) As DirectoryIndex
        Dim dirIndex As New DirectoryIndex
        dirIndex.dirId = -1

        ' The command passed in is replaced by a new one from conn, which is disposed here; the
        ' caller's command object is never used.
        cmd = conn.CreateCommand()
        cmd.CommandText = "SELECT dir_id, dir_checksum, dir_initial_index_complete, dir_last_index_date, dir_length_in_bytes, dir_file_count, dir_folder_count FROM directory WHERE dir_path = @dirPath"
        cmd.Parameters.AddWithValue("@dirPath", path.ToLower)
        Dim readDir As SQLiteDataReader = cmd.ExecuteReader
        ' With no row, dirId stays -1 and the other fields keep their defaults.
        If readDir.Read() Then
            dirIndex.dirId = CLng(readDir.Item("dir_id"))
            dirIndex.dirChecksum = CStr(readDir.Item("dir_checksum"))
            dirIndex.dirInitialIndexComplete = CStr(readDir.Item("dir_initial_index_complete"))
            'the '' written by createDirectory means never indexed
            If Not CStr(readDir.Item("dir_last_index_date")).Equals("") Then
                ' The format must match the one updateDirectory writes, or ParseExact throws.
                dirIndex.dirLastIndexDate = Date.ParseExact(CStr(readDir.Item("dir_last_index_date")), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            End If
            dirIndex.dirLengthInBytes = CLng(readDir.Item("dir_length_in_bytes"))
            dirIndex.dirFileCount = CLng(readDir.Item("dir_file_count"))
            dirIndex.dirFolderCount = CLng(readDir.Item("dir_folder_count"))
        End If
        readDir.Close()
        cmd.Dispose()

        Return dirIndex
    End Function

    'save a folder's checksum, index date and totals, and mark its index complete
    Private Sub updateDirectory(ByVal dirId As Long, ByVal dirChecksum As String, ByVal lastIndexDate As Date, ByVal lengthInBytes As Long, ByVal fileCount As Long, ByVal folderCount As Long)
        cmdGlobal = connGlobal.CreateCommand()
        ' Setting dir_initial_index_complete to Y is what makes loadDrives show a root as "Last
        ' Indexed".
        cmdGlobal.CommandText = "UPDATE directory SET dir_checksum = @dirChecksum, dir_initial_index_complete = 'Y', dir_last_index_date = @lastIndexDate, dir_length_in_bytes = @lengthInBytes, dir_file_count = @fileCount, dir_folder_count = @folderCount WHERE dir_id = @dirId"
        cmdGlobal.Parameters.AddWithValue("@dirChecksum", dirChecksum)
        cmdGlobal.Parameters.AddWithValue("@lastIndexDate", lastIndexDate.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
        cmdGlobal.Parameters.AddWithValue("@lengthInBytes", lengthInBytes)
        cmdGlobal.Parameters.AddWithValue("@fileCount", fileCount)
        cmdGlobal.Parameters.AddWithValue("@folderCount", folderCount)
        cmdGlobal.Parameters.AddWithValue("@dirId", dirId)
        cmdGlobal.ExecuteNonQuery()
        cmdGlobal.Parameters.Clear()

        dbModificationsCount += 1
    End Sub

    'remove the subfolders of a folder that are gone from disk, with their subtrees and files
    Private Sub removeDeletedDirs(ByVal fatherId As Long, ByVal directoryList As String())
        ' Disk paths are lowercased to compare with stored paths, and a stored child no longer on
        ' disk goes into deletedDirs.
        Dim existingDirs As New List(Of String)
        Dim deletedDirs As New List(Of String)
        For Each directoryPath As String In directoryList
            existingDirs.Add(directoryPath.ToLower)
        Next

        cmdGlobal = connGlobal.CreateCommand()
        cmdGlobal.CommandText = "SELECT dir_path FROM directory WHERE father_dir_id = @fatherId"
        cmdGlobal.Parameters.AddWithValue("@fatherId", fatherId)
        Dim readDirs As SQLiteDataReader = cmdGlobal.ExecuteReader
        While readDirs.Read()
            If Not existingDirs.Contains(CStr(readDirs.Item("dir_path"))) Then deletedDirs.Add(CStr(readDirs.Item("dir_path")))
        End While
        ' The reader is closed before the deletes run through the same command variable.
        readDirs.Close()

        For Each deletedDir As String In deletedDirs
            cmdGlobal = connGlobal.CreateCommand()
            ' Matching the exact path, or the path plus a separator, through substr rather than
            ' LIKE removes "c:\foo" and "c:\foo\bar" but not "c:\foobar", and treats % and _ in
            ' names as plain characters. File rows go first because the second statement removes
            ' the directory rows they are matched through.
            cmdGlobal.CommandText = "DELETE FROM file WHERE dir_id IN (SELECT dir_id FROM directory WHERE dir_path = @dirPath OR substr(dir_path, 1, length(@subPath)) = @subPath);" & _
                "DELETE FROM directory WHERE dir_path = @dirPath OR substr(dir_path, 1, length(@subPath)) = @subPath"
            cmdGlobal.Parameters.AddWithValue("@dirPath", deletedDir)
            cmdGlobal.Parameters.AddWithValue("@subPath", deletedDir & Path.DirectorySeparatorChar)
            cmdGlobal.ExecuteNonQuery()
            cmdGlobal.Parameters.Clear()
            ' Each deleted folder counts as one change, whatever the number of rows removed.
            dbModificationsCount += 1
        Next
    End Sub

    'replace the file rows of a folder
    Private Sub updateFiles(ByVal dirId As Long, ByVal fileList As String())
        ' Every file row of the folder is deleted and the current list reinserted, so changed
        ' sizes and dates are picked up along with added and removed files.
        cmdGlobal = connGlobal.CreateCommand()
        cmdGlobal.CommandText = "DELETE FROM file WHERE dir_id = @dirId"
        cmdGlobal.Parameters.AddWithValue("@dirId", dirId)
        cmdGlobal.ExecuteNonQuery()
        cmdGlobal.Parameters.Clear()
        dbModificationsCount += 1

        insertFiles(dirId, "", fileList)
    End Sub

    'bytes, files and folders directly in a folder, in that order
    Private Function getDirectoryInfoTopDirectoryOnly(ByVal path As String) As Long()
        ' Two files of 40 and 60 bytes and three subfolders, for example, give {100, 2, 3}.
        Dim dirInfo() As Long = {0, 0, 0}
        For Each filePath As String In Directory.GetFiles(path)
            dirInfo(0) += New FileInfo(filePath).Length
            dirInfo(1) += 1
        Next
        dirInfo(2) = Directory.GetDirectories(path).Length
        Return dirInfo
    End Function

    'add a folder's whole subtree (bytes, files, folders) into dirLengthInBytes, dirFileCount and dirFolderCount
    Private Sub getDirectoryInfoAllSubdirs(ByVal path As String)
        ' Callers must zero the three fields first, as indexFiles does; a subfolder that denies
        ' access is left out of the totals.
        Dim dirInfo() As Long = getDirectoryInfoTopDirectoryOnly(path)
        dirLengthInBytes += dirInfo(0)
        dirFileCount += dirInfo(1)
        dirFolderCount += dirInfo(2)
        For Each directoryPath As String In Directory.GetDirectories(path)
            Try
                getDirectoryInfoAllSubdirs(directoryPath)
            Catch ex As UnauthorizedAccessException

            End Try
        Next
    End Sub

    'the totals stored for a folder's direct subfolders (bytes, files, folders)
    Private Function getDirLengthInfoFromDb(ByVal dirId As Long) As Long()
        cmdGlobal = connGlobal.CreateCommand()
        ' ifnull turns the null sum of a folder with no child rows into 0, so a leaf folder gets
        ' {0, 0, 0}.
        cmdGlobal.CommandText = "SELECT ifnull(sum(dir_length_in_bytes), 0), ifnull(sum(dir_file_count), 0), ifnull(sum(dir_folder_count), 0) FROM directory WHERE father_dir_id = @fatherId"
        cmdGlobal.Parameters.AddWithValue("@fatherId", dirId)
        Dim readTotals As SQLiteDataReader = cmdGlobal.ExecuteReader
        readTotals.Read()
        Dim dirInfo() As Long = {CLng(readTotals.Item(0)), CLng(readTotals.Item(1)), CLng(readTotals.Item(2))}
        readTotals.Close()
        cmdGlobal.Parameters.Clear()
        Return dirInfo
    End Function

    'the startup shortcut, in the user's Startup folder
    Private Function startupShortcutPath() As String
        ' CreateObject binds late, so SpecialFolders resolves at run time; the shortcut name is
        ' fixed, so creating and removing agree on the same file.
        Dim wshShell As Object = CreateObject("WScript.Shell")
        Return Path.Combine(wshShell.SpecialFolders("Startup"), "PCSearch.lnk")
    End Function

    'a shortcut that starts the program minimized when the user logs on, so indexing goes on
    Private Sub createStartupShortcut()
        Try
            ' Nothing is written until Save, which stores the target, the -minimized argument and
            ' the working directory.
            Dim wshShell As Object = CreateObject("WScript.Shell")
            Dim startupShortcut As Object = wshShell.CreateShortcut(startupShortcutPath())
            startupShortcut.TargetPath = Application.ExecutablePath
            startupShortcut.Arguments = "-minimized"
            startupShortcut.WorkingDirectory = Application.StartupPath
            startupShortcut.Save()
        Catch ex As Exception
            showError("Error when trying to create the startup shortcut: " & ControlChars.Cr & ControlChars.Cr & ex.Message)
        End Try
    End Sub

    Private Sub removeStartupShortcut()
        Try
            ' File.Delete raises no error when the shortcut does not exist, so stopping while no
            ' shortcut was made shows no error.
            File.Delete(startupShortcutPath())
        Catch ex As Exception
            showError("Error when trying to remove the startup shortcut: " & ControlChars.Cr & ControlChars.Cr & ex.Message)
        End Try
    End Sub


End Class

'a row of the directory table
Public Class DirectoryIndex
    ''' <summary>
    ''' -1 marks a path with no row, as set by getDirectoryIndexByPath.
    ''' </summary>
    Public dirId As Long
    Public dirChecksum As String
    Public dirInitialIndexComplete As String
    ''' <summary>
    ''' Stays at the default Date value while the row's date is still empty.
    ''' </summary>
    Public dirLastIndexDate As Date
    Public dirLengthInBytes As Long
    Public dirFileCount As Long
    Public dirFolderCount As Long
End Class
