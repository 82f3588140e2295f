Imports ___codefort

Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' TestSupport points XDG_CONFIG_HOME into its scratch root, so the settings file here belongs
    ''' to this test alone.
    ''' </summary>
    Private ReadOnly _support As New TestSupport()

    <Fact>
    Public Sub ClosingSavesTheConfigurationAndTheNextStartRestoresIt()
        Dim first As New MainForm()
        first.Show()
        ' The window is set to normal state so that Bounds holds the rectangle that gets saved and
        ' restored.
        first.WindowState = FormWindowState.Normal
        first.Bounds = New Drawing.Rectangle(40, 50, 900, 650)
        first.IncludeSubDirsCheckbox.Checked = False
        first.ComboBoxExtendedSearchPatternMode.SelectedIndex = 2
        first.largerThanTextBox.Text = "123"
        first.largerThanUnitComboBox.SelectedIndex = 3
        first.SearchAdvancedTabControl.SelectedIndex = 1
        first.Configuration.listLastPatterns.Add("*.log")
        first.Configuration.listLastSearchDirs.Add("/tmp|/var")
        first.columnPath.Width = 123
        ' Closing the form is what writes the settings file.
        first.Close()
        Assert.True(File.Exists(CSearcher.SettingsStore.SettingsFile))

        Dim second As New MainForm()
        second.Show()
        Assert.Equal(New Drawing.Rectangle(40, 50, 900, 650), second.Bounds)
        Assert.False(second.IncludeSubDirsCheckbox.Checked)
        Assert.Equal(2, second.ComboBoxExtendedSearchPatternMode.SelectedIndex)
        Assert.Equal("123", second.largerThanTextBox.Text)
        Assert.Equal(3, second.largerThanUnitComboBox.SelectedIndex)
        Assert.Equal(1, second.SearchAdvancedTabControl.SelectedIndex)
        Assert.Equal("*.log", second.SearchPatternComboBox.Text)
        ' "/tmp|/var" comes back as a single entry; the "|" does not split it.
        Assert.Equal(New Object() {"/tmp|/var"}, second.lastSearchDirsComboBox.Items.Cast(Of Object)().ToArray())
        Assert.Equal(123, second.columnPath.Width)
        second.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _support.Dispose()
    End Sub
End Class
