Imports ___codefort
Imports CSearcher
Imports Microsoft.Win32

''' <summary>
''' The Windows programs the results menus start are the recording stand-ins in stubs/bin.
''' </summary>
Public Class OpenAndCopyTests
    Implements IDisposable

    ''' <summary>
    ''' Goes four levels up from the test assembly's folder; the bin folder there holds the
    ''' recording programs and is put first on PATH.
    ''' </summary>
    Private Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(OpenAndCopyTests).Assembly.Location), "..", "..", "..", "..", "stubs"))
    Private ReadOnly _support As New TestSupport()
    Private ReadOnly _form As New MainForm()
    Private ReadOnly _tree As String
    Private ReadOnly _savedPath As String = Environment.GetEnvironmentVariable("PATH")

    Public Sub New()
        ' A colon separates PATH entries on Unix, so the programs in stubs/bin are found ahead of
        ' any others; windir is redirected the same way for programs looked up under it.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Stubs, "bin") & ":" & _savedPath)
        Environment.SetEnvironmentVariable("windir", Path.Combine(Stubs, "windir"))
        _support.MakeFile("tree/a.txt", "hello")
        _support.MakeFile("tree/sub/b.txt", "world")
        _tree = Path.Combine(_support.Root, "tree")
        _form.Show()
        TestSupport.Search(_form, "*", _tree)
    End Sub

    ''' <summary>
    ''' A result's path joins folder and name with the Barra resource, a backslash.
    ''' </summary>
    Private Shared Function ResultPath(folder As String, name As String) As String
        ' The parts are joined with a literal backslash rather than Path.Combine, because the
        ' expected records and clipboard text use that form.
        Return folder & "\" & name
    End Function

    ''' <summary>
    ''' The stand-ins' records, once count lines have arrived (the programs run on their own).
    ''' </summary>
    Private Function Recorded(count As Integer) As IEnumerable(Of String)
        Dim log As String = Path.Combine(_support.Root, "stubs.log")
        ' The started programs write to the log on their own, so this waits until the log has at
        ' least count lines. Sorting makes the result independent of the order in which they
        ' finished.
        TestSupport.WaitFor(Function() File.Exists(log) AndAlso File.ReadAllLines(log).Length >= count, 10)
        Return File.ReadAllLines(log).OrderBy(Function(l) l)
    End Function

    <Fact>
    Public Sub MenuEntriesStartTheProgramsForTheSelection()
        Dim a As String = ResultPath(_tree, "a.txt")
        Dim b As String = ResultPath(Path.Combine(_tree, "sub"), "b.txt")
        ' An App Paths entry under the current user points notepad++.exe at the recording program;
        ' the Finally removes it even when a handler throws.
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(AppPathsRegistry.AppPathsKeyPath & "\notepad++.exe")
        key.SetValue("", Path.Combine(Stubs, "bin", "notepad++.exe"))
        Try
            TestSupport.SelectNames(_form, "a.txt")
            _form.openFolderMenuItem.PerformClick()
            _form.openWithMenuItem.PerformClick()
            _form.CallHandler("buttonOpenCmd_Click")
            TestSupport.SelectNames(_form, "a.txt", "b.txt")
            _form.CallHandler("buttonOpenWithNotepad_Click")
            _form.CallHandler("buttonOpenWithNotepadPlusPlus_Click")
            _form.CallHandler("buttonShowItemInfo")
            _form.CallHandler("OnOpenClick")
            ' With a folder row selected, opening records xdg-open on the folder's path.
            TestSupport.SelectNames(_form, "sub")
            _form.CallHandler("OnOpenClick")
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(AppPathsRegistry.AppPathsKeyPath & "\notepad++.exe")
        End Try
        ' Twelve lines are expected: one each for explorer, rundll32 and cmd, two each for
        ' Notepad, Notepad++ and properties, and three for xdg-open. Both sides are sorted and
        ' joined with line feeds, so a mismatch shows as text.
        Assert.Equal(New String() {
            "explorer.exe /select, " & a,
            "rundll32.exe shell32.dll,OpenAs_RunDLL " & a,
            "cmd.exe /K cd /d " & _tree,
            "notepad.exe " & a, "notepad.exe " & b,
            "notepad++.exe " & a, "notepad++.exe " & b,
            "ShellExecuteEx properties " & a, "ShellExecuteEx properties " & b,
            "xdg-open " & a, "xdg-open " & b, "xdg-open " & ResultPath(_tree, "sub")}.OrderBy(Function(l) l).Aggregate(Function(x, y) x & vbLf & y), Recorded(12).Aggregate(Function(x, y) x & vbLf & y))
        Assert.Empty(_support.Messages)
    End Sub

    <Fact>
    Public Sub CopyEntriesPutTheSelectionOnTheClipboard()
        TestSupport.SelectNames(_form, "a.txt")
        ' With one selected row that has no MD5, copying the MD5 leaves the clipboard as it was.
        Clipboard.SetText("kept")
        _form.copyMd5MenuItem.PerformClick()
        Assert.Equal("kept", Clipboard.GetText())
        TestSupport.SelectNames(_form, "a.txt", "b.txt")
        SearchWorker.Results.First(Function(r) r.Name = "b.txt").MD5 = "ABC"
        _form.copyNameMenuItem.PerformClick()
        Assert.Equal("a.txt" & Environment.NewLine & "b.txt", Clipboard.GetText())
        _form.copyPathMenuItem.PerformClick()
        Assert.Equal(ResultPath(_tree, "a.txt") & Environment.NewLine & ResultPath(Path.Combine(_tree, "sub"), "b.txt"), Clipboard.GetText())
        _form.copyFolderMenuItem.PerformClick()
        Assert.Equal(_tree & Environment.NewLine & Path.Combine(_tree, "sub"), Clipboard.GetText())
        _form.copyMd5MenuItem.PerformClick()
        ' With two rows selected, a.txt's empty MD5 still takes a line, so the text starts with a
        ' line break before ABC.
        Assert.Equal(Environment.NewLine & "ABC", Clipboard.GetText())
        _form.copyFilesMenuItem.PerformClick()
        ' The file drop list carries the full paths of the selected files.
        Assert.Equal({ResultPath(_tree, "a.txt"), ResultPath(Path.Combine(_tree, "sub"), "b.txt")}, Clipboard.GetFileDropList().Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub HexViewerShowsTheBytesAndSearchWithCSearcherTakesTheFolders()
        ' 68 65 6C 6C 6F are the ASCII codes of hello, shown after the eight-digit offset; the
        ' line ends with the text column and a newline.
        Assert.StartsWith("00000000  68 65 6C 6C 6F", MainForm.HexDump(Path.Combine(_tree, "a.txt"), 65536))
        Assert.EndsWith(" hello" & Environment.NewLine, MainForm.HexDump(Path.Combine(_tree, "a.txt"), 65536))
        TestSupport.SelectNames(_form, "sub")
        _form.CallHandler("buttonSearchWithCSearcher_Click")
        ' Searching with a folder row selected puts that folder's path in the folder list.
        Assert.Equal({ResultPath(_tree, "sub")}, _form.folderList.Items.Cast(Of String)().ToArray())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", _savedPath)
        _form.Close()
        _support.Dispose()
    End Sub
End Class
