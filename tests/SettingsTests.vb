''' <summary>
''' Tests the settings tab of Form1: extensions that are added and removed, number boxes that keep
''' digits only, saving and restoring the config file, and the date and size filters that show their
''' controls and limit a search. OpenSettings switches to the tab, AddExtension returns the messages
''' raised by one add, and Extensions reads the current list. Tests that pass the same config home
''' to two starts check that a saved config is read back on the next start.
''' </summary>
Public Class SettingsTests

    Private Function OpenSettings(Optional ByVal configHome As String = Nothing) As Form1
        Dim form As Form1 = OpenForm(configHome)
        form.TabControl1.SelectedTab = form.TabPage2
        ' DoEvents lets the form handle the tab switch before the caller uses the tab's controls.
        Application.DoEvents()
        Return form
    End Function

    Private Function AddExtension(ByVal form As Form1, ByVal extension As String) As List(Of String)
        form.TextBoxAddFileExtension.Text = extension
        Return AnswerMessageBoxes(Sub() form.ButtonAddFileExtension.PerformClick())
    End Function

    Private Function Extensions(ByVal form As Form1) As List(Of String)
        Return form.ListBoxFileExtensions.Items.Cast(Of String).ToList()
    End Function

    <Fact>
    Public Sub SaveSettingsWritesTheConfigThatTheNextStartLoads()
        Dim configHome As String = NewFolder()
        Dim form As Form1 = OpenSettings(configHome)
        ' "MD" is expected to be stored as ".md", with a leading dot and in lower case.
        AddExtension(form, "MD")
        form.CheckBoxStopWhenFound.Checked = True
        form.TextBoxStopWhenFound.Text = "40"
        form.CheckBoxMaxFilesize.Checked = False
        Assert.Equal({"Settings saved"}, AnswerMessageBoxes(Sub() form.Button1.PerformClick()))
        Dim saved As String = File.ReadAllText(form.configFilePath & "PCSearch.cfg")
        Assert.Contains(".md", saved)
        ' The saved file holds a bracketed section name followed on the next line by its value.
        Assert.Contains("[Stop When Found]" & Environment.NewLine & "40", saved)
        form.Close()

        ' A second start with the same config home must show the saved extension, stop count and
        ' size box.
        form = OpenForm(configHome)
        Try
            Assert.Contains(".md", Extensions(form))
            Assert.True(form.CheckBoxStopWhenFound.Checked)
            Assert.Equal("40", form.TextBoxStopWhenFound.Text)
            Assert.False(form.CheckBoxMaxFilesize.Checked)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RestoreDefaultsReplacesTheUsersSettingsWithTheShippedOnes()
        Dim form As Form1 = OpenSettings()
        Try
            AddExtension(form, ".md")
            form.ComboBoxFolder.Items.Add("/some/folder")
            ' With Cancel, Skip(1) allows the confirmation question but nothing after it, so no
            ' "Default settings loaded" follows and .md stays.
            Assert.Empty(AnswerMessageBoxes(Sub() form.Button3.PerformClick(), DialogResult.Cancel).Skip(1))
            Assert.Contains(".md", Extensions(form))

            ' With OK the user's settings are replaced: the extension list is back to the shipped
            ' one, the folder history is empty, and the user's config file matches the shipped
            ' PCSearch.cfg text for text.
            Dim messages As List(Of String) = AnswerMessageBoxes(Sub() form.Button3.PerformClick())
            Assert.Equal({"The current settings will be overwritten with the default settings", "Default settings loaded"}, messages)
            Assert.DoesNotContain(".md", Extensions(form))
            Assert.Contains(".txt", Extensions(form))
            Assert.Empty(form.ComboBoxFolder.Items)
            Assert.Equal(File.ReadAllText(Path.Combine(Application.StartupPath, "PCSearch.cfg")), File.ReadAllText(form.configFilePath & "PCSearch.cfg"))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AddAndRemoveFileExtensions()
        Dim form As Form1 = OpenSettings()
        Try
            Dim count As Integer = Extensions(form).Count
            ' " Md " is trimmed, given a dot and lowered; the box is cleared and the new entry is
            ' selected.
            Assert.Empty(AddExtension(form, " Md "))
            Assert.Contains(".md", Extensions(form))
            Assert.Equal("", form.TextBoxAddFileExtension.Text)
            Assert.Equal(".md", form.ListBoxFileExtensions.SelectedItem)
            ' Adding an extension that is already there raises no message and adds no second
            ' entry.
            Assert.Empty(AddExtension(form, ".md"))
            Assert.Equal(count + 1, Extensions(form).Count)
            ' An inner dot or an empty box is rejected with the same message, and the list stays
            ' at count + 1.
            Assert.Equal({"Invalid file extension (example: .txt)"}, AddExtension(form, "tar.gz"))
            Assert.Equal({"Invalid file extension (example: .txt)"}, AddExtension(form, ""))
            Assert.Equal(count + 1, Extensions(form).Count)

            'Remove asks first: Cancel keeps the extension, OK removes it
            form.ListBoxFileExtensions.SelectedItem = ".md"
            ' Cancel raises only the question; OK raises it again and then confirms the removal.
            Assert.Equal({"Removing extension: .md Are you sure?"}, AnswerMessageBoxes(Sub() form.ButtonRemoveFileExtension.PerformClick(), DialogResult.Cancel))
            Assert.Contains(".md", Extensions(form))
            Assert.Equal({"Removing extension: .md Are you sure?", "Extension removed"}, AnswerMessageBoxes(Sub() form.ButtonRemoveFileExtension.PerformClick()))
            Assert.DoesNotContain(".md", Extensions(form))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheNumberBoxesKeepDigitsOnly()
        Dim form As Form1 = OpenSettings()
        Try
            For Each numberBox As TextBox In {form.TextBoxMaxFilesize, form.TextBoxStopWhenFound}
                numberBox.Text = "1"
                numberBox.SelectionStart = 1
                ' Setting SelectedText at the caret inserts text as typing or pasting would; "x"
                ' is dropped, "2" is kept.
                numberBox.SelectedText = "x"
                Assert.Equal("1", numberBox.Text)
                numberBox.SelectedText = "2"
                Assert.Equal("12", numberBox.Text)
                'a paste of several other characters leaves the digits
                numberBox.SelectedText = "ab"
                Assert.Equal("12", numberBox.Text)
            Next
        Finally
            AnswerMessageBoxes(Sub() form.Close())
        End Try
    End Sub

    <Fact>
    Public Sub DateModifiedAndFileSizeShowTheirControlsAndLimitTheSearch()
        Dim folder As String = NewFolder()
        ' big.bin is 1,126,401 bytes, since the array bound is inclusive; old.txt is 1 byte dated
        ' 5 May 2001.
        File.WriteAllBytes(Path.Combine(folder, "big.bin"), New Byte(1100 * 1024) {})
        File.WriteAllText(Path.Combine(folder, "old.txt"), "x")
        File.SetLastWriteTime(Path.Combine(folder, "old.txt"), New Date(2001, 5, 5))
        Dim form As Form1 = OpenForm()
        Try
            form.ComboBoxFolder.Text = folder
            form.CheckBoxDateModified.Checked = True
            Assert.True(form.ComboBoxDateModified.Visible)
            Assert.False(form.DateTimePickerDateModifiedFrom.Visible)
            ' Index 5 shows the From picker, which moves the file-size box down to 298; hiding the
            ' date controls moves it back to 262.
            form.ComboBoxDateModified.SelectedIndex = 5
            Assert.True(form.DateTimePickerDateModifiedFrom.Visible)
            Assert.Equal(298, form.CheckBoxFileSize.Top)
            form.DateTimePickerDateModifiedFrom.Value = New Date(2001, 1, 1)
            form.DateTimePickerDateModifiedTo.Value = New Date(2001, 12, 31)
            AnswerMessageBoxes(Sub() form.ButtonSearch.PerformClick())
            ' The 2001 range keeps old.txt; big.bin was just written and falls outside it.
            Assert.Equal({"old.txt"}, form.ListViewResults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

            form.CheckBoxDateModified.Checked = False
            Assert.False(form.DateTimePickerDateModifiedFrom.Visible)
            Assert.Equal(262, form.CheckBoxFileSize.Top)
            form.CheckBoxFileSize.Checked = True
            form.ComboBoxFilesizeChoose.SelectedIndex = 4
            Assert.True(form.NumericUpDownFilesizeEnter.Visible)
            ' Index 4 shows the number box and index 1 hides it; index 1 keeps the 1-byte file and
            ' index 3 keeps the 1,126,401-byte one.
            form.ComboBoxFilesizeChoose.SelectedIndex = 1
            Assert.False(form.NumericUpDownFilesizeEnter.Visible)
            AnswerMessageBoxes(Sub() form.ButtonSearch.PerformClick())
            Assert.Equal({"old.txt"}, form.ListViewResults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            form.ComboBoxFilesizeChoose.SelectedIndex = 3
            AnswerMessageBoxes(Sub() form.ButtonSearch.PerformClick())
            Assert.Equal({"big.bin"}, form.ListViewResults.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Finally
            form.Close()
        End Try
    End Sub
End Class
