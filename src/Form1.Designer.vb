Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ListViewResults = New System.Windows.Forms.ListView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ComboBoxFilesizeEnterSize = New System.Windows.Forms.ComboBox()
        Me.NumericUpDownFilesizeEnter = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxFilesizeEnter = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFilesizeChoose = New System.Windows.Forms.ComboBox()
        Me.CheckBoxFileSize = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelDateModifiedTo = New System.Windows.Forms.Label()
        Me.LabelDateModifiedFrom = New System.Windows.Forms.Label()
        Me.DateTimePickerDateModifiedTo = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePickerDateModifiedFrom = New System.Windows.Forms.DateTimePicker()
        Me.ComboBoxDateModified = New System.Windows.Forms.ComboBox()
        Me.CheckBoxDateModified = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCaseSensitive = New System.Windows.Forms.CheckBox()
        Me.ComboBoxText = New System.Windows.Forms.ComboBox()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.LabelHint = New System.Windows.Forms.Label()
        Me.ComboBoxFilename = New System.Windows.Forms.ComboBox()
        Me.LabelFile = New System.Windows.Forms.Label()
        Me.CheckBoxSubdir = New System.Windows.Forms.CheckBox()
        Me.ButtonFolder = New System.Windows.Forms.Button()
        Me.ComboBoxFolder = New System.Windows.Forms.ComboBox()
        Me.LabelFolder = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TextBoxMaxFilesize = New System.Windows.Forms.TextBox()
        Me.TextBoxStopWhenFound = New System.Windows.Forms.TextBox()
        Me.LabelStopWhenFound = New System.Windows.Forms.Label()
        Me.CheckBoxStopWhenFound = New System.Windows.Forms.CheckBox()
        Me.LabelMaxFilesize = New System.Windows.Forms.Label()
        Me.CheckBoxMaxFilesize = New System.Windows.Forms.CheckBox()
        Me.TextBoxAddFileExtension = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ButtonRemoveFileExtension = New System.Windows.Forms.Button()
        Me.ButtonAddFileExtension = New System.Windows.Forms.Button()
        Me.ListBoxFileExtensions = New System.Windows.Forms.ListBox()
        Me.CheckBoxFileExtensions = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.CheckBoxKeepIndexing = New System.Windows.Forms.CheckBox()
        Me.CheckBoxIndexingShowDetails = New System.Windows.Forms.CheckBox()
        Me.CheckBoxIndexing = New System.Windows.Forms.CheckBox()
        Me.LabelIndexProgress = New System.Windows.Forms.Label()
        Me.CheckedListBoxDrives = New System.Windows.Forms.CheckedListBox()
        Me.LabelIndexInfo1 = New System.Windows.Forms.Label()
        Me.LabelIndexStatus = New System.Windows.Forms.Label()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ToolTipHint = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonSearch = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.LabelSearchProgress = New System.Windows.Forms.Label()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LabelFoundCount = New System.Windows.Forms.Label()
        Me.ImageListIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBoxFound = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNotFound = New System.Windows.Forms.PictureBox()
        Me.PictureBoxScanning = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStripResults = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemOpenFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCopyPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBoxFind = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelOSName = New System.Windows.Forms.Label()
        Me.LabelRam = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimerIndex = New System.Windows.Forms.Timer(Me.components)
        Me.TimerLoadDrives = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStripSysTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuSysTrayOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSysTraySeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuSysTrayPause = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSysTraySeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuSysTrayClose = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.NumericUpDownFilesizeEnter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNotFound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxScanning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripResults.SuspendLayout()
        Me.ContextMenuStripSysTray.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.SteelBlue
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(836, 92)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ListViewResults
        '
        Me.ListViewResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewResults.FullRowSelect = True
        Me.ListViewResults.Location = New System.Drawing.Point(12, 98)
        Me.ListViewResults.MultiSelect = False
        Me.ListViewResults.Name = "ListViewResults"
        Me.ListViewResults.Size = New System.Drawing.Size(533, 405)
        Me.ListViewResults.TabIndex = 1
        Me.ListViewResults.UseCompatibleStateImageBehavior = False
        Me.ListViewResults.View = System.Windows.Forms.View.Details
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(551, 98)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(271, 406)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.AutoScroll = True
        Me.TabPage1.Controls.Add(Me.ComboBoxFilesizeEnterSize)
        Me.TabPage1.Controls.Add(Me.NumericUpDownFilesizeEnter)
        Me.TabPage1.Controls.Add(Me.ComboBoxFilesizeEnter)
        Me.TabPage1.Controls.Add(Me.ComboBoxFilesizeChoose)
        Me.TabPage1.Controls.Add(Me.CheckBoxFileSize)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.LabelDateModifiedTo)
        Me.TabPage1.Controls.Add(Me.LabelDateModifiedFrom)
        Me.TabPage1.Controls.Add(Me.DateTimePickerDateModifiedTo)
        Me.TabPage1.Controls.Add(Me.DateTimePickerDateModifiedFrom)
        Me.TabPage1.Controls.Add(Me.ComboBoxDateModified)
        Me.TabPage1.Controls.Add(Me.CheckBoxDateModified)
        Me.TabPage1.Controls.Add(Me.CheckBoxCaseSensitive)
        Me.TabPage1.Controls.Add(Me.ComboBoxText)
        Me.TabPage1.Controls.Add(Me.LabelText)
        Me.TabPage1.Controls.Add(Me.LabelHint)
        Me.TabPage1.Controls.Add(Me.ComboBoxFilename)
        Me.TabPage1.Controls.Add(Me.LabelFile)
        Me.TabPage1.Controls.Add(Me.CheckBoxSubdir)
        Me.TabPage1.Controls.Add(Me.ButtonFolder)
        Me.TabPage1.Controls.Add(Me.ComboBoxFolder)
        Me.TabPage1.Controls.Add(Me.LabelFolder)
        Me.TabPage1.Controls.Add(Me.ShapeContainer1)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(263, 380)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Search"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ComboBoxFilesizeEnterSize
        '
        Me.ComboBoxFilesizeEnterSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilesizeEnterSize.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFilesizeEnterSize.FormattingEnabled = True
        Me.ComboBoxFilesizeEnterSize.Items.AddRange(New Object() {"KB", "MB"})
        Me.ComboBoxFilesizeEnterSize.Location = New System.Drawing.Point(181, 333)
        Me.ComboBoxFilesizeEnterSize.Name = "ComboBoxFilesizeEnterSize"
        Me.ComboBoxFilesizeEnterSize.Size = New System.Drawing.Size(44, 21)
        Me.ComboBoxFilesizeEnterSize.TabIndex = 22
        Me.ComboBoxFilesizeEnterSize.Visible = False
        '
        'NumericUpDownFilesizeEnter
        '
        Me.NumericUpDownFilesizeEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownFilesizeEnter.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDownFilesizeEnter.Location = New System.Drawing.Point(121, 333)
        Me.NumericUpDownFilesizeEnter.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDownFilesizeEnter.Name = "NumericUpDownFilesizeEnter"
        Me.NumericUpDownFilesizeEnter.Size = New System.Drawing.Size(54, 20)
        Me.NumericUpDownFilesizeEnter.TabIndex = 21
        Me.NumericUpDownFilesizeEnter.Visible = False
        '
        'ComboBoxFilesizeEnter
        '
        Me.ComboBoxFilesizeEnter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilesizeEnter.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFilesizeEnter.FormattingEnabled = True
        Me.ComboBoxFilesizeEnter.Items.AddRange(New Object() {"At least", "At most"})
        Me.ComboBoxFilesizeEnter.Location = New System.Drawing.Point(34, 333)
        Me.ComboBoxFilesizeEnter.Name = "ComboBoxFilesizeEnter"
        Me.ComboBoxFilesizeEnter.Size = New System.Drawing.Size(75, 21)
        Me.ComboBoxFilesizeEnter.TabIndex = 20
        Me.ComboBoxFilesizeEnter.Visible = False
        '
        'ComboBoxFilesizeChoose
        '
        Me.ComboBoxFilesizeChoose.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilesizeChoose.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFilesizeChoose.FormattingEnabled = True
        Me.ComboBoxFilesizeChoose.Items.AddRange(New Object() {"All", "Less than 100 KB", "Less than 1 MB", "More than 1 MB", "Enter size"})
        Me.ComboBoxFilesizeChoose.Location = New System.Drawing.Point(82, 296)
        Me.ComboBoxFilesizeChoose.Name = "ComboBoxFilesizeChoose"
        Me.ComboBoxFilesizeChoose.Size = New System.Drawing.Size(119, 21)
        Me.ComboBoxFilesizeChoose.TabIndex = 19
        Me.ComboBoxFilesizeChoose.Visible = False
        '
        'CheckBoxFileSize
        '
        Me.CheckBoxFileSize.AutoSize = True
        Me.CheckBoxFileSize.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxFileSize.Location = New System.Drawing.Point(10, 298)
        Me.CheckBoxFileSize.Name = "CheckBoxFileSize"
        Me.CheckBoxFileSize.Size = New System.Drawing.Size(66, 17)
        Me.CheckBoxFileSize.TabIndex = 18
        Me.CheckBoxFileSize.Text = "File size"
        Me.CheckBoxFileSize.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(7, 210)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 12)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Additional criteria"
        '
        'LabelDateModifiedTo
        '
        Me.LabelDateModifiedTo.AutoSize = True
        Me.LabelDateModifiedTo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDateModifiedTo.Location = New System.Drawing.Point(142, 262)
        Me.LabelDateModifiedTo.Name = "LabelDateModifiedTo"
        Me.LabelDateModifiedTo.Size = New System.Drawing.Size(19, 13)
        Me.LabelDateModifiedTo.TabIndex = 16
        Me.LabelDateModifiedTo.Text = "To"
        Me.LabelDateModifiedTo.Visible = False
        '
        'LabelDateModifiedFrom
        '
        Me.LabelDateModifiedFrom.AutoSize = True
        Me.LabelDateModifiedFrom.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDateModifiedFrom.Location = New System.Drawing.Point(7, 262)
        Me.LabelDateModifiedFrom.Name = "LabelDateModifiedFrom"
        Me.LabelDateModifiedFrom.Size = New System.Drawing.Size(33, 13)
        Me.LabelDateModifiedFrom.TabIndex = 15
        Me.LabelDateModifiedFrom.Text = "From"
        Me.LabelDateModifiedFrom.Visible = False
        '
        'DateTimePickerDateModifiedTo
        '
        Me.DateTimePickerDateModifiedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePickerDateModifiedTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePickerDateModifiedTo.Location = New System.Drawing.Point(168, 259)
        Me.DateTimePickerDateModifiedTo.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.DateTimePickerDateModifiedTo.Name = "DateTimePickerDateModifiedTo"
        Me.DateTimePickerDateModifiedTo.Size = New System.Drawing.Size(87, 20)
        Me.DateTimePickerDateModifiedTo.TabIndex = 14
        Me.DateTimePickerDateModifiedTo.Visible = False
        '
        'DateTimePickerDateModifiedFrom
        '
        Me.DateTimePickerDateModifiedFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePickerDateModifiedFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePickerDateModifiedFrom.Location = New System.Drawing.Point(40, 259)
        Me.DateTimePickerDateModifiedFrom.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.DateTimePickerDateModifiedFrom.Name = "DateTimePickerDateModifiedFrom"
        Me.DateTimePickerDateModifiedFrom.Size = New System.Drawing.Size(94, 20)
        Me.DateTimePickerDateModifiedFrom.TabIndex = 13
        Me.DateTimePickerDateModifiedFrom.Visible = False
        '
        'ComboBoxDateModified
        '
        Me.ComboBoxDateModified.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDateModified.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxDateModified.FormattingEnabled = True
        Me.ComboBoxDateModified.Items.AddRange(New Object() {"All", "Today", "Last week", "Last month", "Last Year", "Enter date"})
        Me.ComboBoxDateModified.Location = New System.Drawing.Point(108, 231)
        Me.ComboBoxDateModified.Name = "ComboBoxDateModified"
        Me.ComboBoxDateModified.Size = New System.Drawing.Size(147, 21)
        Me.ComboBoxDateModified.TabIndex = 12
        Me.ComboBoxDateModified.Visible = False
        '
        'CheckBoxDateModified
        '
        Me.CheckBoxDateModified.AutoSize = True
        Me.CheckBoxDateModified.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxDateModified.Location = New System.Drawing.Point(10, 233)
        Me.CheckBoxDateModified.Name = "CheckBoxDateModified"
        Me.CheckBoxDateModified.Size = New System.Drawing.Size(99, 17)
        Me.CheckBoxDateModified.TabIndex = 11
        Me.CheckBoxDateModified.Text = "Date modified"
        Me.CheckBoxDateModified.UseVisualStyleBackColor = True
        '
        'CheckBoxCaseSensitive
        '
        Me.CheckBoxCaseSensitive.AutoSize = True
        Me.CheckBoxCaseSensitive.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxCaseSensitive.Location = New System.Drawing.Point(10, 179)
        Me.CheckBoxCaseSensitive.Name = "CheckBoxCaseSensitive"
        Me.CheckBoxCaseSensitive.Size = New System.Drawing.Size(97, 17)
        Me.CheckBoxCaseSensitive.TabIndex = 9
        Me.CheckBoxCaseSensitive.Text = "Case sensitive"
        Me.CheckBoxCaseSensitive.UseVisualStyleBackColor = True
        '
        'ComboBoxText
        '
        Me.ComboBoxText.BackColor = System.Drawing.Color.LemonChiffon
        Me.ComboBoxText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxText.FormattingEnabled = True
        Me.ComboBoxText.Location = New System.Drawing.Point(10, 151)
        Me.ComboBoxText.Name = "ComboBoxText"
        Me.ComboBoxText.Size = New System.Drawing.Size(246, 21)
        Me.ComboBoxText.TabIndex = 8
        '
        'LabelText
        '
        Me.LabelText.AutoSize = True
        Me.LabelText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelText.Location = New System.Drawing.Point(7, 134)
        Me.LabelText.Name = "LabelText"
        Me.LabelText.Size = New System.Drawing.Size(69, 13)
        Me.LabelText.TabIndex = 7
        Me.LabelText.Text = "Text in files:"
        '
        'LabelHint
        '
        Me.LabelHint.AutoSize = True
        Me.LabelHint.Cursor = System.Windows.Forms.Cursors.Help
        Me.LabelHint.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHint.ForeColor = System.Drawing.Color.SteelBlue
        Me.LabelHint.Location = New System.Drawing.Point(231, 99)
        Me.LabelHint.Name = "LabelHint"
        Me.LabelHint.Size = New System.Drawing.Size(28, 13)
        Me.LabelHint.TabIndex = 6
        Me.LabelHint.Text = "hint"
        '
        'ComboBoxFilename
        '
        Me.ComboBoxFilename.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFilename.FormattingEnabled = True
        Me.ComboBoxFilename.Location = New System.Drawing.Point(10, 96)
        Me.ComboBoxFilename.Name = "ComboBoxFilename"
        Me.ComboBoxFilename.Size = New System.Drawing.Size(217, 21)
        Me.ComboBoxFilename.TabIndex = 5
        Me.ComboBoxFilename.Text = "*.*"
        '
        'LabelFile
        '
        Me.LabelFile.AutoSize = True
        Me.LabelFile.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFile.Location = New System.Drawing.Point(7, 80)
        Me.LabelFile.Name = "LabelFile"
        Me.LabelFile.Size = New System.Drawing.Size(60, 13)
        Me.LabelFile.TabIndex = 4
        Me.LabelFile.Text = "File name:"
        '
        'CheckBoxSubdir
        '
        Me.CheckBoxSubdir.AutoSize = True
        Me.CheckBoxSubdir.Checked = True
        Me.CheckBoxSubdir.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSubdir.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxSubdir.Location = New System.Drawing.Point(10, 51)
        Me.CheckBoxSubdir.Name = "CheckBoxSubdir"
        Me.CheckBoxSubdir.Size = New System.Drawing.Size(118, 17)
        Me.CheckBoxSubdir.TabIndex = 3
        Me.CheckBoxSubdir.Text = "Search subfolders"
        Me.CheckBoxSubdir.UseVisualStyleBackColor = True
        '
        'ButtonFolder
        '
        Me.ButtonFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFolder.Image = CType(resources.GetObject("ButtonFolder.Image"), System.Drawing.Image)
        Me.ButtonFolder.Location = New System.Drawing.Point(233, 23)
        Me.ButtonFolder.Name = "ButtonFolder"
        Me.ButtonFolder.Size = New System.Drawing.Size(24, 22)
        Me.ButtonFolder.TabIndex = 2
        Me.ButtonFolder.UseVisualStyleBackColor = True
        '
        'ComboBoxFolder
        '
        Me.ComboBoxFolder.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFolder.FormattingEnabled = True
        Me.ComboBoxFolder.Location = New System.Drawing.Point(10, 24)
        Me.ComboBoxFolder.Name = "ComboBoxFolder"
        Me.ComboBoxFolder.Size = New System.Drawing.Size(217, 21)
        Me.ComboBoxFolder.TabIndex = 1
        '
        'LabelFolder
        '
        Me.LabelFolder.AutoSize = True
        Me.LabelFolder.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFolder.Location = New System.Drawing.Point(7, 8)
        Me.LabelFolder.Name = "LabelFolder"
        Me.LabelFolder.Size = New System.Drawing.Size(43, 13)
        Me.LabelFolder.TabIndex = 0
        Me.LabelFolder.Text = "Folder:"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(3, 3)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(257, 374)
        Me.ShapeContainer1.TabIndex = 10
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.Silver
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 4
        Me.LineShape1.X2 = 252
        Me.LineShape1.Y1 = 213
        Me.LineShape1.Y2 = 213
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TextBoxMaxFilesize)
        Me.TabPage2.Controls.Add(Me.TextBoxStopWhenFound)
        Me.TabPage2.Controls.Add(Me.LabelStopWhenFound)
        Me.TabPage2.Controls.Add(Me.CheckBoxStopWhenFound)
        Me.TabPage2.Controls.Add(Me.LabelMaxFilesize)
        Me.TabPage2.Controls.Add(Me.CheckBoxMaxFilesize)
        Me.TabPage2.Controls.Add(Me.TextBoxAddFileExtension)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.ButtonRemoveFileExtension)
        Me.TabPage2.Controls.Add(Me.ButtonAddFileExtension)
        Me.TabPage2.Controls.Add(Me.ListBoxFileExtensions)
        Me.TabPage2.Controls.Add(Me.CheckBoxFileExtensions)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(263, 380)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TextBoxMaxFilesize
        '
        Me.TextBoxMaxFilesize.Location = New System.Drawing.Point(212, 143)
        Me.TextBoxMaxFilesize.MaxLength = 2
        Me.TextBoxMaxFilesize.Name = "TextBoxMaxFilesize"
        Me.TextBoxMaxFilesize.Size = New System.Drawing.Size(26, 22)
        Me.TextBoxMaxFilesize.TabIndex = 16
        Me.TextBoxMaxFilesize.Text = "25"
        '
        'TextBoxStopWhenFound
        '
        Me.TextBoxStopWhenFound.Location = New System.Drawing.Point(120, 168)
        Me.TextBoxStopWhenFound.MaxLength = 4
        Me.TextBoxStopWhenFound.Name = "TextBoxStopWhenFound"
        Me.TextBoxStopWhenFound.Size = New System.Drawing.Size(42, 22)
        Me.TextBoxStopWhenFound.TabIndex = 15
        Me.TextBoxStopWhenFound.Text = "25"
        '
        'LabelStopWhenFound
        '
        Me.LabelStopWhenFound.AutoSize = True
        Me.LabelStopWhenFound.Location = New System.Drawing.Point(163, 172)
        Me.LabelStopWhenFound.Name = "LabelStopWhenFound"
        Me.LabelStopWhenFound.Size = New System.Drawing.Size(63, 13)
        Me.LabelStopWhenFound.TabIndex = 13
        Me.LabelStopWhenFound.Text = "files found"
        '
        'CheckBoxStopWhenFound
        '
        Me.CheckBoxStopWhenFound.AutoSize = True
        Me.CheckBoxStopWhenFound.Location = New System.Drawing.Point(6, 170)
        Me.CheckBoxStopWhenFound.Name = "CheckBoxStopWhenFound"
        Me.CheckBoxStopWhenFound.Size = New System.Drawing.Size(121, 17)
        Me.CheckBoxStopWhenFound.TabIndex = 11
        Me.CheckBoxStopWhenFound.Text = "Stop search when "
        Me.CheckBoxStopWhenFound.UseVisualStyleBackColor = True
        '
        'LabelMaxFilesize
        '
        Me.LabelMaxFilesize.AutoSize = True
        Me.LabelMaxFilesize.Location = New System.Drawing.Point(237, 147)
        Me.LabelMaxFilesize.Name = "LabelMaxFilesize"
        Me.LabelMaxFilesize.Size = New System.Drawing.Size(24, 13)
        Me.LabelMaxFilesize.TabIndex = 9
        Me.LabelMaxFilesize.Text = "MB"
        '
        'CheckBoxMaxFilesize
        '
        Me.CheckBoxMaxFilesize.AutoSize = True
        Me.CheckBoxMaxFilesize.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxMaxFilesize.Location = New System.Drawing.Point(6, 145)
        Me.CheckBoxMaxFilesize.Name = "CheckBoxMaxFilesize"
        Me.CheckBoxMaxFilesize.Size = New System.Drawing.Size(210, 17)
        Me.CheckBoxMaxFilesize.TabIndex = 7
        Me.CheckBoxMaxFilesize.Text = "Don't search text in files larger than"
        Me.CheckBoxMaxFilesize.UseVisualStyleBackColor = True
        '
        'TextBoxAddFileExtension
        '
        Me.TextBoxAddFileExtension.ForeColor = System.Drawing.Color.DarkGray
        Me.TextBoxAddFileExtension.Location = New System.Drawing.Point(152, 29)
        Me.TextBoxAddFileExtension.MaxLength = 21
        Me.TextBoxAddFileExtension.Name = "TextBoxAddFileExtension"
        Me.TextBoxAddFileExtension.Size = New System.Drawing.Size(94, 22)
        Me.TextBoxAddFileExtension.TabIndex = 6
        Me.TextBoxAddFileExtension.Text = "enter extension"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(18, 346)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Save settings"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(146, 346)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Restore defaults"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ButtonRemoveFileExtension
        '
        Me.ButtonRemoveFileExtension.Location = New System.Drawing.Point(152, 88)
        Me.ButtonRemoveFileExtension.Name = "ButtonRemoveFileExtension"
        Me.ButtonRemoveFileExtension.Size = New System.Drawing.Size(94, 23)
        Me.ButtonRemoveFileExtension.TabIndex = 3
        Me.ButtonRemoveFileExtension.Text = "Remove"
        Me.ButtonRemoveFileExtension.UseVisualStyleBackColor = True
        '
        'ButtonAddFileExtension
        '
        Me.ButtonAddFileExtension.Location = New System.Drawing.Point(152, 55)
        Me.ButtonAddFileExtension.Name = "ButtonAddFileExtension"
        Me.ButtonAddFileExtension.Size = New System.Drawing.Size(94, 23)
        Me.ButtonAddFileExtension.TabIndex = 2
        Me.ButtonAddFileExtension.Text = "Add"
        Me.ButtonAddFileExtension.UseVisualStyleBackColor = True
        '
        'ListBoxFileExtensions
        '
        Me.ListBoxFileExtensions.FormattingEnabled = True
        Me.ListBoxFileExtensions.Location = New System.Drawing.Point(6, 29)
        Me.ListBoxFileExtensions.Name = "ListBoxFileExtensions"
        Me.ListBoxFileExtensions.Size = New System.Drawing.Size(129, 82)
        Me.ListBoxFileExtensions.Sorted = True
        Me.ListBoxFileExtensions.TabIndex = 1
        '
        'CheckBoxFileExtensions
        '
        Me.CheckBoxFileExtensions.AutoSize = True
        Me.CheckBoxFileExtensions.Checked = True
        Me.CheckBoxFileExtensions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFileExtensions.Location = New System.Drawing.Point(6, 6)
        Me.CheckBoxFileExtensions.Name = "CheckBoxFileExtensions"
        Me.CheckBoxFileExtensions.Size = New System.Drawing.Size(193, 17)
        Me.CheckBoxFileExtensions.TabIndex = 0
        Me.CheckBoxFileExtensions.Text = "Search only these file extensions"
        Me.CheckBoxFileExtensions.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.PictureBox3)
        Me.TabPage3.Controls.Add(Me.CheckBoxKeepIndexing)
        Me.TabPage3.Controls.Add(Me.CheckBoxIndexingShowDetails)
        Me.TabPage3.Controls.Add(Me.CheckBoxIndexing)
        Me.TabPage3.Controls.Add(Me.LabelIndexProgress)
        Me.TabPage3.Controls.Add(Me.CheckedListBoxDrives)
        Me.TabPage3.Controls.Add(Me.LabelIndexInfo1)
        Me.TabPage3.Controls.Add(Me.LabelIndexStatus)
        Me.TabPage3.Controls.Add(Me.ShapeContainer2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(263, 380)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Indexing (OFF)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.ErrorImage = Nothing
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(240, 168)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(22, 17)
        Me.PictureBox3.TabIndex = 30
        Me.PictureBox3.TabStop = False
        Me.ToolTipHint.SetToolTip(Me.PictureBox3, "If this option is selected, the Zenravo indexer will silently " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "maintain the file index updat" & _
        "ed in the background." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(recommended)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "An icon will be placed on" & _
        " the System Tray." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.PictureBox3.Visible = False
        '
        'CheckBoxKeepIndexing
        '
        Me.CheckBoxKeepIndexing.AutoSize = True
        Me.CheckBoxKeepIndexing.Location = New System.Drawing.Point(9, 168)
        Me.CheckBoxKeepIndexing.Name = "CheckBoxKeepIndexing"
        Me.CheckBoxKeepIndexing.Size = New System.Drawing.Size(230, 17)
        Me.CheckBoxKeepIndexing.TabIndex = 29
        Me.CheckBoxKeepIndexing.Text = "Keep indexing even if program is closed"
        Me.CheckBoxKeepIndexing.UseVisualStyleBackColor = True
        Me.CheckBoxKeepIndexing.Visible = False
        '
        'CheckBoxIndexingShowDetails
        '
        Me.CheckBoxIndexingShowDetails.AutoSize = True
        Me.CheckBoxIndexingShowDetails.ForeColor = System.Drawing.Color.Gray
        Me.CheckBoxIndexingShowDetails.Location = New System.Drawing.Point(8, 225)
        Me.CheckBoxIndexingShowDetails.Name = "CheckBoxIndexingShowDetails"
        Me.CheckBoxIndexingShowDetails.Size = New System.Drawing.Size(92, 17)
        Me.CheckBoxIndexingShowDetails.TabIndex = 28
        Me.CheckBoxIndexingShowDetails.Text = "Show details"
        Me.CheckBoxIndexingShowDetails.UseVisualStyleBackColor = True
        Me.CheckBoxIndexingShowDetails.Visible = False
        '
        'CheckBoxIndexing
        '
        Me.CheckBoxIndexing.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBoxIndexing.AutoSize = True
        Me.CheckBoxIndexing.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxIndexing.Location = New System.Drawing.Point(47, 140)
        Me.CheckBoxIndexing.Name = "CheckBoxIndexing"
        Me.CheckBoxIndexing.Size = New System.Drawing.Size(168, 23)
        Me.CheckBoxIndexing.TabIndex = 2
        Me.CheckBoxIndexing.Text = "Indexing is OFF (click to start)"
        Me.CheckBoxIndexing.UseVisualStyleBackColor = False
        '
        'LabelIndexProgress
        '
        Me.LabelIndexProgress.BackColor = System.Drawing.Color.Transparent
        Me.LabelIndexProgress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelIndexProgress.ForeColor = System.Drawing.Color.Black
        Me.LabelIndexProgress.Location = New System.Drawing.Point(8, 244)
        Me.LabelIndexProgress.Name = "LabelIndexProgress"
        Me.LabelIndexProgress.Size = New System.Drawing.Size(247, 90)
        Me.LabelIndexProgress.TabIndex = 27
        Me.LabelIndexProgress.Text = "Here goes the indexing details"
        Me.LabelIndexProgress.Visible = False
        '
        'CheckedListBoxDrives
        '
        Me.CheckedListBoxDrives.FormattingEnabled = True
        Me.CheckedListBoxDrives.Location = New System.Drawing.Point(8, 45)
        Me.CheckedListBoxDrives.Name = "CheckedListBoxDrives"
        Me.CheckedListBoxDrives.Size = New System.Drawing.Size(245, 89)
        Me.CheckedListBoxDrives.TabIndex = 1
        '
        'LabelIndexInfo1
        '
        Me.LabelIndexInfo1.AutoSize = True
        Me.LabelIndexInfo1.Location = New System.Drawing.Point(29, 18)
        Me.LabelIndexInfo1.Name = "LabelIndexInfo1"
        Me.LabelIndexInfo1.Size = New System.Drawing.Size(186, 13)
        Me.LabelIndexInfo1.TabIndex = 0
        Me.LabelIndexInfo1.Text = "Select the drives you want to Index"
        '
        'LabelIndexStatus
        '
        Me.LabelIndexStatus.AutoSize = True
        Me.LabelIndexStatus.ForeColor = System.Drawing.Color.Black
        Me.LabelIndexStatus.Location = New System.Drawing.Point(6, 208)
        Me.LabelIndexStatus.Name = "LabelIndexStatus"
        Me.LabelIndexStatus.Size = New System.Drawing.Size(87, 13)
        Me.LabelIndexStatus.TabIndex = 25
        Me.LabelIndexStatus.Text = "Indexing is OFF"
        Me.LabelIndexStatus.Visible = False
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(3, 3)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape2})
        Me.ShapeContainer2.Size = New System.Drawing.Size(257, 374)
        Me.ShapeContainer2.TabIndex = 31
        Me.ShapeContainer2.TabStop = False
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.Color.Silver
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 9
        Me.LineShape2.X2 = 249
        Me.LineShape2.Y1 = 193
        Me.LineShape2.Y2 = 193
        '
        'ToolTipHint
        '
        Me.ToolTipHint.AutomaticDelay = 200
        Me.ToolTipHint.AutoPopDelay = 10000
        Me.ToolTipHint.InitialDelay = 200
        Me.ToolTipHint.IsBalloon = True
        Me.ToolTipHint.ReshowDelay = 40
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSearch.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSearch.Image = CType(resources.GetObject("ButtonSearch.Image"), System.Drawing.Image)
        Me.ButtonSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSearch.Location = New System.Drawing.Point(747, 523)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(75, 25)
        Me.ButtonSearch.TabIndex = 10
        Me.ButtonSearch.Text = "Search"
        Me.ButtonSearch.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.SteelBlue
        Me.LinkLabel1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.ForeColor = System.Drawing.Color.White
        Me.LinkLabel1.LinkColor = System.Drawing.Color.White
        Me.LinkLabel1.Location = New System.Drawing.Point(728, 9)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(101, 13)
        Me.LinkLabel1.TabIndex = 11
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Check for updates"
        '
        'LabelSearchProgress
        '
        Me.LabelSearchProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelSearchProgress.AutoSize = True
        Me.LabelSearchProgress.Location = New System.Drawing.Point(32, 530)
        Me.LabelSearchProgress.Name = "LabelSearchProgress"
        Me.LabelSearchProgress.Size = New System.Drawing.Size(157, 13)
        Me.LabelSearchProgress.TabIndex = 12
        Me.LabelSearchProgress.Text = "Here goes the search process"
        '
        'ButtonStop
        '
        Me.ButtonStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonStop.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonStop.Image = CType(resources.GetObject("ButtonStop.Image"), System.Drawing.Image)
        Me.ButtonStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonStop.Location = New System.Drawing.Point(747, 523)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(75, 25)
        Me.ButtonStop.TabIndex = 13
        Me.ButtonStop.Text = "Stop"
        Me.ButtonStop.UseVisualStyleBackColor = False
        Me.ButtonStop.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(12, 8)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(250, 84)
        Me.PictureBox2.TabIndex = 14
        Me.PictureBox2.TabStop = False
        '
        'LabelFoundCount
        '
        Me.LabelFoundCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelFoundCount.AutoSize = True
        Me.LabelFoundCount.Location = New System.Drawing.Point(32, 506)
        Me.LabelFoundCount.Name = "LabelFoundCount"
        Me.LabelFoundCount.Size = New System.Drawing.Size(147, 13)
        Me.LabelFoundCount.TabIndex = 15
        Me.LabelFoundCount.Text = "Here goes the found count"
        '
        'ImageListIcons
        '
        Me.ImageListIcons.ImageStream = CType(resources.GetObject("ImageListIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListIcons.Images.SetKeyName(0, "general")
        Me.ImageListIcons.Images.SetKeyName(1, "txt")
        Me.ImageListIcons.Images.SetKeyName(2, "gif")
        Me.ImageListIcons.Images.SetKeyName(3, "jpg, jpeg, png")
        Me.ImageListIcons.Images.SetKeyName(4, "bmp")
        Me.ImageListIcons.Images.SetKeyName(5, "exe")
        Me.ImageListIcons.Images.SetKeyName(6, "dll, ocx...")
        Me.ImageListIcons.Images.SetKeyName(7, "htm, html")
        Me.ImageListIcons.Images.SetKeyName(8, "audio (mp3,wav...)")
        Me.ImageListIcons.Images.SetKeyName(9, "video (wma, mp4...)")
        Me.ImageListIcons.Images.SetKeyName(10, "pdf")
        Me.ImageListIcons.Images.SetKeyName(11, "compressed file")
        Me.ImageListIcons.Images.SetKeyName(12, "php")
        Me.ImageListIcons.Images.SetKeyName(13, "java2")
        Me.ImageListIcons.Images.SetKeyName(14, "MS-Word")
        Me.ImageListIcons.Images.SetKeyName(15, "MS-Excel")
        Me.ImageListIcons.Images.SetKeyName(16, "MS PowerPoint")
        Me.ImageListIcons.Images.SetKeyName(17, "bat-ini")
        Me.ImageListIcons.Images.SetKeyName(18, "xml-xsl.ico")
        Me.ImageListIcons.Images.SetKeyName(19, "css")
        Me.ImageListIcons.Images.SetKeyName(20, "javascript")
        Me.ImageListIcons.Images.SetKeyName(21, "c")
        '
        'PictureBoxFound
        '
        Me.PictureBoxFound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxFound.Image = CType(resources.GetObject("PictureBoxFound.Image"), System.Drawing.Image)
        Me.PictureBoxFound.Location = New System.Drawing.Point(12, 506)
        Me.PictureBoxFound.Name = "PictureBoxFound"
        Me.PictureBoxFound.Size = New System.Drawing.Size(18, 18)
        Me.PictureBoxFound.TabIndex = 16
        Me.PictureBoxFound.TabStop = False
        Me.PictureBoxFound.Visible = False
        '
        'PictureBoxNotFound
        '
        Me.PictureBoxNotFound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxNotFound.Image = CType(resources.GetObject("PictureBoxNotFound.Image"), System.Drawing.Image)
        Me.PictureBoxNotFound.Location = New System.Drawing.Point(12, 504)
        Me.PictureBoxNotFound.Name = "PictureBoxNotFound"
        Me.PictureBoxNotFound.Size = New System.Drawing.Size(18, 18)
        Me.PictureBoxNotFound.TabIndex = 17
        Me.PictureBoxNotFound.TabStop = False
        Me.PictureBoxNotFound.Visible = False
        '
        'PictureBoxScanning
        '
        Me.PictureBoxScanning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxScanning.Image = CType(resources.GetObject("PictureBoxScanning.Image"), System.Drawing.Image)
        Me.PictureBoxScanning.Location = New System.Drawing.Point(12, 528)
        Me.PictureBoxScanning.Name = "PictureBoxScanning"
        Me.PictureBoxScanning.Size = New System.Drawing.Size(18, 18)
        Me.PictureBoxScanning.TabIndex = 19
        Me.PictureBoxScanning.TabStop = False
        Me.PictureBoxScanning.Visible = False
        '
        'ContextMenuStripResults
        '
        Me.ContextMenuStripResults.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemOpenFile, Me.ToolStripMenuItemOpenFolder, Me.ToolStripMenuItemCopyPath, Me.ToolStripSeparator1, Me.ToolStripMenuItemFind, Me.ToolStripSeparator2, Me.ToolStripMenuItemProperties})
        Me.ContextMenuStripResults.Name = "ContextMenuStripResults"
        Me.ContextMenuStripResults.Size = New System.Drawing.Size(138, 126)
        '
        'ToolStripMenuItemOpenFile
        '
        Me.ToolStripMenuItemOpenFile.Image = CType(resources.GetObject("ToolStripMenuItemOpenFile.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemOpenFile.Name = "ToolStripMenuItemOpenFile"
        Me.ToolStripMenuItemOpenFile.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItemOpenFile.Text = "Open file"
        '
        'ToolStripMenuItemOpenFolder
        '
        Me.ToolStripMenuItemOpenFolder.Image = CType(resources.GetObject("ToolStripMenuItemOpenFolder.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemOpenFolder.Name = "ToolStripMenuItemOpenFolder"
        Me.ToolStripMenuItemOpenFolder.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItemOpenFolder.Text = "Open folder"
        '
        'ToolStripMenuItemCopyPath
        '
        Me.ToolStripMenuItemCopyPath.Name = "ToolStripMenuItemCopyPath"
        Me.ToolStripMenuItemCopyPath.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItemCopyPath.Text = "Copy path"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(134, 6)
        '
        'ToolStripMenuItemFind
        '
        Me.ToolStripMenuItemFind.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBoxFind})
        Me.ToolStripMenuItemFind.Image = CType(resources.GetObject("ToolStripMenuItemFind.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemFind.Name = "ToolStripMenuItemFind"
        Me.ToolStripMenuItemFind.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItemFind.Text = "Find in list"
        '
        'ToolStripTextBoxFind
        '
        Me.ToolStripTextBoxFind.Name = "ToolStripTextBoxFind"
        Me.ToolStripTextBoxFind.Size = New System.Drawing.Size(100, 23)
        Me.ToolStripTextBoxFind.Text = "Enter file name"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(134, 6)
        '
        'ToolStripMenuItemProperties
        '
        Me.ToolStripMenuItemProperties.Name = "ToolStripMenuItemProperties"
        Me.ToolStripMenuItemProperties.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItemProperties.Text = "Properties"
        '
        'LabelOSName
        '
        Me.LabelOSName.AutoSize = True
        Me.LabelOSName.BackColor = System.Drawing.Color.SteelBlue
        Me.LabelOSName.ForeColor = System.Drawing.Color.White
        Me.LabelOSName.Location = New System.Drawing.Point(360, 33)
        Me.LabelOSName.Name = "LabelOSName"
        Me.LabelOSName.Size = New System.Drawing.Size(54, 13)
        Me.LabelOSName.TabIndex = 21
        Me.LabelOSName.Text = "OS Name"
        '
        'LabelRam
        '
        Me.LabelRam.AutoSize = True
        Me.LabelRam.BackColor = System.Drawing.Color.SteelBlue
        Me.LabelRam.ForeColor = System.Drawing.Color.White
        Me.LabelRam.Location = New System.Drawing.Point(360, 50)
        Me.LabelRam.Name = "LabelRam"
        Me.LabelRam.Size = New System.Drawing.Size(75, 13)
        Me.LabelRam.TabIndex = 22
        Me.LabelRam.Text = "RAM Memory"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.BackColor = System.Drawing.Color.SteelBlue
        Me.LinkLabel2.LinkColor = System.Drawing.Color.White
        Me.LinkLabel2.Location = New System.Drawing.Point(728, 31)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(68, 13)
        Me.LinkLabel2.TabIndex = 23
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Online help"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.SteelBlue
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(268, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "v1.5"
        '
        'TimerIndex
        '
        Me.TimerIndex.Interval = 300000
        '
        'TimerLoadDrives
        '
        Me.TimerLoadDrives.Interval = 5000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipText = "balooon"
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStripSysTray
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Zenravo File Finder"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStripSysTray
        '
        Me.ContextMenuStripSysTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSysTrayOpen, Me.MenuSysTraySeparator1, Me.MenuSysTrayPause, Me.MenuSysTraySeparator2, Me.MenuSysTrayClose})
        Me.ContextMenuStripSysTray.Name = "ContextMenuStripSysTray"
        Me.ContextMenuStripSysTray.Size = New System.Drawing.Size(169, 82)
        '
        'MenuSysTrayOpen
        '
        Me.MenuSysTrayOpen.Name = "MenuSysTrayOpen"
        Me.MenuSysTrayOpen.Size = New System.Drawing.Size(168, 22)
        Me.MenuSysTrayOpen.Text = "Open Zenravo"
        '
        'MenuSysTraySeparator1
        '
        Me.MenuSysTraySeparator1.Name = "MenuSysTraySeparator1"
        Me.MenuSysTraySeparator1.Size = New System.Drawing.Size(165, 6)
        '
        'MenuSysTrayPause
        '
        Me.MenuSysTrayPause.Name = "MenuSysTrayPause"
        Me.MenuSysTrayPause.Size = New System.Drawing.Size(168, 22)
        Me.MenuSysTrayPause.Text = "Turn Indexing ON"
        '
        'MenuSysTraySeparator2
        '
        Me.MenuSysTraySeparator2.Name = "MenuSysTraySeparator2"
        Me.MenuSysTraySeparator2.Size = New System.Drawing.Size(165, 6)
        '
        'MenuSysTrayClose
        '
        Me.MenuSysTrayClose.Name = "MenuSysTrayClose"
        Me.MenuSysTrayClose.Size = New System.Drawing.Size(168, 22)
        Me.MenuSysTrayClose.Text = "Close Indexer"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 567)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.LabelRam)
        Me.Controls.Add(Me.LabelOSName)
        Me.Controls.Add(Me.PictureBoxScanning)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBoxNotFound)
        Me.Controls.Add(Me.PictureBoxFound)
        Me.Controls.Add(Me.LabelFoundCount)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.LabelSearchProgress)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ListViewResults)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "Form1"
        Me.Text = "Zenravo"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.NumericUpDownFilesizeEnter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNotFound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxScanning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripResults.ResumeLayout(False)
        Me.ContextMenuStripSysTray.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
