Imports ___codefort

''' <summary>
''' The tree holds six files and three folders (sub, sub/deep and skip), which makes the nine
''' entries a "*" search finds below.
''' </summary>
Public Class SearchTests
    Implements IDisposable

    Private ReadOnly _support As New TestSupport()
    Private ReadOnly _form As New MainForm()
    Private ReadOnly _tree As String

    Public Sub New()
        _support.MakeFile("tree/a.txt", "alpha")
        _support.MakeFile("tree/b.log", "beta beta beta")
        _support.MakeFile("tree/c.doc", "NEEDLE here")
        _support.MakeFile("tree/sub/d.txt", "delta")
        _support.MakeFile("tree/sub/deep/e.txt", "echo")
        _support.MakeFile("tree/skip/f.txt", "foxtrot")
        _tree = Path.Combine(_support.Root, "tree")
        _form.Show()
    End Sub

    <Fact>
    Public Sub PatternsAndExcludesFindExactlyTheMatchingEntries()
        ' "e.*" excludes e.txt, and the folder exclude "skip" (pattern mode index 1) drops f.txt.
        _form.ExcludeFilesCheckbox.Checked = True
        _form.ExcludeFilesComboBox.Text = "e.*"
        _form.ExcludeFoldersCheckbox.Checked = True
        _form.ExcludeFoldersComboBox.Text = "skip"
        _form.ComboBoxExcludeSubFolderPatternMode.SelectedIndex = 1
        ' The alternatives in one pattern are separated by "|".
        TestSupport.Search(_form, "*.txt|*.log", _tree)
        Assert.Equal({"a.txt", "b.log", "d.txt"}, TestSupport.ShownNames(_form))
        Assert.StartsWith("Finished in", _form.pbProgressBar.Text)
        ' A search records its pattern and folder at the head of the recent lists.
        Assert.Equal("*.txt|*.log", _form.Configuration.listLastPatterns(0))
        Assert.Equal(_tree, _form.Configuration.listLastSearchDirs(0))
    End Sub

    <Fact>
    Public Sub ExactAndRegexModesAndTheDepthAndCountLimits()
        ' Mode 1 matches whole names regardless of case, so "A.TXT" finds a.txt and "sub" finds
        ' the folder.
        _form.ComboBoxExtendedSearchPatternMode.SelectedIndex = 1
        TestSupport.Search(_form, "A.TXT|sub", _tree)
        Assert.Equal({"a.txt", "sub"}, TestSupport.ShownNames(_form))

        _form.ComboBoxExtendedSearchPatternMode.SelectedIndex = 2
        TestSupport.Search(_form, "^[de]\.txt$", _tree)
        Assert.Equal({"d.txt", "e.txt"}, TestSupport.ShownNames(_form))

        ' With depth 1, files directly under tree and one level down are found (a.txt, sub/d.txt,
        ' skip/f.txt), but not sub/deep/e.txt.
        _form.MaxDepthInput.ValueTextBox.Text = "1"
        TestSupport.Search(_form, "\.txt$", _tree)
        Assert.Equal({"a.txt", "d.txt", "f.txt"}, TestSupport.ShownNames(_form))

        ' An empty box removes the depth limit again.
        _form.MaxDepthInput.ValueTextBox.Text = ""
        _form.MaxResultsInput.ValueTextBox.Text = "2"
        TestSupport.Search(_form, "\.txt$", _tree)
        Assert.Equal(2, _form.olvSearchResults.Items.Count)

        ' With no subfolders and files hidden, "." matches any name, but only the top-level
        ' folders remain.
        _form.IncludeSubDirsCheckbox.Checked = False
        _form.MaxResultsInput.ValueTextBox.Text = ""
        _form.m_CheckBoxShowFiles.Checked = False
        TestSupport.Search(_form, ".", _tree)
        Assert.Equal({"skip", "sub"}, TestSupport.ShownNames(_form))
    End Sub

    <Fact>
    Public Sub SizeContentAndDateFiltersNarrowTheFiles()
        ' File sizes are a 5, b 14, c 11, d 5, e 4 and f 7 bytes. With unit index 0, "larger than
        ' 5" is strict, which leaves b, c and f; folders drop out as well.
        _form.LargerThanCheckBox.Checked = True
        _form.largerThanTextBox.Text = "5"
        _form.largerThanUnitComboBox.SelectedIndex = 0
        TestSupport.Search(_form, "*", _tree)
        Assert.Equal({"b.log", "c.doc", "f.txt"}, TestSupport.ShownNames(_form))

        _form.LargerThanCheckBox.Checked = False
        ' The search is not case-sensitive, so "needle" matches "NEEDLE" in c.doc.
        _form.ContainsCheckBox.Checked = True
        _form.containingTextBox.Text = "needle"
        _form.asciiRadio.Checked = True
        _form.matchCaseCheckBox.Checked = False
        TestSupport.Search(_form, "*", _tree)
        Assert.Equal({"c.doc"}, TestSupport.ShownNames(_form))
        _form.matchCaseCheckBox.Checked = True
        TestSupport.Search(_form, "*", _tree)
        Assert.Empty(TestSupport.ShownNames(_form))

        _form.ContainsCheckBox.Checked = False
        ' Only a.txt is backdated. Every other entry was just created, so the "older than 2010"
        ' date leaves a.txt alone.
        File.SetLastWriteTime(Path.Combine(_tree, "a.txt"), New Date(2001, 1, 1))
        _form.OlderThanCheckBox.Checked = True
        _form.OlderThanDate.Value = New Date(2010, 1, 1)
        TestSupport.Search(_form, "*", _tree)
        Assert.Equal({"a.txt"}, TestSupport.ShownNames(_form))
    End Sub

    <Fact>
    Public Sub PauseHoldsASearchAndStopEndsItEarly()
        ' SetLength gives a 96 MB file without writing it, so the content scan runs long enough to
        ' pause and stop it.
        Using big As FileStream = File.Create(Path.Combine(_support.Root, "big.bin"))
            big.SetLength(96L * 1024 * 1024)
        End Using
        _form.ContainsCheckBox.Checked = True
        _form.containingTextBox.Text = "needle"
        _form.folderList.Items.Add(_support.Root)
        _form.SearchPatternComboBox.Text = "*.bin"
        _form.PlayPauseSearchButton.PerformClick()
        _form.pauseMenuItem.PerformClick()
        ' A condition that is never true makes WaitFor simply pump messages for one second.
        TestSupport.WaitFor(Function() False, 1)
        ' The button stays disabled, so the paused search has not ended.
        Assert.False(_form.PlayPauseSearchButton.Enabled)
        ' A second click on pause resumes the search.
        _form.pauseMenuItem.PerformClick()
        Assert.True(TestSupport.WaitFor(Function() _form.PlayPauseSearchButton.Enabled))
        Assert.StartsWith("Finished in", _form.pbProgressBar.Text)

        _form.PlayPauseSearchButton.PerformClick()
        _form.pauseMenuItem.PerformClick()
        ' Stop is pressed while the search is paused, so a paused search has to end and report
        ' "Aborted".
        _form.StopButton.PerformClick()
        Assert.True(TestSupport.WaitFor(Function() _form.PlayPauseSearchButton.Enabled))
        Assert.StartsWith("Aborted in", _form.pbProgressBar.Text)
    End Sub

    <Fact>
    Public Sub PatternRulesAndErrorPaths()
        ' An empty pattern is replaced by "*", which finds all nine entries.
        TestSupport.Search(_form, "", _tree)
        Assert.Equal("*", _form.SearchPatternComboBox.Text)
        Assert.Equal(9, _form.olvSearchResults.Items.Count)

        ' Excluding every file refuses the search with a message, and the previous nine results
        ' stay shown.
        _form.ExcludeFilesCheckbox.Checked = True
        _form.ExcludeFilesComboBox.Text = "*"
        TestSupport.Search(_form, "*.txt", _tree)
        Assert.Contains(_support.Messages, Function(m) m.Contains("Everything is excluded!"))
        Assert.Equal(9, _form.olvSearchResults.Items.Count)
        _form.ExcludeFilesCheckbox.Checked = False

        ' The missing folder is reported, yet tree is still searched: a.txt, d.txt, e.txt and
        ' f.txt make 4 results.
        TestSupport.Search(_form, "*.txt", Path.Combine(_support.Root, "missing"), _tree)
        Assert.Contains(_support.Messages, Function(m) m.Contains("Finished with some errors") AndAlso m.Contains("missing"))
        Assert.Equal(4, _form.olvSearchResults.Items.Count)

        _form.ComboBoxExtendedSearchPatternMode.SelectedIndex = 2
        ' "[abc" has no closing bracket, so it fails to parse as a regular expression.
        TestSupport.Search(_form, "[abc", _tree)
        Assert.Contains(_support.Messages, Function(m) m.Contains("Invalid pattern"))

        _form.folderList.Items.Clear()
        _form.PlayPauseSearchButton.PerformClick()
        Assert.Contains(_support.Messages, Function(m) m.Contains("Please choose folders to search in!"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Close()
        _support.Dispose()
    End Sub
End Class
