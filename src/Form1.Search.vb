Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'my functions

    'show an error message box
    Public Sub showError(ByVal errorMessage As String)
        MsgBox(errorMessage, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
    End Sub

    'set a control's text (the index thread calls this through Invoke)
    Public Sub displayProgress(ByVal myControl As Control, ByVal myText As String)
        myControl.Text = myText
    End Sub

    Private Sub ButtonFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFolder.Click
        If Me.FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            Me.ComboBoxFolder.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub ButtonStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStop.Click
        stopSearch = True
    End Sub

    Private Sub ButtonSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click
        Dim searchFolderPath As String = Me.ComboBoxFolder.Text.Trim
        If searchFolderPath.Equals("") Then
            MsgBox("Please select a folder", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If Not Directory.Exists(searchFolderPath) Then
            MsgBox("The folder does not exist: " & searchFolderPath, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If Me.ComboBoxFilename.Text.Trim.Equals("") Then Me.ComboBoxFilename.Text = "*.*"

        'keep the folder, name and text at the top of their history
        addToHistory(Me.ComboBoxFolder, searchFolderPath)
        addToHistory(Me.ComboBoxFilename, Me.ComboBoxFilename.Text.Trim)
        If Not Me.ComboBoxText.Text.Equals("") Then addToHistory(Me.ComboBoxText, Me.ComboBoxText.Text)

        stopSearch = False
        countFilesSearched = 0
        countFoldersSearched = 0
        countFilesFound = 0
        'new results are listed in the order they are found
        m_SortingColumn = Nothing
        Me.ListViewResults.ListViewItemSorter = Nothing
        Me.ListViewResults.Items.Clear()
        Me.LabelFoundCount.Text = "0 files found"
        Me.PictureBoxFound.Visible = False
        Me.PictureBoxNotFound.Visible = False
        Me.PictureBoxScanning.Visible = True
        Me.ButtonSearch.Visible = False
        Me.ButtonStop.Visible = True

        searchFolder(searchFolderPath, wildcardToRegex(Me.ComboBoxFilename.Text.Trim))

        Me.ButtonStop.Visible = False
        Me.ButtonSearch.Visible = True
        Me.PictureBoxScanning.Visible = False
        Me.PictureBoxFound.Visible = countFilesFound > 0
        Me.PictureBoxNotFound.Visible = countFilesFound = 0
        Me.LabelSearchProgress.Text = IIf(stopSearch, "Search stopped: ", "Search finished: ") & countFilesSearched & " files in " & countFoldersSearched & " folders searched"
    End Sub

    'search a folder (and its subfolders when chosen), listing each file that meets every criterion
    Private Sub searchFolder(ByVal folderPath As String, ByVal fileNamePattern As Regex)
        Dim fileList As String()
        Try
            fileList = Directory.GetFiles(folderPath)
        Catch ex As Exception
            'a folder that may not be read is skipped
            Exit Sub
        End Try
        countFoldersSearched += 1
        Me.LabelSearchProgress.Text = "Searching: " & folderPath
        Application.DoEvents()

        For Each filePath As String In fileList
            If stopSearch Then Exit Sub
            countFilesSearched += 1
            Try
                Dim theFile As New FileInfo(filePath)
                If fileNamePattern.IsMatch(theFile.Name) AndAlso isValidForAdditionalCriteria(theFile) AndAlso fileHoldsText(theFile) Then
                    addSearchResult(theFile)
                    If Me.CheckBoxStopWhenFound.Checked AndAlso countFilesFound >= Val(Me.TextBoxStopWhenFound.Text) Then stopSearch = True
                End If
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            If countFilesSearched Mod 20 = 0 Then Application.DoEvents()
        Next

        If Me.CheckBoxSubdir.Checked Then
            For Each subFolderPath As String In Directory.GetDirectories(folderPath)
                If stopSearch Then Exit Sub
                searchFolder(subFolderPath, fileNamePattern)
            Next
        End If
    End Sub

    'a wildcard file name (* and ?) as a pattern that ignores case, as on Windows; "*.*" is every file
    Private Function wildcardToRegex(ByVal wildcard As String) As Regex
        If wildcard.Equals("*.*") Then wildcard = "*"
        Return New Regex("^" & Regex.Escape(wildcard).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
    End Function

    'true when no text is searched for, or when the file may be searched and its content holds the text
    Private Function fileHoldsText(ByVal theFile As FileInfo) As Boolean
        Dim searchText As String = Me.ComboBoxText.Text
        If searchText.Equals("") Then Return True
        If Me.CheckBoxFileExtensions.Checked AndAlso Not Me.ListBoxFileExtensions.Items.Contains(theFile.Extension.ToLower) Then Return False
        If Me.CheckBoxMaxFilesize.Checked AndAlso theFile.Length > Val(Me.TextBoxMaxFilesize.Text) * 1048576 Then Return False

        Dim fileContent As String = File.ReadAllText(theFile.FullName)
        If Me.CheckBoxCaseSensitive.Checked Then
            Return fileContent.Contains(searchText)
        End If
        Return fileContent.IndexOf(searchText, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    'list a found file: name, folder, size and date modified, with its type's icon
    Private Sub addSearchResult(ByVal theFile As FileInfo)
        Dim resultItem As New ListViewItem(theFile.Name, getIconKey(theFile))
        resultItem.SubItems.Add(theFile.DirectoryName)
        'sizes and dates keep their values in Tag, so they sort as numbers and dates
        resultItem.SubItems.Add(Format(Math.Ceiling(theFile.Length / 1024), "#,##0") & " KB").Tag = theFile.Length
        resultItem.SubItems.Add(theFile.LastWriteTime.ToString("g")).Tag = theFile.LastWriteTime
        Me.ListViewResults.Items.Add(resultItem)
        countFilesFound += 1
        Me.LabelFoundCount.Text = countFilesFound & " files found"
    End Sub

    'the ImageListIcons key of a file type's icon, extracted once per type; "general" where none comes back
    Private Function getIconKey(ByVal theFile As FileInfo) As String
        Dim iconKey As String = theFile.Extension.ToLower
        If iconKeyArray IsNot Nothing AndAlso Array.IndexOf(iconKeyArray, iconKey) >= 0 Then Return iconKey

        Dim iconIndex As Integer = 0
        Dim iconHandle As IntPtr = ExtractAssociatedIcon(IntPtr.Zero, theFile.FullName, iconIndex)
        If iconHandle = IntPtr.Zero Then Return "general"
        Me.ImageListIcons.Images.Add(iconKey, Icon.FromHandle(iconHandle))
        DestroyIcon(iconHandle)
        If iconKeyArray Is Nothing Then
            iconKeyArray = {iconKey}
        Else
            ReDim Preserve iconKeyArray(iconKeyArray.Length)
            iconKeyArray(iconKeyArray.Length - 1) = iconKey
        End If
        Return iconKey
    End Function

    'put a value at the top of a combo box's history, without repeats
    Private Sub addToHistory(ByVal historyBox As ComboBox, ByVal value As String)
        For index As Integer = historyBox.Items.Count - 1 To 0 Step -1
            If CStr(historyBox.Items(index)).ToLower.Equals(value.ToLower) Then historyBox.Items.RemoveAt(index)
        Next
        historyBox.Items.Insert(0, value)
        historyBox.Text = value
    End Sub

    'a click on a column header sorts by it; a second click on the same column reverses the order
    Private Sub ListViewResults_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListViewResults.ColumnClick
        Dim sortOrder As SortOrder = SortOrder.Ascending
        If Me.ListViewResults.Columns(e.Column) Is m_SortingColumn AndAlso CType(Me.ListViewResults.ListViewItemSorter, ListViewItemComparer).sortOrder = SortOrder.Ascending Then
            sortOrder = SortOrder.Descending
        End If
        m_SortingColumn = Me.ListViewResults.Columns(e.Column)
        Me.ListViewResults.ListViewItemSorter = New ListViewItemComparer(e.Column, sortOrder)
        Me.ListViewResults.Sort()
    End Sub

    Private Sub ContextMenuOpenFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpenFile.Click
        If Me.ListViewResults.SelectedItems.Count = 0 Then Exit Sub
        Dim itemSelected As System.Windows.Forms.ListViewItem = Me.ListViewResults.SelectedItems(0)
        Dim myFile As String = Path.Combine(itemSelected.SubItems(1).Text, itemSelected.Text)
        Try
            'the file opens with the program its type is associated with
            Process.Start(myFile)
        Catch ex As Exception
            showError("Error when trying to open the file:" & myFile & vbCr & vbCr & ex.Message)
        End Try
    End Sub

    'read configuration file
    Private Sub LoadConfig()
        Try
            'read additional config values
            Dim configProperty As String
            Dim configPropertyArray() As String

            'change to config directory
            ChDir(configFilePath)

            'the config's lists replace those shown, so a reload (Restore defaults) adds no stale entries
            Me.ComboBoxFolder.Items.Clear()
            Me.ComboBoxFilename.Items.Clear()
            Me.ComboBoxText.Items.Clear()
            Me.ListBoxFileExtensions.Items.Clear()

            'add text to the combo boxes from last run
            configPropertyArray = getMultipleConfigProperties("[last folders]", "[/last folders]", configFilename)
            For Each folder As String In configPropertyArray
                ' An entry saved as exactly the sentinel text is dropped on reload, and an entry
                ' equal to the section's end tag would end the section early.
                If Not folder.Equals("++dummy++") Then
                    Me.ComboBoxFolder.Items.Add(folder)
                End If
            Next

            configPropertyArray = getMultipleConfigProperties("[last filenames]", "[/last filenames]", configFilename)
            For Each file As String In configPropertyArray
                If Not file.Equals("++dummy++") Then
                    Me.ComboBoxFilename.Items.Add(file)
                End If
            Next

            configPropertyArray = getMultipleConfigProperties("[last text in files]", "[/last text in files]", configFilename)
            For Each text As String In configPropertyArray
                If Not text.Equals("++dummy++") Then
                    Me.ComboBoxText.Items.Add(text)
                End If
            Next

            '[Search Only These File Extensions]
            configProperty = getSingleConfigProperty("[search only these file extensions]", configFilename)
            If Not configProperty.Equals("++dummy++") Then
                ' The reader lowercases values, so the "Y" written by saveConfig arrives as "y".
                ' Any other value unchecks the box.
                If configProperty.Equals("y") Then
                    CheckBoxFileExtensions.Checked = True
                Else
                    CheckBoxFileExtensions.Checked = False
                End If
            End If
            '[file extensions to search]
            configPropertyArray = getMultipleConfigProperties("[file extensions to search]", "[/file extensions to search]", configFilename)
            For Each fileExtension As String In configPropertyArray
                If Not fileExtension.Equals("++dummy++") Then
                    addFileExtension(fileExtension)
                End If
            Next

            '[Enable Max Filesize For Text Search]
            configProperty = getSingleConfigProperty("[enable max filesize for text search]", configFilename)
            If Not configProperty.Equals("++dummy++") Then
                If configProperty.Equals("y") Then
                    CheckBoxMaxFilesize.Checked = True
                Else
                    CheckBoxMaxFilesize.Checked = False
                End If
            End If
            '[Max Filesize For Text Search MB]
            configProperty = getSingleConfigProperty("[max filesize for text search mb]", configFilename)
            If Not configProperty.Equals("++dummy++") Then
                ' A value CDbl cannot parse throws here. The Catch below reports it, and every
                ' setting read after this point keeps its default. Values below 1 become 25, the
                ' same rule saveConfig applies.
                If configProperty.Equals("") Or CDbl(configProperty) < 1 Then
                    TextBoxMaxFilesize.Text = 25
                Else
                    TextBoxMaxFilesize.Text = configProperty
                End If
            End If

            '[Enable Stop When Found]
            configProperty = getSingleConfigProperty("[enable stop when found]", configFilename)
            If Not configProperty.Equals("++dummy++") Then
                If configProperty.Equals("y") Then
                    CheckBoxStopWhenFound.Checked = True
                Else
                    CheckBoxStopWhenFound.Checked = False
                End If
            End If
            '[Stop When Found]
            configProperty = getSingleConfigProperty("[stop when found]", configFilename)
            If Not configProperty.Equals("++dummy++") Then
                ' Same rule as the max filesize value: below 1 becomes 25, and an unparsable value
                ' throws, which the outer Catch reports.
                If configProperty.Equals("") Or CDbl(configProperty) < 1 Then
                    TextBoxStopWhenFound.Text = "25"
                Else
                    TextBoxStopWhenFound.Text = configProperty
                End If
            End If
        Catch ex As Exception
            showError("Error when trying to read the configuration file (Function: LoadConfig): " & vbCr & vbCr & ex.Message)
        End Try
    End Sub

    'return configuration properties from a multi-line (ex:[a][/a]) section of configuration file (or an array with only "++dummy++" if property dosen't exist)
    Private Function getMultipleConfigProperties(ByVal startTag As String, ByVal endTag As String, ByVal configFilename As String) As String()
        Dim mycounter As Integer = 0
        ' The array starts as the single sentinel "++dummy++". A missing section or a read error
        ' returns just that one element, and every caller skips it. ReDim Preserve overwrites
        ' index 0 with the first real value.
        Dim configPropertyArray(0) As String
        configPropertyArray(0) = "++dummy++"
        'don't use Application.StartupPath since it can change when using the set current folder dialog
        Dim fs As FileStream = Nothing
        Try
            fs = New FileStream(configFilename, FileMode.Open, FileAccess.Read)
            Dim sr As StreamReader = New StreamReader(fs)
            startTag = startTag.ToLower
            endTag = endTag.ToLower
            sr.BaseStream.Seek(0, SeekOrigin.Begin)
            Dim lineRead As String
            While sr.Peek() > -1
                lineRead = sr.ReadLine()
                ' Values come back trimmed and lowercased, so saved folders, file names and search
                ' text reload in lowercase. Tags match whatever case saveConfig wrote.
                lineRead = lineRead.ToLower().Trim()
                If lineRead.Equals(startTag) Then
                    'go to the next line
                    Do Until lineRead.Equals(endTag)
                        lineRead = sr.ReadLine()
                        lineRead = lineRead.ToLower().Trim()
                        If Not String.IsNullOrEmpty(lineRead) Then
                            If Not lineRead.Equals(endTag) Then
                                'menu item
                                ReDim Preserve configPropertyArray(mycounter)
                                configPropertyArray(mycounter) = lineRead
                                mycounter = mycounter + 1
                            End If
                        End If
                    Loop
                End If
            End While
            sr.Close()
            fs.Close()

        Catch ex As Exception
            'a read that fails part way still releases the file
            If fs IsNot Nothing Then fs.Close()
            showError("Error when trying to read the configuration file: " & vbCr & vbCr & ex.Message)
        End Try
        'return array
        Return configPropertyArray
    End Function

    'return a configuration single value that follows a start tag
    Private Function getSingleConfigProperty(ByVal startTag As String, ByVal configFilename As String) As String
        Dim returnValue As String = "++dummy++"
        'don't use Application.StartupPath since it can change when using the set current folder dialog
        Dim fs As FileStream = Nothing
        Try
            fs = New FileStream(configFilename, FileMode.Open, FileAccess.Read)
            Dim sr As StreamReader = New StreamReader(fs)
            sr.BaseStream.Seek(0, SeekOrigin.Begin)
            Dim lineRead As String

            While sr.Peek() > -1
                lineRead = sr.ReadLine()
                lineRead = lineRead.ToLower().Trim()

                ' startTag is not lowercased here, unlike getMultipleConfigProperties, so callers
                ' must pass the tag in lowercase or it never matches. The loop reads to the end of
                ' the file, so a later copy of a tag overrides an earlier one.
                If lineRead.Equals(startTag) Then
                    'next line must have a value
                    lineRead = sr.ReadLine()
                    lineRead = lineRead.ToLower().Trim()
                    ' A blank line after the tag leaves the previous value (or the sentinel) in
                    ' place, so this function never returns an empty string.
                    If Not String.IsNullOrEmpty(lineRead) Then
                        'store the single property
                        returnValue = lineRead
                    End If
                End If

            End While
            sr.Close()
            fs.Close()

        Catch ex As Exception
            'a read that fails part way still releases the file
            If fs IsNot Nothing Then fs.Close()
            showError("Error when trying to read the configuration file: " & vbCr & vbCr & ex.Message)
        End Try
        'return value
        Return returnValue
    End Function


    'save last used options to the configuration file
    Private Sub saveConfig()
        'create the file if it does not exist
        'create the stream writer
        Dim fs As FileStream
        Dim sw As StreamWriter
        ChDir(configFilePath)
        Try
            ' FileMode.Create replaces the whole file on every save, so every setting must be
            ' written here or it is lost.
            fs = New FileStream(configFilename, FileMode.Create, FileAccess.Write)
            sw = New StreamWriter(fs)
            'write [Last Folders]
            sw.WriteLine("[Last Folders]")
            For Each folder As String In Me.ComboBoxFolder.Items
                sw.WriteLine(folder)
            Next
            sw.WriteLine("[/Last Folders]")
            sw.WriteLine("")

            'write [Last Filenames]
            sw.WriteLine("[Last Filenames]")
            For Each file As String In Me.ComboBoxFilename.Items
                sw.WriteLine(file)
            Next
            sw.WriteLine("[/Last Filenames]")
            sw.WriteLine("")

            'write [Last Text In Files]
            sw.WriteLine("[Last Text In Files]")
            For Each text As String In Me.ComboBoxText.Items
                sw.WriteLine(text)
            Next
            sw.WriteLine("[/Last Text In Files]")
            sw.WriteLine("")

            '[Search Only These File Extensions]
            sw.WriteLine("[Search Only These File Extensions]")
            If CheckBoxFileExtensions.Checked Then
                sw.WriteLine("Y")
            Else
                sw.WriteLine("N")
            End If
            sw.WriteLine("")

            '[File Extensions To Search]
            sw.WriteLine("[File Extensions To Search]")
            For Each fileExtension As String In Me.ListBoxFileExtensions.Items
                sw.WriteLine(fileExtension)
            Next
            sw.WriteLine("[/File Extensions To Search]")
            sw.WriteLine("")

            '[Enable Max Filesize For Text Search]
            sw.WriteLine("[Enable Max Filesize For Text Search]")
            If CheckBoxMaxFilesize.Checked Then
                sw.WriteLine("Y")
            Else
                sw.WriteLine("N")
            End If
            sw.WriteLine("")

            '[Max Filesize For Text Search MB]
            sw.WriteLine("[Max Filesize For Text Search MB]")
            If Me.TextBoxMaxFilesize.Text = "" Then
                Me.TextBoxMaxFilesize.Text = "25"
            End If
            ' Writes the same value the box shows, with anything below 1 replaced by 25. A
            ' non-numeric value makes CDbl throw, and the Catch skips the rest of the file.
            If CDbl(Me.TextBoxMaxFilesize.Text) < 1 Then
                Me.TextBoxMaxFilesize.Text = "25"
            End If
            sw.WriteLine(Me.TextBoxMaxFilesize.Text)
            sw.WriteLine("")

            '[Enable Stop When Found]
            sw.WriteLine("[Enable Stop When Found]")
            If CheckBoxStopWhenFound.Checked Then
                sw.WriteLine("Y")
            Else
                sw.WriteLine("N")
            End If
            sw.WriteLine("")

            '[Stop When Found]
            sw.WriteLine("[Stop When Found]")
            If Me.TextBoxStopWhenFound.Text = "" Then
                Me.TextBoxStopWhenFound.Text = "25"
            End If
            If CDbl(Me.TextBoxStopWhenFound.Text) < 1 Then
                Me.TextBoxStopWhenFound.Text = "25"
            End If
            sw.WriteLine(Me.TextBoxStopWhenFound.Text)
            sw.WriteLine("")

        Catch ex As Exception
            MsgBox("Error when trying to write the configuration file: " & vbCr & vbCr & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
        End Try
        'close files
        Try
            ' The writer is closed first so its buffer is flushed into the stream. If creating the
            ' stream failed, sw is Nothing, and the resulting exception is swallowed here.
            sw.Close()
            fs.Close()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' saveConfig reports its own errors, so this confirmation appears even after a failed
        ' save.
        saveConfig()
        MsgBox("Settings saved")
    End Sub

    Private Sub ButtonAddFileExtension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddFileExtension.Click
        Dim newExtension As String = Me.TextBoxAddFileExtension.Text.Trim.ToLower
        'check for dot
        If Not newExtension.StartsWith(".") Then
            ' This adds the dot before calling addFileExtension, so IndexOf below searches for the
            ' same lowercase string that was stored. An empty box becomes "." and gets the
            ' "Invalid" message, not the "Please enter" one.
            newExtension = "." & newExtension
        End If
        'add, but check for duplicates and validation first
        Dim result As Integer = addFileExtension(newExtension)
        If result > -1 Then
            'success
            'reset textbox
            Dim index As Integer = ListBoxFileExtensions.Items.IndexOf(newExtension)
            If index >= 0 Then
                'make sure the text on the list is selected
                Me.TextBoxAddFileExtension.Text = ""
                Me.ListBoxFileExtensions.SetSelected(index, True)
            End If
        Else
            'there was an error. No reporting is necessary, the function addFileExtension will do this
        End If
    End Sub

    'add file extension to listbox. Enforce validation
    Private Function addFileExtension(ByVal newExtension As String) As Integer
        ' One leading dot, then 1 to 20 ASCII letters or digits. ".txt" passes; ".tar.gz" and
        ' ".c++" do not.
        Dim rxFileExtension As Regex = New Regex("^\.{1}[a-zA-Z0-9]{1,20}$")
        Dim found As Boolean = False
        newExtension = newExtension.Trim.ToLower
        If String.IsNullOrEmpty(newExtension) Then
            MsgBox("Please enter a file extension (example: .txt)", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Return -1
        End If
        'check for dot
        If Not newExtension.StartsWith(".") Then
            newExtension = "." & newExtension
        End If
        'validate
        If Not rxFileExtension.IsMatch(newExtension) Then
            ' Extensions loaded from the configuration file also pass through here, so each
            ' invalid one shows its own message at startup.
            MsgBox("Invalid file extension (example: .txt)", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Return -1
        End If

        'check for duplicates
        For Each fileExtension As String In Me.ListBoxFileExtensions.Items
            If fileExtension.Equals(newExtension) Then
                found = True
                Exit For
            End If
        Next
        If Not found Then
            'add the extension
            Me.ListBoxFileExtensions.Items.Add(newExtension)
        Else
            'duplicate extension
            'no reporting is necessary
        End If
        ' A duplicate also returns 1, so the caller still selects the existing entry. The list
        ' keeps only lowercase, unique, dotted extensions, including those loaded from the
        ' configuration file.
        Return 1
    End Function

    Private Sub TextBoxAddFileExtension_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBoxAddFileExtension.MouseClick
        'check if the placeholder text is present, then erase it
        If Me.TextBoxAddFileExtension.Text = "enter extension" Then
            Me.TextBoxAddFileExtension.Text = ""
        End If
    End Sub

    Private Sub ButtonRemoveFileExtension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveFileExtension.Click
        'remove selected file extension from the listbox
        If Me.ListBoxFileExtensions.SelectedIndex < 0 Then
            MsgBox("Please select an extension to remove")
            Exit Sub
        End If
        Dim selectedIndex As Integer = Me.ListBoxFileExtensions.SelectedIndex
        Dim selectedValue As String = Me.ListBoxFileExtensions.Items(selectedIndex)
        ' Only OK removes the extension; Cancel or closing the box keeps it.
        Dim result As Boolean = MsgBox("Removing extension: " & selectedValue & " Are you sure?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok
        If result Then
            Me.ListBoxFileExtensions.Items.RemoveAt(selectedIndex)
            MsgBox("Extension removed")
        Else
            'do nothing
        End If
    End Sub


    Private Sub TextBoxStopWhenFound_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxStopWhenFound.TextChanged
        'allow only numeric characters
        validateTextBoxInput(Me.TextBoxStopWhenFound, "^[0-9]+$")
    End Sub

    'validate fieltype keyevents against a regex (if regex does not match, remove the last character input)
    Private Sub validateTextBoxInput(ByRef myTextBox As TextBox, ByVal regEx As String)
        Dim rxFieldType As Regex = New Regex(regEx)
        Dim textContent As String = myTextBox.Text
        ' The rejected character is taken to be the one just before the caret. For example, "12a"
        ' with the caret at 3 becomes "12" with the caret at 2.
        Dim curIndex As Integer = myTextBox.SelectionStart
        ' Setting Text below re-fires this check with the caret at 0; the rejected character is
        ' then taken to be the last one, so "12ab" becomes "12a" and then "12".
        If curIndex < 1 Then curIndex = textContent.Length
        If Not rxFieldType.IsMatch(textContent) Then
            If textContent.Length > 1 Then
                myTextBox.Text = textContent.Substring(0, curIndex - 1) & textContent.Substring(curIndex)
                myTextBox.Select(curIndex - 1, 0)
            Else
                ' A single invalid character, or empty text (which the pattern also rejects),
                ' leaves the box empty.
                myTextBox.Text = ""
            End If
        End If
    End Sub


    Private Sub TextBoxMaxFilesize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMaxFilesize.TextChanged
        'allow only numeric characters
        validateTextBoxInput(Me.TextBoxMaxFilesize, "^[0-9]+$")
    End Sub

    Private Sub CheckBoxDateModified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDateModified.CheckedChanged
        enableDisableDateModifiedOptions()
    End Sub

    Private Sub ComboBoxDateModified_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxDateModified.SelectedIndexChanged
        enableDisableDateModifiedOptions()
    End Sub

    'enable/disable "Date Modified" options
    Private Sub enableDisableDateModifiedOptions()
        If Me.CheckBoxDateModified.Checked Then
            Me.ComboBoxDateModified.Visible = True
            ' Index 5 is the specific date range, matching isValidForAdditionalCriteria.
            If Me.ComboBoxDateModified.SelectedIndex = 5 Then
                Me.LabelDateModifiedFrom.Visible = True
                Me.LabelDateModifiedTo.Visible = True
                Me.DateTimePickerDateModifiedFrom.Visible = True
                Me.DateTimePickerDateModifiedTo.Visible = True
                ' With the date range pickers shown, each file size control moves 36 pixels down
                ' (262 → 298, 297 → 333). The two "hidden" layouts must keep the same positions.
                Me.CheckBoxFileSize.Location = New Point(10, 298)
                Me.ComboBoxFilesizeChoose.Location = New Point(82, 296)
                Me.ComboBoxFilesizeEnter.Location = New Point(34, 333)
                Me.NumericUpDownFilesizeEnter.Location = New Point(121, 333)
                Me.ComboBoxFilesizeEnterSize.Location = New Point(181, 333)
            Else
                Me.LabelDateModifiedFrom.Visible = False
                Me.LabelDateModifiedTo.Visible = False
                Me.DateTimePickerDateModifiedFrom.Visible = False
                Me.DateTimePickerDateModifiedTo.Visible = False
                Me.CheckBoxFileSize.Location = New Point(10, 262)
                Me.ComboBoxFilesizeChoose.Location = New Point(82, 260)
                Me.ComboBoxFilesizeEnter.Location = New Point(34, 297)
                Me.NumericUpDownFilesizeEnter.Location = New Point(121, 297)
                Me.ComboBoxFilesizeEnterSize.Location = New Point(181, 297)
            End If
        Else
            Me.ComboBoxDateModified.Visible = False
            Me.LabelDateModifiedFrom.Visible = False
            Me.LabelDateModifiedTo.Visible = False
            Me.DateTimePickerDateModifiedFrom.Visible = False
            Me.DateTimePickerDateModifiedTo.Visible = False
            Me.CheckBoxFileSize.Location = New Point(10, 262)
            Me.ComboBoxFilesizeChoose.Location = New Point(82, 260)
            Me.ComboBoxFilesizeEnter.Location = New Point(34, 297)
            Me.NumericUpDownFilesizeEnter.Location = New Point(121, 297)
            Me.ComboBoxFilesizeEnterSize.Location = New Point(181, 297)
        End If
    End Sub

    Private Sub CheckBoxFileSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFileSize.CheckedChanged
        enableDisableFilesizeOptions()
    End Sub

    Private Sub ComboBoxFilesizeChoose_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFilesizeChoose.SelectedIndexChanged
        enableDisableFilesizeOptions()
    End Sub

    'enable/disable filesize options
    Private Sub enableDisableFilesizeOptions()
        If Me.CheckBoxFileSize.Checked Then
            Me.ComboBoxFilesizeChoose.Visible = True
            ' Index 4 is the specific file size, matching isValidForAdditionalCriteria.
            If Me.ComboBoxFilesizeChoose.SelectedIndex = 4 Then
                Me.ComboBoxFilesizeEnter.Visible = True
                Me.NumericUpDownFilesizeEnter.Visible = True
                Me.ComboBoxFilesizeEnterSize.Visible = True
            Else
                Me.ComboBoxFilesizeEnter.Visible = False
                Me.NumericUpDownFilesizeEnter.Visible = False
                Me.ComboBoxFilesizeEnterSize.Visible = False
            End If
        Else
            Me.ComboBoxFilesizeChoose.Visible = False
            Me.ComboBoxFilesizeEnter.Visible = False
            Me.NumericUpDownFilesizeEnter.Visible = False
            Me.ComboBoxFilesizeEnterSize.Visible = False
        End If
    End Sub

    'test if file is avalid search result according to the additional criteria
    Public Function isValidForAdditionalCriteria(ByVal theFile As FileInfo) As Boolean
        '[Date Modified]
        Dim dateTimeNow As Date = Date.Now
        Dim dateTimeFileModified As Date = theFile.LastWriteTime
        ' "This week" means the last 7 days counted from midnight today, not a calendar week. For
        ' example, on a Wednesday it reaches back to the previous Wednesday at 00:00.
        Dim startOfThisWeek As Date = dateTimeNow.Date.AddDays(-7)
        ' AddMonths clamps to the end of a shorter month: from March 31 it gives February 28 or
        ' 29.
        Dim startOfThisMonth As Date = dateTimeNow.Date.AddMonths(-1)
        Dim startOfThisYear As Date = dateTimeNow.Date.AddYears(-1)
        '[Filesize]
        Dim fileSizeEnteredMultipliedKB As Long
        Dim fileSizeActualInKB As Long

        'test file against each enabled criteria
        'test if file matches each criteria (if the file fails for the FIRST criteria that is triggered, it cannot match all of them)

        'test for [Date Modified]
        If Me.CheckBoxDateModified.Checked Then
            '[ComboBoxDateModified]
            If Me.ComboBoxDateModified.SelectedIndex = 1 Then
                'Today
                If dateTimeFileModified.Date < dateTimeNow.Date Or dateTimeFileModified.Date > dateTimeNow.Date Then
                    'file does not comply to criteria. 
                    Return False
                End If
            End If
            If Me.ComboBoxDateModified.SelectedIndex = 2 Then
                'This week
                If dateTimeFileModified.Date < startOfThisWeek.Date Then
                    'file does not comply to criteria. 
                    Return False
                End If
            End If
            If Me.ComboBoxDateModified.SelectedIndex = 3 Then
                'This month
                If dateTimeFileModified.Date < startOfThisMonth.Date Then
                    'file does not comply to criteria. 
                    Return False
                End If
            End If
            If Me.ComboBoxDateModified.SelectedIndex = 4 Then
                'This year
                If dateTimeFileModified.Date < startOfThisYear.Date Then
                    'file does not comply to criteria. 
                    Return False
                End If
            End If
            If Me.ComboBoxDateModified.SelectedIndex = 5 Then
                'Specific date range
                '[DateTimePickerDateModifiedFrom]
                '[DateTimePickerDateModifiedTo]
                ' Both ends are inclusive, and only the date part is compared, so times of day are
                ' ignored. If From is later than To, no file passes.
                If dateTimeFileModified.Date < Me.DateTimePickerDateModifiedFrom.Value.Date Or dateTimeFileModified.Date > Me.DateTimePickerDateModifiedTo.Value.Date Then
                    'file does not comply to criteria
                    Return False
                End If
            End If
        End If

        'test for [Filesize]
        If Me.CheckBoxFileSize.Checked Then
            '[ComboBoxFilesizeChoose]
            If Me.ComboBoxFilesizeChoose.SelectedIndex = 1 Then
                'Tiny (< 100 kb)
                If theFile.Length > 102400 Then
                    'file does not comply to criteria
                    Return False
                End If
            End If
            If Me.ComboBoxFilesizeChoose.SelectedIndex = 2 Then
                'Small  (< 1 mb)
                If theFile.Length > 1024000 Then
                    'file does not comply to criteria
                    Return False
                End If
            End If
            If Me.ComboBoxFilesizeChoose.SelectedIndex = 3 Then
                'Large (> 1 mb)
                If theFile.Length < 1024000 Then
                    'file does not comply to criteria
                    Return False
                End If
            End If
            If Me.ComboBoxFilesizeChoose.SelectedIndex = 4 Then
                'A comparison here mens multiplying the file size in bytes by 1024, or dividing the user entered value in kb by 1024
                'Specific file size
                'convert the filesize to kb since this is the value that can be user set
                fileSizeActualInKB = theFile.Length / 1024
                If Me.ComboBoxFilesizeEnterSize.SelectedIndex = 0 Then
                    'kb
                    fileSizeEnteredMultipliedKB = Convert.ToInt64(Me.NumericUpDownFilesizeEnter.Value)
                Else
                    'mb
                    fileSizeEnteredMultipliedKB = Convert.ToInt64(Me.NumericUpDownFilesizeEnter.Value * 1000)
                End If
                If Me.ComboBoxFilesizeEnter.SelectedIndex = 0 Then
                    'less than
                    If fileSizeActualInKB < fileSizeEnteredMultipliedKB Then
                        'file does not comply to criteria
                        Return False
                    End If
                End If
                If Me.ComboBoxFilesizeEnter.SelectedIndex = 1 Then
                    'greater than
                    If fileSizeActualInKB > fileSizeEnteredMultipliedKB Then
                        'file does not comply to criteria
                        Return False
                    End If
                End If
            End If
        End If

        'no enabled criterion rejected the file (or none is enabled), so it complies
        Return True
    End Function



    Private Sub ListViewResults_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewResults.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' e.Location is relative to the list, which is the control the menu is shown against.
            Me.ContextMenuStripResults.Show(Me.ListViewResults, e.Location)
        End If
    End Sub

    Private Sub ContextMenuOpenFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpenFolder.Click
        If Me.ListViewResults.SelectedItems.Count = 0 Then Exit Sub
        Dim itemSelected As System.Windows.Forms.ListViewItem = Me.ListViewResults.SelectedItems(0)
        ' Column 1 holds the folder and column 0 the file name.
        Dim myPath As String = itemSelected.SubItems(1).Text
        Try
            ' Explorer is given the folder, not the file.
            If myPath.Length > 0 Then Process.Start("Explorer.exe", myPath)
        Catch ex As Exception
            showError("Error when trying to open Explorer.exe with path:" & myPath & vbCr & vbCr & ex.Message)
        End Try
    End Sub

    Private Sub ContextMenuCopyPath(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCopyPath.Click
        If Me.ListViewResults.SelectedItems.Count = 0 Then Exit Sub
        Dim itemSelected As System.Windows.Forms.ListViewItem = Me.ListViewResults.SelectedItems(0)
        Dim myPath As String = itemSelected.SubItems(1).Text
        Try
            ' Clipboard.SetText throws on an empty string, so the length check guards it.
            If myPath.Length > 0 Then Clipboard.SetText(myPath)
        Catch ex As Exception
            showError("Error when trying to copy the path:" & myPath & vbCr & vbCr & ex.Message)
        End Try
    End Sub

    'Windows explorer file properties (see http://www.vbforums.com/showthread.php?832-?-Showing-the-Properties-of-a-File )
    Private Shared Sub DisplayFileProperties(ByVal xFileName As String, ByVal hwnd As IntPtr)
        Dim Info As SHELLEXECUTEINFO = New SHELLEXECUTEINFO
        ' ShellExecuteEx rejects the structure unless cbSize holds its size.
        Info.cbSize = Marshal.SizeOf(Info)
        Info.lpFile = xFileName
        Info.nShow = SW_SHOW
        ' SEE_MASK_INVOKEIDLIST lets the shell resolve the "properties" verb through the file's
        ' context menu handlers.
        Info.fMask = SEE_MASK_INVOKEIDLIST
        Info.lpVerb = "properties"
        ' The window handle becomes the owner of the properties dialog.
        Info.hwnd = hwnd
        ShellExecute(Info)
    End Sub

    Private Sub ContextMenuShowProperties(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemProperties.Click
        If Me.ListViewResults.SelectedItems.Count = 0 Then Exit Sub
        Dim itemSelected As System.Windows.Forms.ListViewItem = Me.ListViewResults.SelectedItems(0)
        Dim myPath As String = itemSelected.SubItems(1).Text
        Dim myFilename As String = ListViewResults.SelectedItems(0).Text
        Try
            ' And evaluates both sides; both lengths are plain property reads.
            If myFilename.Length > 0 And myPath.Length > 0 Then DisplayFileProperties(myPath & "\" & myFilename, Me.Handle)
        Catch ex As Exception
            showError("Error when trying to open file properties: " & vbCr & vbCr & ex.Message)
        End Try
    End Sub


    Private Sub clearTextBoxFind(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripTextBoxFind.Click
        Me.ToolStripTextBoxFind.Text = ""
    End Sub

    Private Sub setFindTextDefault(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFind.DropDownOpened
        ' This is the same placeholder text that clearTextBoxFind erases.
        Me.ToolStripTextBoxFind.Text = "Enter file name"
    End Sub

    'findInList: select the first result whose file name contains the entered text
    Private Sub findInList(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBoxFind.KeyDown
        If e.KeyCode = Keys.Enter Then
            'trim the text
            Me.ToolStripTextBoxFind.Text = Me.ToolStripTextBoxFind.Text.Trim
            If Me.ToolStripTextBoxFind.Text <> "" Then
                Dim currentResultFileName As String
                For Each item As System.Windows.Forms.ListViewItem In Me.ListViewResults.Items
                    'only check file name (first column)
                    currentResultFileName = item.SubItems(0).Text
                    'looking for what user types into the box
                    If currentResultFileName.ToLower.Contains(Me.ToolStripTextBoxFind.Text.ToLower) Then
                        'found
                        'highlight this item and show this first
                        item.Selected = True
                        item.Focused = True
                        item.EnsureVisible()
                        'close contextmenustrip
                        Me.ContextMenuStripResults.Close()
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub

    'generate an MD5 hash
    Private Function generateMD5(ByVal sourceText As String) As String
        ' Step 1, generate array of bytes from source text
        Dim ByteSourceText As Byte() = New UTF8Encoding().GetBytes(sourceText)

        ' Step 2, instantiate MD5CryptoServiceProvider, 
        ' this would compute the 128 bit hash
        Dim hashProvider As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()

        ' Step 3, Compute the hash
        Dim ByteHash As Byte() = hashProvider.ComputeHash(ByteSourceText)

        ' Step 4, Convert the byteHash to a base 16 string

        Return BitConverter.ToString(ByteHash).Replace("-", "")
    End Function

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://www.softwarehome.example/check_updates.php?app_version=1.5.0")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start("http://www.softwarehome.example/faq.php")
    End Sub
End Class

'sorts the results by one column; sizes and dates by the values kept in their Tag
Public Class ListViewItemComparer
    Implements IComparer

    Public sortColumn As Integer
    Public sortOrder As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        sortColumn = column
        sortOrder = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim subItemX As ListViewItem.ListViewSubItem = CType(x, ListViewItem).SubItems(sortColumn)
        Dim subItemY As ListViewItem.ListViewSubItem = CType(y, ListViewItem).SubItems(sortColumn)
        Dim result As Integer
        If subItemX.Tag IsNot Nothing Then
            result = CType(subItemX.Tag, IComparable).CompareTo(subItemY.Tag)
        Else
            result = String.Compare(subItemX.Text, subItemY.Text, True)
        End If
        If sortOrder = SortOrder.Descending Then result = -result
        Return result
    End Function
End Class
