Imports ___codefort
Imports CSearcher

''' <summary>
''' Before each test, the constructor runs a "*" search over tree. It lists five entries: big.bin,
''' a.txt, the folder sub, sub/a.txt and sub/b.log.
''' </summary>
Public Class ResultsListTests
    Implements IDisposable

    Private ReadOnly _support As New TestSupport()
    Private ReadOnly _form As New MainForm()
    Private ReadOnly _tree As String

    Public Sub New()
        ' 2,500,000 bytes / 1,048,576 is about 2.384, which shows as "2.38 MB".
        _support.MakeFile("tree/big.bin", New String("x"c, 2500000))
        ' The two a.txt files share name, size and content, so both are duplicates for the
        ' name+size filter.
        _support.MakeFile("tree/a.txt", "same")
        _support.MakeFile("tree/sub/a.txt", "same")
        _support.MakeFile("tree/sub/b.log", "other")
        _tree = Path.Combine(_support.Root, "tree")
        _form.Show()
        TestSupport.Search(_form, "*", _tree)
    End Sub

    ''' <summary>
    ''' This returns the first row whose text matches; with two a.txt rows, that is whichever is
    ''' listed first.
    ''' </summary>
    Private Function Row(name As String) As ListViewItem
        Return _form.olvSearchResults.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = name)
    End Function

    ''' <summary>
    ''' This looks in SearchWorker.Results, the result objects themselves, so it also finds rows
    ''' that a filter currently hides.
    ''' </summary>
    Private Function Model(name As String) As ResultInfo
        Return SearchWorker.Results.First(Function(r) r.Name = name)
    End Function

    ''' <summary>
    ''' Single throws when no checkbox, or more than one, carries this text.
    ''' </summary>
    Private Function Check(text As String) As CheckBox
        Return _form.groupboxResults.Controls.OfType(Of CheckBox)().Single(Function(c) c.Text = text)
    End Function

    <Fact>
    Public Sub ColumnsShowEachValueAndEverySizeFormat()
        Dim bigRow As ListViewItem = Row("big.bin")
        ' The sub-item order is 1 Folder, 2 Ext, 3 Size and 4 Modified.
        Assert.Equal(_tree, bigRow.SubItems(1).Text)
        Assert.Equal(".bin", bigRow.SubItems(2).Text)
        Assert.Equal("2.38 MB", bigRow.SubItems(3).Text)
        Assert.Equal(File.GetLastWriteTime(Path.Combine(_tree, "big.bin")).ToString(), bigRow.SubItems(4).Text)
        ' A folder's size cell is empty.
        Assert.Equal("", Row("sub").SubItems(3).Text)
        ' Each size-format menu item is paired with the text expected for big.bin. For GB,
        ' 2,500,000 / 1024³ is about 0.0023, which rounds to "0.00 GB".
        Dim expected As New Dictionary(Of ToolStripMenuItem, String) From {
            {_form.sizeBytesMenuItem, "2500000"}, {_form.sizeKbMenuItem, "2.442 KB"}, {_form.sizeMbMenuItem, "2.38 MB"}, {_form.sizeGbMenuItem, "0.00 GB"}, {_form.sizeAutoMenuItem, "2.38 MB"}}
        For Each format As KeyValuePair(Of ToolStripMenuItem, String) In expected
            ' Each click reformats the size cells of the rows already shown, without a new search.
            format.Key.PerformClick()
            Assert.Equal(format.Value, Row("big.bin").SubItems(3).Text)
        Next
    End Sub

    <Fact>
    Public Sub ListFilterNarrowsTheRowsByNameExtensionFolderAndDuplicates()
        ' Only the two a.txt names contain "a", even though the filter text is upper case.
        _form.nameFilterTextBox.Text = "A"
        Assert.Equal({"a.txt", "a.txt"}, TestSupport.ShownNames(_form))
        Assert.Equal("Results (filtered)", _form.groupboxResults.Text)
        ' Adding the folder filter "SUB" leaves just sub/a.txt.
        _form.pathFilter.Text = "SUB"
        Assert.Equal(1, _form.olvSearchResults.Items.Count)
        _form.clearFolderButton.PerformClick()
        _form.nameFilterTextBox.Text = ""
        ' The extension is given without a dot and still matches b.log.
        _form.extensionFilterTextBox.Text = "log"
        Assert.Equal({"b.log"}, TestSupport.ShownNames(_form))
        _form.extensionFilterTextBox.Text = ""

        Check("Dup. name+size").Checked = True
        Assert.Equal({"a.txt", "a.txt"}, TestSupport.ShownNames(_form))
        Check("Dup. name+size").Checked = False
        ' Giving two unrelated files the same MD5 value makes them duplicates for the MD5 filter.
        Model("big.bin").MD5 = "X"
        Model("b.log").MD5 = "X"
        Check("Dup. MD5").Checked = True
        Assert.Equal({"b.log", "big.bin"}, TestSupport.ShownNames(_form))
        Check("Dup. MD5").Checked = False

        ' With files hidden, only the sub folder is left.
        Check("Hide files").Checked = True
        Assert.Equal({"sub"}, TestSupport.ShownNames(_form))
        Check("Hide files").Checked = False
        Check("Hide folders").Checked = True
        Assert.DoesNotContain("sub", TestSupport.ShownNames(_form))
        Check("Hide folders").Checked = False
        ' Once every filter is off, the title loses "(filtered)" and all five rows return.
        Assert.Equal("Results", _form.groupboxResults.Text)
        Assert.Equal(5, _form.olvSearchResults.Items.Count)
    End Sub

    <Fact>
    Public Sub SortingWorksAfterASearchAndIsRefusedDuringOne()
        Dim sizeColumn As New ColumnClickEventArgs(3)
        ' OnColumnClick is protected, so it is invoked through reflection, the same as clicking
        ' the Size header.
        _form.olvSearchResults.GetType().GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(_form.olvSearchResults, {sizeColumn})
        ' In the ascending size sort, the sub folder comes first and the largest file comes last.
        Assert.Equal("sub", _form.olvSearchResults.Items(0).Text)
        Assert.Equal("big.bin", _form.olvSearchResults.Items(4).Text)

        Dim before As String() = _form.olvSearchResults.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
        ' A disabled Play button is the state the form has while a search runs. The Search helper
        ' also waits on this flag.
        _form.PlayPauseSearchButton.Enabled = False
        _form.olvSearchResults.GetType().GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(_form.olvSearchResults, {New ColumnClickEventArgs(0)})
        Assert.Equal(before, _form.olvSearchResults.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        Assert.Contains(_support.Messages, Function(m) m.Contains("Sorting is not available while searching!"))
    End Sub

    <Fact>
    Public Sub StatusCountsTheSelectionAndItsSize()
        _form.olvSearchResults.SelectObjects({Model("big.bin"), Model("b.log")})
        ' 2,500,000 + 5 bytes still shows as 2.38 MB.
        Assert.Equal("2 of 5 objects, Size: 2.38 MB", _form.labelStatus.Text)
    End Sub

    ''' <summary>
    ''' The edit box started by the rename menu is the list's only TextBox child. Enter is sent
    ''' through the protected OnKeyDown to commit the new name.
    ''' </summary>
    Private Sub Rename(name As String, newName As String)
        _form.olvSearchResults.SelectedObject = Model(name)
        _form.renameMenuItem.PerformClick()
        Dim box As TextBox = _form.olvSearchResults.Controls.OfType(Of TextBox)().Single()
        box.Text = newName
        box.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
    End Sub

    <Fact>
    Public Sub RenamingInTheListRenamesOnDiskAndAClashKeepsTheOldName()
        ' The file is renamed in place inside sub, and the extension is taken again from the new
        ' name.
        Rename("b.log", "c.txt")
        Assert.True(File.Exists(Path.Combine(_tree, "sub", "c.txt")))
        Assert.Equal(".txt", Model("c.txt").Ext)

        ' A file named taken.txt now exists, so the rename below clashes with it.
        _support.MakeFile("tree/taken.txt", "")
        Rename("big.bin", "taken.txt")
        Assert.Contains(_support.Messages, Function(m) m.StartsWith("Error renaming: big.bin"))
        Assert.True(File.Exists(Path.Combine(_tree, "big.bin")))
        Assert.Equal("big.bin", Row("big.bin").Text)

        ' Folders can be renamed too. The "backup" search finds only the folder, not f.txt inside
        ' it.
        _support.MakeFile("backups/backup/f.txt")
        TestSupport.Search(_form, "backup", Path.Combine(_support.Root, "backups"))
        Rename("backup", "archive")
        Assert.True(Directory.Exists(Path.Combine(_support.Root, "backups", "archive")))
    End Sub

    <Fact>
    Public Sub RemovingTheSelectionDropsOnlyThoseRows()
        _form.olvSearchResults.SelectObjects({Model("big.bin"), Model("sub")})
        _form.removeMenuItem.PerformClick()
        Assert.Equal({"a.txt", "a.txt", "b.log"}, TestSupport.ShownNames(_form))
        ' Removing the rows only drops them from the list; the file stays on disk.
        Assert.True(File.Exists(Path.Combine(_tree, "big.bin")))
    End Sub

    <Fact>
    Public Sub DraggingRowsOutGivesTheirFiles()
        _form.olvSearchResults.SelectObjects({Model("big.bin"), Model("b.log")})
        ' The drag data for the selection carries their full paths as a FileDrop, in the order the
        ' selection was given.
        Dim data As DataObject = CType(_form.olvSearchResults.DragSource.StartDrag(_form.olvSearchResults, MouseButtons.Left, Nothing), DataObject)
        Assert.Equal({Model("big.bin").Path, Model("b.log").Path}, CType(data.GetData(DataFormats.FileDrop), String()))
    End Sub

    <Fact>
    Public Sub ThePanelsFoldAndUnfold()
        ' Folding a panel moves the results group up by that panel's height, 128 for search
        ' options and 64 for excludes (192 - 128). Unfolding both puts it back.
        Dim top As Integer = _form.groupboxResults.Top
        _form.buttonToggleSearchOptions.PerformClick()
        Assert.False(_form.panelSearchOptions.Visible)
        Assert.Equal(top - 128, _form.groupboxResults.Top)
        _form.buttonToggleExcludeOptions.PerformClick()
        Assert.False(_form.panelExcludeOptions.Visible)
        Assert.Equal(top - 192, _form.groupboxResults.Top)
        _form.buttonToggleSearchOptions.PerformClick()
        _form.buttonToggleExcludeOptions.PerformClick()
        Assert.True(_form.panelSearchOptions.Visible AndAlso _form.panelExcludeOptions.Visible)
        Assert.Equal(top, _form.groupboxResults.Top)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Close()
        _support.Dispose()
    End Sub
End Class
