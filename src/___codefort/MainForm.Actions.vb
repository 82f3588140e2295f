Imports System.IO
Imports CSearcher

Namespace ___codefort
    Partial Public NotInheritable Class MainForm

        ''' <summary>
        ''' Windows sends this message to the window that registered the hotkey, and WndProc below
        ''' reacts to it.
        ''' </summary>
        Private Const WM_HOTKEY As Integer = &H312
        ''' <summary>The number of results the UI timer last put in the list.</summary>
        Private _refreshedCount As Integer = -1

        ''' <summary>
        ''' The order matters: Configuration must be loaded before RestoreSettings and RestoreState
        ''' read it, and the worker callback is wired before any search can start.
        ''' </summary>
        Public Sub New()
            InitializeComponent()
            Configuration = SettingsStore.LoadSettings()
            RestoreSettings()
            myThreadsEndedSyncHandler = New ThreadEndedSyncHandler(AddressOf OnSearchFinished)
            SearchWorker.threadEndedCallback = AddressOf NotifySearchFinished
            InitializeResultList()
            ' On first run the saved state is Nothing. When RestoreState reports failure, the
            ' columns are rebuilt from their own definitions instead.
            If Not olvSearchResults.RestoreState(Configuration.ResultsListViewState) Then
                olvSearchResults.RebuildColumns()
            End If
            SetupTrayIcon()
            RegisterSearchHotkey()
            ' Hotkeys belong to a window handle; ShowInTaskbar recreates it at each trip to the tray.
            AddHandler HandleCreated, Sub() RegisterSearchHotkey()
        End Sub

        ''' <summary>
        ''' Puts the saved configuration back into the window; the reverse of SaveSettings.
        ''' </summary>
        Private Sub RestoreSettings()
            ' Without Manual, the form ignores the saved Location and uses the default placement.
            StartPosition = FormStartPosition.Manual
            Location = New Point(Configuration.LocationX, Configuration.LocationY)
            Size = New Size(Configuration.Width, Configuration.Height)
            WindowState = Configuration.WindowState

            SearchAdvancedTabControl.SelectedIndex = Configuration.TabSelected
            IncludeSubDirsCheckbox.Checked = Configuration.IncludeSubDirsChecked
            m_CheckBoxShowDir.Checked = Configuration.CheckBoxShowDir
            m_CheckBoxShowFiles.Checked = Configuration.CheckBoxShowFiles

            ' DateTimePicker.Value throws when the date lies outside MinDate..MaxDate. The
            ' Date.Today defaults are always inside that range.
            NewerThanDate.Value = Configuration.NewerThanDateTime
            OlderThanDate.Value = Configuration.OlderThanDateTime
            newerthanCreatedDate.Value = Configuration.NewerThanDateTimeCreated
            olderthanCreatedDate.Value = Configuration.OlderThanDateTimeCreated
            newerthanAccessedDate.Value = Configuration.NewerThanDateTimeAccessed
            olderthanAccessedDate.Value = Configuration.OlderThanDateTimeAccessed

            ' ComboBox.SelectedIndex throws ArgumentOutOfRangeException for anything other than -1
            ' or a valid item index, so the saved numbers must match the designer's item lists.
            ComboBoxExtendedSearchPatternMode.SelectedIndex = Configuration.SearchPatternMode
            ComboBoxExcludeNamePatternMode.SelectedIndex = Configuration.ExcludeNamePatternMode
            ComboBoxExcludeSubFolderPatternMode.SelectedIndex = Configuration.ExcludeSubFolderPatternMode

            containingTextBox.Text = Configuration.ContainingText
            ' Checking one radio in a group unchecks its partner. If both saved flags are True,
            ' the Unicode assignment comes last and wins.
            asciiRadio.Checked = Configuration.AsciiChecked
            unicodeRadio.Checked = Configuration.UnicodeChecked
            matchCaseCheckBox.Checked = Configuration.UnicodeCase
            notContainingTextBox.Text = Configuration.notContainingText
            notAsciiRadio.Checked = Configuration.notAsciiChecked
            notUnicodeRadio.Checked = Configuration.notUnicodeChecked
            notMatchCaseCheckBox.Checked = Configuration.notUnicodeCase

            largerThanTextBox.Text = Configuration.TextBoxLargerthan
            smallerThanTextBox.Text = Configuration.TextBoxSmallerthan
            largerThanUnitComboBox.SelectedIndex = Configuration.ComboLargerthan
            smallerThanUnitComboBox.SelectedIndex = Configuration.ComboSmallerthan

            SearchPatternComboBox.Items.AddRange(Configuration.listLastPatterns.ToArray())
            ExcludeFilesComboBox.Items.AddRange(Configuration.listLastExcludesFiles.ToArray())
            ExcludeFoldersComboBox.Items.AddRange(Configuration.listLastExcludesFolders.ToArray())
            If Configuration.listLastPatterns.Count > 0 Then
                ' The first stored pattern becomes the pattern box's current text.
                SearchPatternComboBox.Text = Configuration.listLastPatterns(0)
            End If
            ' The list is cleared and refilled rather than appended to, so this can run again
            ' whenever the history changes.
            RefreshFolderList(Me, Nothing)
        End Sub

        Private Sub RefreshFolderList(ByVal sender As Object, ByVal e As EventArgs)
            lastSearchDirsComboBox.Items.Clear()
            lastSearchDirsComboBox.Items.AddRange(Configuration.listLastSearchDirs.ToArray())
        End Sub

        ''' <summary>
        ''' Copies the list under the same lock other code takes on _results, so callers can
        ''' enumerate the snapshot while the shared list keeps changing.
        ''' </summary>
        Private Function GetResultsCopy() As List(Of ResultInfo)
            SyncLock _results
                Return New List(Of ResultInfo)(_results)
            End SyncLock
        End Function

        Private Sub RefreshResults(ByVal sender As Object, ByVal e As EventArgs)
            ' The view gets a copy, so later additions to _results appear only at the next
            ' refresh.
            olvSearchResults.SetObjects(GetResultsCopy())
            ApplyResultFilter(Me, Nothing)
        End Sub

        ''' <summary>
        ''' Fills the tables the duplicate filters read: how often each name+size and each MD5
        ''' occurs among the files.
        ''' </summary>
        Private Sub CountDuplicates()
            ' MatchesFilter reads the tables only while a duplicate filter is on, so the UI timer's
            ' refreshes during a search do not count them for nothing.
            If Not _duplicateNameCheck.Checked AndAlso Not _duplicateHashCheck.Checked Then
                Return
            End If
            ' The tables are replaced rather than cleared, so any code still holding the old ones
            ' sees a complete table.
            _nameSizeCounts = New Hashtable()
            _md5Counts = New Hashtable()
            For Each result As ResultInfo In GetResultsCopy()
                If result.isfile Then
                    ' For example, "a.txt" at 120 bytes gives the key "a.txt120". The Hashtable
                    ' compares keys case-sensitively.
                    Dim key As String = result.Name + result.Size.ToString()
                    ' A missing key reads as Nothing, which If turns into 0: the first "a.txt120"
                    ' stores 1, the second 2.
                    _nameSizeCounts(key) = CInt(If(_nameSizeCounts(key), 0)) + 1
                    If result.MD5 IsNot Nothing Then
                        _md5Counts(result.MD5) = CInt(If(_md5Counts(result.MD5), 0)) + 1
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Rebuilding many rows can outlast the interval, so the timer waits for each tick to end,
        ''' and the list is rebuilt only when the number of results has changed.
        ''' </summary>
        Private Sub OnUITimerTick(ByVal sender As Object, ByVal e As EventArgs)
            UITimer.Stop()
            ' Because _refreshedCount starts at -1, the first tick always refreshes, even when
            ' there are 0 results.
            If _results.Count <> _refreshedCount Then
                _refreshedCount = _results.Count
                RefreshResults(Me, Nothing)
            End If
            Dim etime As TimeSpan = searchStopwatch.Elapsed
            Dim folder As String = If(SearchWorker.CurrentSession Is Nothing, "", SearchWorker.CurrentSession.Text)
            ' Hours is the hours component, not total hours: after 1 h 2 min 5 s it shows
            ' "Searching... 01:02:05" followed by the folder, and after 25 hours it shows "01".
            pbProgressBar.Text = String.Format("{0} {1:00}:{2:00}:{3:00} {4}", If(SearchWorker.Paused, "Paused", "Searching..."), etime.Hours, etime.Minutes, etime.Seconds, folder)
            ' The timer is restarted only while PlayPauseSearchButton is disabled. Once the button
            ' is enabled, the ticks stop.
            If Not PlayPauseSearchButton.Enabled Then UITimer.Start()
        End Sub

        Private Sub OnPauseSearchClick(ByVal sender As Object, ByVal e As EventArgs)
            SearchWorker.Paused = Not SearchWorker.Paused
            If SearchWorker.Paused Then
                ' Stopping the stopwatch keeps paused time out of the elapsed time shown by
                ' OnUITimerTick.
                searchStopwatch.Stop()
                pauseMenuItem.Text = " Resume"
                TaskbarProgress.SetProgressState(Handle, TaskbarProgress.ProgressState.Paused)
            Else
                searchStopwatch.Start()
                pauseMenuItem.Text = " Pause"
                TaskbarProgress.SetProgressState(Handle, TaskbarProgress.ProgressState.Indeterminate)
            End If
        End Sub

        Private Sub OnFolderDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' Without a Copy effect the drop is refused and DragDrop never fires.
                e.Effect = DragDropEffects.Copy
            End If
        End Sub

        Private Sub OnFolderDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
            For Each dropped As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' Dropped files are skipped, and only existing directories are added.
                If Directory.Exists(dropped) Then
                    AddSearchFolder(dropped)
                End If
            Next
        End Sub

        ''' <summary>
        ''' A folder set picked from the history replaces the folder list.
        ''' </summary>
        Private Sub OnFolderSetPicked(ByVal sender As Object, ByVal e As EventArgs)
            If lastSearchDirsComboBox.SelectedItem Is Nothing Then
                Return
            End If
            folderList.Items.Clear()
            ' "C:\a|D:\b" gives two AddSearchFolder calls. Unlike the Enter handler, the parts are
            ' neither trimmed nor skipped when empty.
            For Each folder As String In lastSearchDirsComboBox.SelectedItem.ToString().Split("|"c)
                AddSearchFolder(folder)
            Next
        End Sub

        ''' <summary>
        ''' Enter in the history box adds the folders typed there (split on "|") to the list.
        ''' </summary>
        Private Sub buttonSetSearchFolder_Click(ByVal sender As Object, ByVal e As EventArgs)
            For Each folder As String In lastSearchDirsComboBox.Text.Split("|"c)
                If folder.Trim().Length > 0 Then
                    AddSearchFolder(folder.Trim())
                End If
            Next
        End Sub

        ''' <summary>
        ''' Each date picker and exclude input is usable only while its checkbox is on.
        ''' </summary>
        Private Sub OnOptionCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
            NewerThanDate.Enabled = NewerThanCheckBox.Checked
            OlderThanDate.Enabled = OlderThanCheckBox.Checked
            newerthanCreatedDate.Enabled = newerthanCreatedCheckBox.Checked
            olderthanCreatedDate.Enabled = olderthanCreatedCheckBox.Checked
            newerthanAccessedDate.Enabled = newerthanAccessedCheckBox.Checked
            olderthanAccessedDate.Enabled = olderthanAccessedCheckBox.Checked
            ExcludeFilesComboBox.Enabled = ExcludeFilesCheckbox.Checked
            buttonRegexExcludeFiles.Enabled = ExcludeFilesCheckbox.Checked
            ComboBoxExcludeNamePatternMode.Enabled = ExcludeFilesCheckbox.Checked
            ExcludeFoldersComboBox.Enabled = ExcludeFoldersCheckbox.Checked
            buttonRegexExcludeFolders.Enabled = ExcludeFoldersCheckbox.Checked
            ComboBoxExcludeSubFolderPatternMode.Enabled = ExcludeFoldersCheckbox.Checked
        End Sub

        Private Sub OnSizeFormatClick(ByVal sender As Object, ByVal e As EventArgs)
            For Each item As ToolStripMenuItem In sizeFormatMenu.DropDownItems
                ' Only the clicked item stays checked, like a radio group, and the columns are
                ' then rebuilt so they show the new format.
                item.Checked = item Is sender
            Next
            UpdateSizeFormat()
            olvSearchResults.RebuildColumns()
        End Sub

        Private Sub OnResultsKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter
                    OpenSelectedItems(Me, Nothing)
                Case Keys.Delete
                    ' Shift+Delete preselects permanent deletion, as a String sender asks.
                    OnDeleteClick(If(e.Shift, CObj("permanent"), Nothing), Nothing)
                Case Else
                    Return
            End Select
            ' Only Enter and Delete are marked handled, so every other key keeps the list's
            ' default handling.
            e.Handled = True
        End Sub

        ''' <summary>
        ''' Folds and unfolds the exclude panel; the mirror of TogglePanel for the second panel.
        ''' </summary>
        Private Sub ToggleExcludePanel(ByVal sender As Object, ByVal e As EventArgs)
            ' ImageIndex 38 means the panel is open. Folding moves the results box up 64 pixels
            ' and makes it 64 taller, so its bottom edge stays where it was.
            If (buttonToggleExcludeOptions.ImageIndex = 38) Then
                Me.panelExcludeOptions.Height = Me.panelExcludeOptions.Height - 64
                buttonToggleExcludeOptions.ImageIndex = 39
                Me.groupboxResults.Location = New Point(Me.groupboxResults.Location.X, Me.groupboxResults.Location.Y - 64)
                Me.groupboxResults.Height = Me.groupboxResults.Height + 64
                Me.panelExcludeOptions.Visible = False
            Else
                Me.panelExcludeOptions.Height = Me.panelExcludeOptions.Height + 64
                buttonToggleExcludeOptions.ImageIndex = 38
                Me.groupboxResults.Location = New Point(Me.groupboxResults.Location.X, Me.groupboxResults.Location.Y + 64)
                Me.groupboxResults.Height = Me.groupboxResults.Height - 64
                Me.panelExcludeOptions.Visible = True
            End If
        End Sub

        Private Function SelectedResults() As List(Of ResultInfo)
            ' Cast throws InvalidCastException if any selected object is not a ResultInfo.
            Return olvSearchResults.SelectedObjects.Cast(Of ResultInfo)().ToList()
        End Function

        ''' <summary>
        ''' Starts a program for a result; Mono and Windows both report a failure here.
        ''' </summary>
        Private Sub StartProgram(ByVal info As ProcessStartInfo)
            Try
                Process.Start(info)
            Catch ex As Exception
                ' Errors such as a missing association or a cancelled elevation prompt (a
                ' Win32Exception) are shown to the user instead of propagating.
                MessageBox.Show("Error opening: " & info.FileName & " " & info.Arguments & vbLf & "Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Sub

        Private Sub StartWithVerb(ByVal verb As String)
            For Each result As ResultInfo In SelectedResults()
                Dim info As New ProcessStartInfo(result.Path)
                info.Verb = verb
                ' Verbs work only through the shell, so UseShellExecute must be True.
                info.UseShellExecute = True
                StartProgram(info)
            Next
        End Sub

        Private Sub buttonOpenWith_Click(ByVal sender As Object, ByVal e As EventArgs)
            For Each result As ResultInfo In SelectedResults()
                ' The path is quoted so names containing spaces reach the Open With dialog intact.
                StartProgram(New ProcessStartInfo("rundll32.exe", "shell32.dll,OpenAs_RunDLL """ & result.Path & """"))
            Next
        End Sub

        Private Sub buttonEdit_Click(ByVal sender As Object, ByVal e As EventArgs)
            StartWithVerb("edit")
        End Sub

        Private Sub buttonRunAsAdmin_Click(ByVal sender As Object, ByVal e As EventArgs)
            StartWithVerb("runas")
        End Sub

        Private Sub buttonRunAsUser_Click(ByVal sender As Object, ByVal e As EventArgs)
            StartWithVerb("runasuser")
        End Sub

        Private Sub buttonOpenCmd_Click(ByVal sender As Object, ByVal e As EventArgs)
            For Each result As ResultInfo In SelectedResults()
                ' /K keeps the window open, and /d also changes drive. Folder is used, not Path,
                ' so the prompt opens in the item's containing folder.
                StartProgram(New ProcessStartInfo("cmd.exe", "/K cd /d """ & result.Folder & """"))
            Next
        End Sub

        Private Sub buttonOpenWithNotepad_Click(ByVal sender As Object, ByVal e As EventArgs)
            For Each result As ResultInfo In SelectedResults()
                StartProgram(New ProcessStartInfo(Environment.GetEnvironmentVariable("windir") & "\system32\notepad.exe", """" & result.Path & """"))
            Next
        End Sub

        Private Sub buttonOpenWithNotepadPlusPlus_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Looked up once before the loop and reused for each selected file.
            Dim notepadPlusPlus As String = AppPathsRegistry.FindAppPath("notepad++.exe")
            For Each result As ResultInfo In SelectedResults()
                StartProgram(New ProcessStartInfo(notepadPlusPlus, """" & result.Path & """"))
            Next
        End Sub

        ''' <summary>
        ''' Shows the first 64 KB of each selected file as offset, hex bytes and printable text.
        ''' </summary>
        Private Sub buttonHexViewer_Click(ByVal sender As Object, ByVal e As EventArgs)
            For Each result As ResultInfo In SelectedResults()
                Dim viewer As New Form()
                Dim view As New TextBox()
                viewer.Text = "Hex viewer - " & result.Path
                viewer.Size = New Size(720, 500)
                viewer.Icon = Icon
                view.Multiline = True
                view.ReadOnly = True
                view.ScrollBars = ScrollBars.Both
                view.WordWrap = False
                view.Font = New Font(FontFamily.GenericMonospace, 9)
                view.Dock = DockStyle.Fill
                Try
                    view.Text = HexDump(result.Path, 65536)
                Catch ex As Exception
                    view.Text = "Error reading " & result.Path & ": " & ex.Message
                End Try
                viewer.Controls.Add(view)
                ' The viewers are modeless and owned by the main form, and they follow its
                ' always-on-top setting.
                viewer.TopMost = alwaysOnTopCheckBox.Checked
                viewer.Show(Me)
            Next
        End Sub

        Friend Shared Function HexDump(ByVal path As String, ByVal maxBytes As Integer) As String
            Dim bytes As Byte()
            Using stream As FileStream = File.OpenRead(path)
                ' A 100-byte file gives 100 elements, a 1 MB file gives 65536, and an empty file
                ' gives ReDim bytes(-1), a zero-length array, so the dump is empty.
                ReDim bytes(CInt(Math.Min(stream.Length, maxBytes)) - 1)
                stream.Read(bytes, 0, bytes.Length)
            End Using
            Dim dump As New System.Text.StringBuilder()
            ' Bytes 48 65 6C 6C 6F at offset 0 give "00000000  48 65 6C 6C 6F ", then 11 blank
            ' three-space slots, then " Hello".
            For offset As Integer = 0 To bytes.Length - 1 Step 16
                Dim count As Integer = Math.Min(16, bytes.Length - offset)
                dump.Append(offset.ToString("X8")).Append("  ")
                For i As Integer = 0 To 15
                    ' A short last row is padded with three spaces per missing byte, so the text
                    ' column stays aligned.
                    dump.Append(If(i < count, bytes(offset + i).ToString("X2") & " ", "   "))
                Next
                dump.Append(" ")
                For i As Integer = 0 To count - 1
                    Dim b As Byte = bytes(offset + i)
                    ' Only printable ASCII 32..126 appears as itself, and every other byte shows
                    ' as ".".
                    dump.Append(If(b >= 32 AndAlso b < 127, ChrW(b), "."c))
                Next
                dump.AppendLine()
            Next
            Return dump.ToString()
        End Function

        Private Sub buttonCalculateMD5_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Folders are dropped from the selection, and nothing happens when no file remains.
            Dim files As List(Of ResultInfo) = SelectedResults().Where(Function(r) r.isfile).ToList()
            If files.Count = 0 Then
                Return
            End If
            ' The files are handed over through a shared field, which must be set before the form
            ' is created and shown.
            MD5CheckForm.Results = files
            Dim frm As New MD5CheckForm()
            frm.StartPosition = FormStartPosition.CenterParent
            frm.TopMost = alwaysOnTopCheckBox.Checked
            frm.ShowDialog()
            RefreshResults(Me, Nothing)
            ' Runs only for two or more files that all got a hash. For example, hashes A, A and B
            ' give Distinct 2, which leads to the "different" message.
            If files.Count > 1 AndAlso MD5CheckForm.ComputedHashes.Count = files.Count Then
                If MD5CheckForm.ComputedHashes.Distinct().Count() = 1 Then
                    MessageBox.Show("All " & files.Count & " files have the same MD5.", "MD5", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("The files are different (their MD5 hashes differ).", "MD5", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End Sub

        Private Sub buttonRename_Click(ByVal sender As Object, ByVal e As EventArgs)
            If olvSearchResults.SelectedObject IsNot Nothing Then
                olvSearchResults.EditModel(olvSearchResults.SelectedObject)
            End If
        End Sub

        Private Sub CopyLines(ByVal lines As Specialized.StringCollection)
            If lines.Count = 0 Then
                Return
            End If
            Dim text(lines.Count - 1) As String
            lines.CopyTo(text, 0)
            ' Nothing entries become empty lines.
            Dim joined As String = String.Join(Environment.NewLine, text.Select(Function(t) If(t, "")))
            ' SetText refuses an empty text, so nothing is copied then.
            If joined <> "" Then Clipboard.SetText(joined)
        End Sub

        Private Sub buttonCopyName_Click(ByVal sender As Object, ByVal e As EventArgs)
            CopyLines(GetSelectedNames())
        End Sub

        Private Sub buttonCopyFullPath_Click(ByVal sender As Object, ByVal e As EventArgs)
            CopyLines(GetSelectedPaths())
        End Sub

        Private Sub buttonCopyFolder_Click(ByVal sender As Object, ByVal e As EventArgs)
            CopyLines(GetSelectedFolders())
        End Sub

        Private Sub buttonCopyMD5_Click(ByVal sender As Object, ByVal e As EventArgs)
            CopyLines(GetSelectedMd5Hashes())
        End Sub

        Private Sub buttonRemoveSelected_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim selected As List(Of ResultInfo) = SelectedResults()
            SyncLock _results
                ' ResultInfo does not override Equals, so Contains matches by reference, and only
                ' the very objects selected in the view are removed.
                _results.RemoveAll(Function(r) selected.Contains(r))
            End SyncLock
            RefreshResults(Me, Nothing)
        End Sub

        Private Sub buttonSearchWithCSearcher_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The folder list is emptied first, and only folder results are added back; files in
            ' the selection are ignored.
            folderList.Items.Clear()
            For Each result As ResultInfo In SelectedResults()
                If Not result.isfile Then
                    AddSearchFolder(result.Path)
                End If
            Next
        End Sub

        Private Sub buttonShowItemInfo(ByVal sender As Object, ByVal e As EventArgs)
            For Each result As ResultInfo In SelectedResults()
                Dim info As New SHELLEXECUTEINFO()
                ' ShellExecuteEx needs the marshaled size of the structure in cbSize.
                info.cbSize = Runtime.InteropServices.Marshal.SizeOf(info)
                ' The properties verb opens the item's Properties dialog only with INVOKEIDLIST
                ' set. The return value is not checked.
                info.fMask = SEE_MASK_INVOKEIDLIST
                info.lpVerb = "properties"
                info.lpFile = result.Path
                info.nShow = SW_SHOW
                ShellExecuteEx(info)
            Next
        End Sub

        Private Sub SetTrayMenus()
            Dim menu As New ContextMenuStrip()
            menu.Items.Add("Restore", Nothing, AddressOf RestoreFromTray)
            menu.Items.Add("Exit", Nothing, AddressOf OnExitClick)
            trayIcon.ContextMenuStrip = menu
        End Sub

        ''' <summary>
        ''' Minimizing hides the window into the tray; RestoreFromTray brings it back.
        ''' </summary>
        Private Sub OnMainFormResize(ByVal sender As Object, ByVal e As EventArgs)
            ' The Visible check keeps a second minimize event from hiding the window again while
            ' it is already in the tray.
            If WindowState = FormWindowState.Minimized AndAlso Not trayIcon.Visible Then
                trayIcon.Visible = True
                ShowInTaskbar = False
                Hide()
            End If
        End Sub

        Private Sub OnAlwaysOnTopChanged(ByVal sender As Object, ByVal e As EventArgs)
            TopMost = alwaysOnTopCheckBox.Checked
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = WM_HOTKEY Then
                Dim args As New WindowMessageEventArgs()
                args.MessageId = m.Msg
                args.WParam = m.WParam
                args.LParam = m.LParam
                ' The message is still passed on to the base WndProc after the window is restored.
                RestoreFromTray(Me, args)
            End If
            MyBase.WndProc(m)
        End Sub
    End Class
End Namespace
