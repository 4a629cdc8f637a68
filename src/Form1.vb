' A file-search window that also keeps a SQLite index of the drives' folders and files and can sit
' in the system tray. Form1_Load lets only one copy run by means of a named mutex, then prepares
' the per-user config folder, the index database and the result columns, and loads both config
' files. Form1_FormClosing either hides the window to the tray while indexing is kept running, or
' saves the config, raises programIsClosing and gives up the mutex. The public fields hold the
' search counters, the config and database paths and the index thread's state and database
' objects.
Imports System.IO
Imports System.Data.SQL
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports System.Threading
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses can attach event procedures; InitializeComponent,
    ''' called from New, creates and lays out these controls.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ListViewResults As System.Windows.Forms.ListView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxFolder As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFolder As System.Windows.Forms.Label
    Friend WithEvents ButtonFolder As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSubdir As System.Windows.Forms.CheckBox
    Friend WithEvents LabelHint As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFilename As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFile As System.Windows.Forms.Label
    Friend WithEvents ToolTipHint As System.Windows.Forms.ToolTip
    Friend WithEvents ComboBoxText As System.Windows.Forms.ComboBox
    Friend WithEvents LabelText As System.Windows.Forms.Label
    Friend WithEvents CheckBoxCaseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSearch As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LabelSearchProgress As System.Windows.Forms.Label
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelFoundCount As System.Windows.Forms.Label
    Friend WithEvents ImageListIcons As System.Windows.Forms.ImageList
    Friend WithEvents CheckBoxFileExtensions As System.Windows.Forms.CheckBox
    Friend WithEvents ListBoxFileExtensions As System.Windows.Forms.ListBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveFileExtension As System.Windows.Forms.Button
    Friend WithEvents ButtonAddFileExtension As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBoxAddFileExtension As System.Windows.Forms.TextBox
    Friend WithEvents LabelMaxFilesize As System.Windows.Forms.Label
    Friend WithEvents CheckBoxMaxFilesize As System.Windows.Forms.CheckBox
    Friend WithEvents LabelStopWhenFound As System.Windows.Forms.Label
    Friend WithEvents CheckBoxStopWhenFound As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxStopWhenFound As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMaxFilesize As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePickerDateModifiedFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents ComboBoxDateModified As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxDateModified As System.Windows.Forms.CheckBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LabelDateModifiedTo As System.Windows.Forms.Label
    Friend WithEvents LabelDateModifiedFrom As System.Windows.Forms.Label
    Friend WithEvents DateTimePickerDateModifiedTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFilesizeChoose As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxFileSize As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxFilesizeEnter As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFilesizeEnterSize As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDownFilesizeEnter As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBoxFound As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxNotFound As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxScanning As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStripResults As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemOpenFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBoxFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItemCopyPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelOSName As System.Windows.Forms.Label
    Friend WithEvents LabelRam As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CheckedListBoxDrives As System.Windows.Forms.CheckedListBox
    Friend WithEvents LabelIndexInfo1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxIndexing As System.Windows.Forms.CheckBox
    Friend WithEvents TimerIndex As System.Windows.Forms.Timer
    Friend WithEvents LabelIndexStatus As System.Windows.Forms.Label
    Friend WithEvents LabelIndexProgress As System.Windows.Forms.Label
    Friend WithEvents TimerLoadDrives As System.Windows.Forms.Timer
    Friend WithEvents CheckBoxIndexingShowDetails As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxKeepIndexing As System.Windows.Forms.CheckBox
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStripSysTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuSysTrayOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSysTrayPause As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSysTraySeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuSysTrayClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSysTraySeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape

    ''' <summary>
    ''' A stop flag and running counts for a search; the counts are Long rather than Integer.
    ''' </summary>
    Public stopSearch As Boolean
    Public countFilesSearched As Long
    Public countFoldersSearched As Long
    Public countFilesFound As Long

    Public fileInfoArray As FileInfo()

    'This variable stores the Column-header that was clicked last
    Private m_SortingColumn As ColumnHeader

    Public iconKeyArray As String()

    ''' <summary>
    ''' configFilePath is set in Form1_Load with a trailing directory separator, so the file names
    ''' below are joined to it by plain string concatenation.
    ''' </summary>
    Public configFilePath As String
    Public configFilename As String
    Public licenseKeyFilename As String
    Public indexConfigfilename As String

    ''' <summary>
    ''' indexDbDataSource is the SQLite connection string, "Data Source=" followed by the full path
    ''' in indexDbPath.
    ''' </summary>
    Public indexDbPath As String
    Public indexDbDataSource As String

    Public indexingThread1 As System.Threading.Thread

    ''' <summary>
    ''' Starts at -1, which is outside any valid list index.
    ''' </summary>
    Public currentIndexDrive As Integer = -1

    Public commitEvery As Long
    Public stopIndexingFlag As Boolean = False
    Public dbModificationsCount As Long = 0
    ''' <summary>
    ''' Set to True either by a second copy in Form1_Load or by a real close in Form1_FormClosing;
    ''' once True, FormClosing skips hiding, saving and releasing the mutex.
    ''' </summary>
    Public programIsClosing As Boolean = False

    Public dirLengthInBytes As Long
    Public dirFileCount As Long
    Public dirFolderCount As Long

    ''' <summary>
    ''' A VB array declared with upper bound 2 has three elements, indexes 0 to 2.
    ''' </summary>
    Public globalLastDirInfo(2) As Long

    Public currentRootPath As String

    ''' <summary>
    ''' When True, Form1_FormClosing closes the program instead of hiding it to the tray, even while
    ''' indexing is kept running.
    ''' </summary>
    Public closeIndexerSelected As Boolean = False

    ''' <summary>
    ''' Set in Form1_Load from the "-minimized" argument and read in Form1_Shown.
    ''' </summary>
    Private minimizeOnStartup As Boolean = False
    Private showShutDownForm As Boolean = True

    ''' <summary>
    ''' Named mutex that Form1_Load uses to detect a copy already running; it is owned only by the
    ''' first instance.
    ''' </summary>
    Public siMutex As Mutex

    Private indexFolderTTL As Integer = 60

    ''' <summary>
    ''' The ANSI variant returns a handle to the icon associated with a file; such handles are freed
    ''' with DestroyIcon.
    ''' </summary>
    Private Declare Ansi Function ExtractAssociatedIcon Lib "shell32.dll" Alias "ExtractAssociatedIconA" (ByVal hInst As IntPtr, ByVal lpIconPath As String, ByRef lpiIcon As Integer) As IntPtr

    Public Declare Ansi Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Integer

    ''' <summary>
    ''' With no CharSet given, the strings in the structure are marshalled as ANSI; the call returns
    ''' nonzero on success.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="ShellExecuteEx")> _
    Private Shared Function ShellExecute(ByRef s As SHELLEXECUTEINFO) As Integer
    End Function

    ''' <summary>
    ''' ShellExecuteEx's parameter block, in the shell's own field order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SHELLEXECUTEINFO
        ''' <summary>
        ''' The shell reads cbSize as the structure's byte size, so callers set it, for example with
        ''' Marshal.SizeOf, before calling ShellExecute.
        ''' </summary>
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As IntPtr
        Public lpVerb As String
        Public lpFile As String
        Public lpParameters As String
        Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        Public lpClass As String
        Public hkeyClass As IntPtr
        Public dwHotKey As Integer
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure

    ''' <summary>
    ''' SW_SHOW goes in nShow; SEE_MASK_INVOKEIDLIST in fMask makes the shell resolve lpVerb through
    ''' the item's context menu, the usual way to open a file's Properties dialog.
    ''' </summary>
    Public Const SW_SHOW As Integer = 5
    Public Const SEE_MASK_INVOKEIDLIST As Integer = &HC

    'sets a control's text; the index thread calls it through Invoke
    Public Delegate Sub ChangeTextControlDelegate(ByVal myControl As Control, ByVal myText As String)

    'the index thread's connection, command and transaction
    Public connGlobal As SQLiteConnection
    Public cmdGlobal As SQLiteCommand
    Public transactionGlobal As SQLiteTransaction

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs once before the form is first shown; every later step needs the paths set here.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim createdNew As Boolean
        ' The True argument asks for initial ownership; createdNew comes back False when another
        ' process already created the mutex, and this instance then does not own it.
        siMutex = New Mutex(True, "PCSearchSingleInstance", createdNew)
        If Not createdNew Then
            MsgBox("The program is already running")
            ' The flag makes FormClosing skip saving and ReleaseMutex, which would throw here
            ' because this instance does not own the mutex.
            programIsClosing = True
            Me.Close()
            Exit Sub
        End If
        ' Contains compares whole strings case-sensitively, so only the exact argument
        ' "-minimized" matches.
        minimizeOnStartup = My.Application.CommandLineArgs.Contains("-minimized")

        ' The per-user ApplicationData folder plus "PCSearch" and a separator; the database also
        ' lives in it.
        configFilePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PCSearch") & Path.DirectorySeparatorChar
        configFilename = "PCSearch.cfg"
        indexConfigfilename = "PCSearchIndex.cfg"
        indexDbPath = configFilePath & "PCSearchIndex.db"
        indexDbDataSource = "Data Source=" & indexDbPath

        Try
            'first run: the user's folder gets a copy of the default config shipped beside the program
            Directory.CreateDirectory(configFilePath)
            ' The default is copied only when no user config exists, so the user's saved settings
            ' are never overwritten.
            If Not File.Exists(configFilePath & configFilename) Then
                File.Copy(Path.Combine(Application.StartupPath, configFilename), configFilePath & configFilename)
            End If
            ' Inside the Try so a database failure is reported instead of ending Load; the folder
            ' must already exist, hence CreateDirectory first.
            createIndexTables()
        Catch ex As Exception
            ' Load carries on after the message, so the columns are still set up and LoadConfig
            ' still runs.
            showError("Error when trying to prepare the configuration folder: " & vbCr & vbCr & ex.Message)
        End Try

        'results: file name, folder, size, date modified
        ListViewResults.Columns.Add("Name", 150)
        ListViewResults.Columns.Add("Folder", 200)
        ListViewResults.Columns.Add("Size", 70, HorizontalAlignment.Right)
        ListViewResults.Columns.Add("Date modified", 110)
        ' Without SmallImageList the items show no icons in the details view.
        ListViewResults.SmallImageList = ImageListIcons

        LoadConfig()
        ' On first run default index settings are written first, so loadIndexConfig has a file to
        ' read.
        If Not File.Exists(configFilePath & indexConfigfilename) Then saveIndexConfig()
        loadIndexConfig()

        LabelOSName.Text = My.Computer.Info.OSFullName
        ' 1073741824 is 2^30 bytes; for example 8589934592 bytes gives 8.0 GB.
        LabelRam.Text = "RAM: " & Format(My.Computer.Info.TotalPhysicalMemory / 1073741824, "0.0") & " GB"
        ToolTipHint.SetToolTip(LabelHint, "Use * for any characters and ? for one character." & vbCrLf & "Example: *.txt or report??.doc")
    End Sub

    ''' <summary>
    ''' Shown fires after the first display, so hiding here still leaves the window created for the
    ''' tray menu to reopen.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'started by the startup shortcut: go straight to the tray
        If minimizeOnStartup Then Me.Hide()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not programIsClosing Then
            'while indexing is kept running, closing the window only hides it to the tray
            If CheckBoxIndexing.Checked And CheckBoxKeepIndexing.Checked And Not closeIndexerSelected Then
                ' Cancelling the close keeps the form and the index thread alive.
                e.Cancel = True
                Me.Hide()
                Exit Sub
            End If
            ' The config is saved before the flag is raised, while the controls still hold the
            ' user's settings.
            saveConfig()
            'the index thread stops at its next check
            programIsClosing = True
            NotifyIcon1.Visible = False
            ' Only the owning instance reaches this line, and on the UI thread that took the mutex
            ' in Form1_Load, as ReleaseMutex requires.
            siMutex.ReleaseMutex()
        End If
        ' Runs on both paths; once every handle is closed the named mutex is gone and a new copy
        ' can start.
        siMutex.Close()
    End Sub

    'create the index tables where missing
    Private Sub createIndexTables()
        ' Opening creates the database file if it is not there yet.
        Dim conn As New SQLiteConnection(indexDbDataSource)
        conn.Open()
        Dim cmd As SQLiteCommand = conn.CreateCommand()
        ' System.Data.SQLite runs these statements in sequence; IF NOT EXISTS makes the batch safe
        ' on every start. Folders link to their parent through father_dir_id and files to their
        ' folder through dir_id, and each of these links has an index for lookups.
        cmd.CommandText = "CREATE TABLE IF NOT EXISTS directory (dir_id INTEGER PRIMARY KEY AUTOINCREMENT, dir_path TEXT, dir_checksum TEXT, father_dir_id INTEGER, dir_initial_index_complete TEXT, dir_last_index_date TEXT, dir_length_in_bytes INTEGER, dir_file_count INTEGER, dir_folder_count INTEGER);" & _
            "CREATE INDEX IF NOT EXISTS idx_dir_path ON directory (dir_path);" & _
            "CREATE INDEX IF NOT EXISTS idx_dir_father ON directory (father_dir_id);" & _
            "CREATE TABLE IF NOT EXISTS file (fil_id INTEGER PRIMARY KEY AUTOINCREMENT, fil_name TEXT, fil_sizeinbytes INTEGER, dir_id INTEGER, fil_last_modify_date TEXT, fil_last_modify_date_trunc TEXT, fil_extension TEXT);" & _
            "CREATE INDEX IF NOT EXISTS idx_file_dir ON file (dir_id);"
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        conn.Close()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
