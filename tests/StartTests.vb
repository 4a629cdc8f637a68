Imports System.Data.SQLite

Public Class StartTests

    <Fact>
    Public Sub StartLoadsTheDefaultConfigAndCreatesTheIndexTables()
        Dim form As Form1 = OpenForm()
        Try
            ' A first start leaves a config file in configFilePath with .txt listed and the
            ' extension filter on.
            Assert.True(File.Exists(form.configFilePath & "PCSearch.cfg"))
            Assert.Contains(".txt", form.ListBoxFileExtensions.Items.Cast(Of String))
            Assert.True(form.CheckBoxFileExtensions.Checked)
            Using conn As New SQLiteConnection(form.indexDbDataSource)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand()
                ' sqlite_master lists the database's tables; both "directory" and "file" must
                ' exist after start.
                cmd.CommandText = "SELECT count(*) FROM sqlite_master WHERE type = 'table' AND name IN ('directory', 'file')"
                Assert.Equal(2L, CLng(cmd.ExecuteScalar()))
            End Using
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ASecondStartWhileOneRunsSaysSoAndEnds()
        Dim first As Form1 = OpenForm()
        Try
            Dim second As Form1 = Nothing
            ' A second start while the first runs raises one message and ends disposed.
            Dim messages As List(Of String) = AnswerMessageBoxes(Sub() second = OpenForm())
            Assert.Equal({"The program is already running"}, messages)
            Assert.True(second.IsDisposed)
        Finally
            first.Close()
        End Try
        ' Once the first form closes, a new start must succeed.
        Dim third As Form1 = OpenForm()
        Assert.False(third.IsDisposed)
        third.Close()
    End Sub
End Class
