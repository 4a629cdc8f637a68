Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'opens Form1 as the program does, in a config folder of its own, and answers its message boxes
Public Module FormDriver

    Public Function OpenForm(Optional ByVal configHome As String = Nothing) As Form1
        If configHome Is Nothing Then configHome = NewFolder()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
        'the default config stands beside the program, here the test host
        File.Copy(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Form1).Assembly.CodeBase).LocalPath), "PCSearch.cfg"), Path.Combine(Application.StartupPath, "PCSearch.cfg"), True)
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "pcsearch-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    'runs an action; each message box it opens is answered as given, and its text returned
    Public Function AnswerMessageBoxes(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim messages As New List(Of String)
        Dim running As Boolean = True
        Dim answering As New Threading.Thread(
            Sub()
                While running
                    For Each openForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If openForm.GetType().Name = "MessageBoxForm" AndAlso openForm.Visible AndAlso openForm.DialogResult = DialogResult.None Then
                            SyncLock messages
                                messages.Add(CStr(openForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(openForm)))
                            End SyncLock
                            openForm.BeginInvoke(Sub() openForm.DialogResult = answer)
                            Threading.Thread.Sleep(300)
                        End If
                    Next
                    Threading.Thread.Sleep(50)
                End While
            End Sub)
        answering.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            running = False
            answering.Join()
        End Try
        Return messages
    End Function
End Module
