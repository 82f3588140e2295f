Imports ___codefort
Imports CSearcher

''' <summary>
''' Each test builds its own tree and runs its own search: abc.txt and same.txt both hold abc,
''' other.txt holds abd and empty.txt is empty. Dispose closes the form before TestSupport is
''' disposed.
''' </summary>
Public Class DeleteAndMd5Tests
    Implements IDisposable

    Private ReadOnly _support As New TestSupport()
    Private ReadOnly _form As New MainForm()
    Private ReadOnly _tree As String

    Public Sub New()
        ' Puts the freedesktop data folder under the test root, so recycled files land in
        ' data/Trash/files, where the first test reads them back.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(_support.Root, "data"))
        _support.MakeFile("tree/abc.txt", "abc")
        _support.MakeFile("tree/same.txt", "abc")
        _support.MakeFile("tree/other.txt", "abd")
        _support.MakeFile("tree/empty.txt", "")
        _tree = Path.Combine(_support.Root, "tree")
        _form.Show()
        ' Runs after the files exist and the form is shown, so all four files are listed before
        ' the tests select rows by name.
        TestSupport.Search(_form, "*.txt", _tree)
    End Sub

    ''' <summary>
    ''' Answers the delete confirmation: permanent or recycle bin, skip errors, OK or Cancel.
    ''' </summary>
    Private Sub AnswerDelete(permanent As Boolean, Optional skipErrors As Boolean = False, Optional cancel As Boolean = False)
        ' Only stores the handler, which runs when a dialog opens and returns at once for any
        ' dialog but DeleteConfirmDialog.
        _support.OnDialog = Sub(dialog)
                                Dim confirm As DeleteConfirmDialog = TryCast(dialog, DeleteConfirmDialog)
                                If confirm Is Nothing Then Return
                                confirm._deletePermanentlyRadio.Checked = permanent
                                confirm._recycleBinRadio.Checked = Not permanent
                                confirm._skipErrorsCheckBox.Checked = skipErrors
                                If cancel Then
                                    ' Setting DialogResult closes the modal dialog without
                                    ' pressing OK; otherwise Single needs exactly one button
                                    ' captioned OK and throws if there is none or more than one.
                                    confirm.DialogResult = DialogResult.Cancel
                                Else
                                    confirm.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                                End If
                            End Sub
    End Sub

    <Fact>
    Public Sub DeleteSendsToTheTrashOrDeletesForGoodAndTheListDropsThem()
        AnswerDelete(permanent:=False)
        TestSupport.SelectNames(_form, "abc.txt")
        _form.deleteMenuItem.PerformClick()
        Assert.False(File.Exists(Path.Combine(_tree, "abc.txt")))
        Assert.Equal("abc", File.ReadAllText(Path.Combine(_support.Root, "data", "Trash", "files", "abc.txt")))

        AnswerDelete(permanent:=True)
        TestSupport.SelectNames(_form, "same.txt", "other.txt")
        _form.deleteMenuItem.PerformClick()
        Assert.False(File.Exists(Path.Combine(_tree, "same.txt")) OrElse File.Exists(Path.Combine(_tree, "other.txt")))
        Assert.False(Directory.Exists(Path.Combine(_support.Root, "data", "Trash", "files", "same.txt")))
        ' Of the four files, only empty.txt is still listed.
        Assert.Equal({"empty.txt"}, TestSupport.ShownNames(_form))

        AnswerDelete(permanent:=True, cancel:=True)
        TestSupport.SelectNames(_form, "empty.txt")
        _form.deleteMenuItem.PerformClick()
        Assert.True(File.Exists(Path.Combine(_tree, "empty.txt")))
    End Sub

    <Fact>
    Public Sub AFileThatCannotBeDeletedIsReportedOrSkipped()
        ' A folder now stands where the file was, so deleting "the file" fails.
        File.Delete(Path.Combine(_tree, "other.txt"))
        Directory.CreateDirectory(Path.Combine(_tree, "other.txt"))
        AnswerDelete(permanent:=True)
        TestSupport.SelectNames(_form, "other.txt", "empty.txt")
        _form.deleteMenuItem.PerformClick()
        Assert.Contains(_support.Messages, Function(m) m.Contains("Could not delete") AndAlso m.Contains("Retry?"))
        ' Without skipErrors the failure asks whether to retry. The folder's row stays, while
        ' empty.txt, which could be deleted, leaves the list.
        Assert.Equal({"abc.txt", "other.txt", "same.txt"}, TestSupport.ShownNames(_form))

        _support.Messages.Clear()
        AnswerDelete(permanent:=True, skipErrors:=True)
        TestSupport.SelectNames(_form, "other.txt", "same.txt")
        _form.deleteMenuItem.PerformClick()
        ' With skipErrors set, the failure passes without a message, same.txt is deleted and
        ' other.txt stays listed.
        Assert.Empty(_support.Messages)
        Assert.Equal({"abc.txt", "other.txt"}, TestSupport.ShownNames(_form))
    End Sub

    <Fact>
    Public Sub Md5IsCalculatedAndSeveralFilesAreCompared()
        TestSupport.SelectNames(_form, "abc.txt")
        _form.md5MenuItem.PerformClick()
        ' 900150983CD24FB0D6963F7D28E17F72 is the standard MD5 of the three bytes abc; the hash is
        ' stored in the shared SearchWorker results and shown in the row's MD5 column.
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", SearchWorker.Results.First(Function(r) r.Name = "abc.txt").MD5)
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", _form.olvSearchResults.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "abc.txt").SubItems(_form.columnMD5.Index).Text)

        TestSupport.SelectNames(_form, "abc.txt", "same.txt")
        _form.md5MenuItem.PerformClick()
        Assert.Contains(_support.Messages, Function(m) m = "All 2 files have the same MD5.")
        TestSupport.SelectNames(_form, "abc.txt", "other.txt")
        _form.md5MenuItem.PerformClick()
        Assert.Contains(_support.Messages, Function(m) m.StartsWith("The files are different"))
    End Sub

    <Fact>
    Public Sub Md5HashesBlockByBlockAndReportsUnreadableFiles()
        ' 1536 × 1024 = 1,572,864 bytes; seeding Random with 7 gives the same bytes on each run.
        Dim data(1536 * 1024 - 1) As Byte
        Call New Random(7).NextBytes(data)
        File.WriteAllBytes(Path.Combine(_tree, "large.bin"), data)
        ' A folder with a file's name can't be opened for reading, so its entry must get the error
        ' text instead of a hash.
        Directory.CreateDirectory(Path.Combine(_tree, "unreadable.txt"))
        Dim results As New List(Of ResultInfo)
        For Each name As String In {"empty.txt", "large.bin", "unreadable.txt"}
            results.Add(New ResultInfo() With {.Name = name, .Folder = _tree, .Size = 1})
        Next
        MD5CheckForm.Results = results
        Using progress As New MD5CheckForm()
            ' The assertions below rely on the dialog closing once every entry is done, since
            ' ShowDialog blocks until then.
            progress.ShowDialog()
        End Using
        Dim expected As String = BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(data)).Replace("-", "")
        ' D41D8CD98F00B204E9800998ECF8427E is the MD5 of empty input. Results keep their list
        ' order, and the large file's hash must equal one computed in a single call.
        Assert.Equal({"D41D8CD98F00B204E9800998ECF8427E", expected, "Could not calculate MD5"}, results.Select(Function(r) r.MD5))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Close()
        _support.Dispose()
    End Sub
End Class
