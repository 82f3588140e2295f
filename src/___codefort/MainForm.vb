' Drives the main search window. It turns the form's filter controls into a SearchFilter, starts
' and stops the background SearchWorker, and reacts when the worker reports that a search is over.
' OnStartSearchClick gathers patterns, size limits, dates and content options, records them in the
' Configuration history lists and hands the filter to SearchWorker.ProcessStart; UITimer then runs
' until NotifySearchFinished marshals the end of the search onto the UI thread, where
' OnSearchFinished refreshes the results and EnableControlsAfterSearch restores the controls.
' Configuration is the shared state: SaveSettings copies control values into it and SettingsStore
' persists it, before a search unless NoSaveOptionsCheckBox is checked, and when the form closes.
' The results list olvSearchResults backs the open, parent-folder, cut, copy and delete actions,
' and _results is locked while deleted items are taken out of it. A global hotkey with id 0 and a
' tray icon complete the window.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports BrightIdeasSoftware
Imports CSearcher

Namespace ___codefort
    Partial Public NotInheritable Class MainForm
        Inherits Form

        ''' <summary>
        ''' Rebuilds the global hotkey from Configuration. Id 0 is always unregistered first, so a
        ''' call after a settings change leaves only the new binding. Nothing is registered when
        ''' NoHotkey is set, when no modifier is chosen, or when the key type is outside 1..3.
        ''' </summary>
        Private Sub RegisterSearchHotkey()
            NativeMethods.UnregisterHotKey(Handle, 0)

            If Not Configuration.Hotkey_NoHotkey Then
                If (Configuration.Hotkey_CtrlKey OrElse Configuration.Hotkey_AltKey OrElse Configuration.Hotkey_ShiftKey OrElse Configuration.Hotkey_WinKey) Then
                    If (Configuration.Hotkey_KeyType >= 1 AndAlso Configuration.Hotkey_KeyType <= 3 AndAlso Configuration.Hotkey_KeyCode >= 0) Then
                        Dim hotkeyid As Integer = 0
                        Dim hotkeymods As Integer = 0
                        ' Each chosen modifier is added once to hotkeymods, so Ctrl with Shift
                        ' gives Control + Shift.
                        If (Configuration.Hotkey_CtrlKey) Then hotkeymods += NativeMethods.HotKeyModifiers.Control
                        If (Configuration.Hotkey_AltKey) Then hotkeymods += NativeMethods.HotKeyModifiers.Alt
                        If (Configuration.Hotkey_ShiftKey) Then hotkeymods += NativeMethods.HotKeyModifiers.Shift
                        If (Configuration.Hotkey_WinKey) Then hotkeymods += NativeMethods.HotKeyModifiers.Win
                        ' KeyCode is an offset from the first key of its group. Type 1 with code 2
                        ' registers Keys.A + 2, which is Keys.C; type 2 with code 7 gives Keys.D7;
                        ' type 3 with code 4 gives Keys.F5. Only one of these three lines can
                        ' fire, because the type is a single value.
                        If (Configuration.Hotkey_KeyType = 1) Then NativeMethods.RegisterHotKey(Handle, hotkeyid, hotkeymods, Configuration.Hotkey_KeyCode + Keys.A) 'A-Z
                        If (Configuration.Hotkey_KeyType = 2) Then NativeMethods.RegisterHotKey(Handle, hotkeyid, hotkeymods, Configuration.Hotkey_KeyCode + Keys.D0) '0-9
                        If (Configuration.Hotkey_KeyType = 3) Then NativeMethods.RegisterHotKey(Handle, hotkeyid, hotkeymods, Configuration.Hotkey_KeyCode + Keys.F1) 'function keys
                    End If
                End If
            End If
        End Sub

        'tray
        Private Sub SetupTrayIcon()

            ' The tray icon copies the form's icon and title, so it matches the window it stands
            ' in for.
            trayIcon.Icon = Me.Icon
            trayIcon.Text = Me.Text

            SetTrayMenus()

            ' Double-clicking the tray icon is the way back from the tray; RestoreFromTray then
            ' hides the icon again.
            AddHandler trayIcon.DoubleClick, AddressOf RestoreFromTray

        End Sub

        Private Sub OnExitClick(ByVal sender As Object, ByVal e As EventArgs)
            Me.Close()
        End Sub

        Private Sub RestoreFromTray(ByVal sender As Object, ByVal e As EventArgs)
            ' ShowInTaskbar and Show come first, so the window is visible before its state is set
            ' back to Normal.
            Me.ShowInTaskbar = True
            Me.Show()
            Me.WindowState = FormWindowState.Normal
            ' Turning TopMost on and then straight off lifts the window above other windows once,
            ' without leaving it pinned on top.
            Me.TopMost = True
            Me.TopMost = False
            trayIcon.Visible = False

        End Sub

        Private Sub OnMainFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            ' The flag goes up before the worker is stopped, so NotifySearchFinished stops calling
            ' Invoke on a form that is closing.
            ClosingPleaseWait = True
            ' The tray icon is hidden before the form goes, so none is left behind at shutdown.
            trayIcon.Visible = False

            ' Unregister all hotkeys
            NativeMethods.UnregisterHotKey(Handle, 0)

            'stop the search
            SearchWorker.ProcessStop()

            'wait some time to stop all bg threads
            Thread.Sleep(100)
            ' DoEvents lets the UI thread handle the messages that queued up during the pause
            ' before the settings are written.
            Application.DoEvents()
            SaveSettings()
        End Sub

        Private Sub SaveSettings()
            ' Position and size are stored only in the Normal state, so a maximized or minimized
            ' window does not overwrite the restored bounds kept from before.
            If Me.WindowState = FormWindowState.Normal Then
                Configuration.LocationX = Me.Location.X
                Configuration.LocationY = Me.Location.Y
                Configuration.Width = Me.Size.Width
                Configuration.Height = Me.Size.Height
            End If

            ' Minimized never reaches Configuration.WindowState from here; the previously stored
            ' state stays in that case.
            If Me.WindowState <> FormWindowState.Minimized Then
                Configuration.WindowState = Me.WindowState
            End If

            'tab selected options
            Configuration.TabSelected = SearchAdvancedTabControl.SelectedIndex

            'include subdirs
            Configuration.IncludeSubDirsChecked = IncludeSubDirsCheckbox.Checked
            Configuration.CheckBoxShowDir = m_CheckBoxShowDir.Checked
            Configuration.CheckBoxShowFiles = m_CheckBoxShowFiles.Checked


            'save date filter options
            Configuration.NewerThanDateTime = NewerThanDate.Value
            Configuration.OlderThanDateTime = OlderThanDate.Value


            ' The three mode combos are saved as their selected index, the same indexes that
            ' OnStartSearchClick compares with 0 to choose wildcard handling.
            Configuration.SearchPatternMode = ComboBoxExtendedSearchPatternMode.SelectedIndex

            Configuration.ExcludeNamePatternMode = ComboBoxExcludeNamePatternMode.SelectedIndex

            Configuration.ExcludeSubFolderPatternMode = ComboBoxExcludeSubFolderPatternMode.SelectedIndex

            Configuration.NewerThanDateTimeCreated = newerthanCreatedDate.Value
            Configuration.OlderThanDateTimeCreated = olderthanCreatedDate.Value

            Configuration.NewerThanDateTimeAccessed = newerthanAccessedDate.Value
            Configuration.OlderThanDateTimeAccessed = olderthanAccessedDate.Value


            Configuration.ContainingText = containingTextBox.Text
            Configuration.AsciiChecked = asciiRadio.Checked
            Configuration.UnicodeChecked = unicodeRadio.Checked
            Configuration.UnicodeCase = matchCaseCheckBox.Checked

            Configuration.notContainingText = notContainingTextBox.Text
            Configuration.notAsciiChecked = notAsciiRadio.Checked
            Configuration.notUnicodeChecked = notUnicodeRadio.Checked
            Configuration.notUnicodeCase = notMatchCaseCheckBox.Checked


            Configuration.TextBoxLargerthan = largerThanTextBox.Text
            Configuration.TextBoxSmallerthan = smallerThanTextBox.Text

            ' An empty selection (-1) is stored as 0, so the saved unit index is never -1. The
            ' smaller-than unit below follows the same rule.
            If largerThanUnitComboBox.SelectedIndex >= 0 Then
                Configuration.ComboLargerthan = largerThanUnitComboBox.SelectedIndex
            Else
                Configuration.ComboLargerthan = 0
            End If
            If smallerThanUnitComboBox.SelectedIndex >= 0 Then
                Configuration.ComboSmallerthan = smallerThanUnitComboBox.SelectedIndex
            Else
                Configuration.ComboSmallerthan = 0
            End If

            ' ObjectListView's SaveState captures the results list's column layout, so it can be
            ' stored with the rest of the settings.
            Configuration.ResultsListViewState = olvSearchResults.SaveState()

            ' Only here is the filled Configuration handed to SettingsStore; every assignment
            ' above just updates the object in memory.
            SettingsStore.SaveSettings(Configuration)

        End Sub

        Private Sub OnAddFolderClick(ByVal sender As Object, ByVal e As EventArgs)
            ' Create a new instance of the form to be displayed.
            Dim dlg As New FolderPickerForm()

            ' The picker is centered on the form and becomes TopMost when the always-on-top option
            ' is on, so it is not hidden behind the main window.
            dlg.StartPosition = FormStartPosition.CenterParent

            If alwaysOnTopCheckBox.Checked Then
                dlg.TopMost = True
            End If

            ' When the picker returns included folders, they replace the whole list. When it
            ' returns none, the current list is kept and any excluded folders are only appended.
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'add included folders
                If dlg.listIncludedFolders.Count > 0 Then
                    'clear folder list
                    folderList.Items.Clear()
                    For Each fol As String In dlg.listIncludedFolders
                        AddSearchFolder(fol)
                    Next
                End If

                If dlg.listExcludedFolders.Count > 0 Then
                    'add excluded folders
                    For Each fol As String In dlg.listExcludedFolders
                        AddSearchFolder(fol)
                    Next
                End If

            End If
        End Sub

        ''' <summary>
        ''' Adds a folder unless the list already holds it, comparing lowercased text, so "C:\Data"
        ''' is refused when "c:\data" is present. Any exception, such as one from a Nothing name, is
        ''' swallowed before Add runs and leaves the list unchanged.
        ''' </summary>
        Private Sub AddSearchFolder(ByVal foldername As String)
            Try
                'check if folder is already in the list 
                Dim caseInSensStr As String = foldername.ToLower()

                Dim folderAlreadyInList As Boolean = False

                For Each folder In folderList.Items
                    If folder.ToString().ToLower() = caseInSensStr Then
                        folderAlreadyInList = True
                    End If
                Next

                If folderAlreadyInList = False Then
                    folderList.Items.Add(foldername)
                End If
            Catch
            End Try

        End Sub

        Private Sub OnRemoveFolderClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim removeList As ListBox.SelectedObjectCollection = folderList.SelectedItems
            'in case it's empty
            If folderList.SelectedIndex = -1 Then
            Else
                Dim i As Integer
                ' SelectedItems is a live view of the selection, so removing an entry from Items
                ' also drops it from removeList. Walking from the last index down keeps the
                ' remaining indexes valid; a forward loop would skip items.
                For i = removeList.Count - 1 To 0 Step -1
                    folderList.Items.Remove(removeList(i))
                Next
            End If
        End Sub

        Private Sub OnCancelSearchClick(ByVal sender As Object, ByVal e As EventArgs)
            ' Nothing on the form is reset here; EnableControlsAfterSearch does that when
            ' OnSearchFinished runs.
            SearchWorker.ProcessStop()
        End Sub

        ''' <summary>
        ''' Builds and launches a search in a fixed order: check the folders, parse and normalise
        ''' the patterns, refuse an all-excluding file pattern, save settings and history, convert
        ''' sizes and limits, then build the SearchFilter. The UI switches into its searching state
        ''' only if SearchWorker.ProcessStart accepts the filter. If it refuses, the settings and
        ''' history saved earlier stay saved.
        ''' </summary>
        Private Sub OnStartSearchClick(ByVal sender As Object, ByVal e As EventArgs)
            'must have at least one directory
            If folderList.Items.Count = 0 Then
                MessageBox.Show("Please choose folders to search in!" + Environment.NewLine + "You can drag folders from Explorer or add manually.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After the warning the folder picker opens, but this click does not start a
                ' search even if folders are picked; the user has to press start again.
                OnAddFolderClick(Me, Nothing)
            Else

                folderList.TopIndex = 0
                ' Passing Nothing to SelectObjects clears the current selection in the results
                ' list before the list is refilled.
                olvSearchResults.SelectObjects(Nothing)
                'reset aborted state
                pbProgressBar.Aborted = False

                '--------------------------------------

                'split search patterns by "|"
                Dim patterns As String = SearchPatternComboBox.Text()
                ' Empty pieces are dropped, so "*.txt||*.doc" gives two patterns and "" gives none.
                Dim tokens() As String = patterns.Split("|"c)
                Dim namePatterns As New List(Of String)()
                For Each token As String In tokens
                    If Not token.Length = 0 Then
                        namePatterns.Add(token)
                    End If
                Next


                'exclude files, pattern list
                Dim tokensEx As String() = ExcludeFilesComboBox.Text().Split("|"c)
                Dim excludeFilePatterns As New List(Of String)()
                ' The exclude text is split even when its checkbox is off, but the pieces are kept
                ' only when the box is checked, so an unchecked box yields an empty list.
                If Me.ExcludeFilesCheckbox.Checked Then
                    For Each tokenEx As String In tokensEx
                        If Not tokenEx.Length = 0 Then
                            excludeFilePatterns.Add(tokenEx)
                        End If
                    Next
                End If


                'exclude folders, pattern list
                Dim tokensF As String() = ExcludeFoldersComboBox.Text().Split("|"c)
                Dim excludeFolderPatterns As New List(Of String)()
                If Me.ExcludeFoldersCheckbox.Checked Then
                    For Each tokenF As String In tokensF
                        If Not tokenF.Length = 0 Then
                            excludeFolderPatterns.Add(tokenF)
                        End If
                    Next
                End If

                ' A lone "*" covers everything, so any patterns next to it are dropped: "*.txt|*"
                ' becomes just "*".
                If namePatterns.Contains("*") Then
                    namePatterns.Clear()
                    namePatterns.Add("*")
                End If

                ' With no usable pattern the search falls back to "*". The combo is set to "*" as
                ' well, so that value is what goes into the pattern history below.
                If namePatterns.Count = 0 Then
                    SearchPatternComboBox.Text = "*"
                    namePatterns.Add("*")
                End If

                ' This check runs before any settings or history are saved, so a refused search
                ' leaves them unchanged. Only the exact piece "*" triggers it; "*.*" does not.
                If excludeFilePatterns.Contains("*") Then
                    'don't search at all !!!
                    MessageBox.Show("Everything is excluded!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If


                If Not NoSaveOptionsCheckBox.Checked Then
                    'remember the options used last time
                    SaveSettings()
                End If


                '_________________ BEGIN save last searched paths ____________________________

                Dim ListOfPathsSearched As String = ""
                ' The folders are joined with "|" into one history entry, so C:\A and D:\B become
                ' "C:\A|D:\B"; the leading "|" left by the first pass is cut off below.
                For Each subfolder In Me.folderList.Items
                    ListOfPathsSearched &= "|" & subfolder
                Next
                'Remove leading "|"
                If ListOfPathsSearched.Length > 0 Then
                    ListOfPathsSearched = ListOfPathsSearched.Remove(0, 1)
                End If

                ' Most-recently-used handling. A new entry goes to the front, and the list is
                ' trimmed back to 19 by dropping the oldest: 19 entries plus an insert makes 20,
                ' and the last one is removed. A known entry is moved to the front without growing
                ' the list. The match is case-sensitive, so "C:\A" and "c:\a" are kept as two
                ' entries.
                If Not Configuration.listLastSearchDirs.Contains(ListOfPathsSearched) Then
                    Configuration.listLastSearchDirs.Insert(0, ListOfPathsSearched)
                    'limit list size
                    If Configuration.listLastSearchDirs.Count > 19 Then
                        Configuration.listLastSearchDirs.RemoveAt(Configuration.listLastSearchDirs.Count - 1)
                    End If
                Else
                    Configuration.listLastSearchDirs.Remove(ListOfPathsSearched)
                    Configuration.listLastSearchDirs.Insert(0, ListOfPathsSearched)
                End If
                ' The combo is rebuilt from the list so its dropdown shows the new order at once.
                ' SaveSettings already ran above, so these history changes are written at the next
                ' save, such as when the form closes.
                lastSearchDirsComboBox.Items.Clear()
                lastSearchDirsComboBox.Items.AddRange(Configuration.listLastSearchDirs.ToArray)

                '_________________ END save last searched paths ____________________________

                '_________________ BEGIN save last search pattern ____________________________

                If Not Configuration.listLastPatterns.Contains(SearchPatternComboBox.Text) Then
                    ' The pattern, excluded-files and excluded-folders histories follow the same
                    ' front-insert, 19-entry rule as the folder history, keyed on the combo text
                    ' exactly as typed.
                    Configuration.listLastPatterns.Insert(0, SearchPatternComboBox.Text)
                    'limit list size
                    If Configuration.listLastPatterns.Count > 19 Then
                        Configuration.listLastPatterns.RemoveAt(Configuration.listLastPatterns.Count - 1)
                    End If
                Else
                    Configuration.listLastPatterns.Remove(SearchPatternComboBox.Text)
                    Configuration.listLastPatterns.Insert(0, SearchPatternComboBox.Text)
                End If
                Me.SearchPatternComboBox.Items.Clear()
                Me.SearchPatternComboBox.Items.AddRange(Configuration.listLastPatterns.ToArray)

                '_________________ END save last search pattern ____________________________


                '_________________ BEGIN save last excluded files ____________________________

                If Not Configuration.listLastExcludesFiles.Contains(ExcludeFilesComboBox.Text) Then
                    Configuration.listLastExcludesFiles.Insert(0, ExcludeFilesComboBox.Text)
                    'limit list size
                    If Configuration.listLastExcludesFiles.Count > 19 Then
                        Configuration.listLastExcludesFiles.RemoveAt(Configuration.listLastExcludesFiles.Count - 1)
                    End If
                Else
                    Configuration.listLastExcludesFiles.Remove(ExcludeFilesComboBox.Text)
                    Configuration.listLastExcludesFiles.Insert(0, ExcludeFilesComboBox.Text)
                End If
                Me.ExcludeFilesComboBox.Items.Clear()
                Me.ExcludeFilesComboBox.Items.AddRange(Configuration.listLastExcludesFiles.ToArray)

                '_________________ END save last excluded files ____________________________

                '_________________ BEGIN save last excluded folders ____________________________

                If Not Configuration.listLastExcludesFolders.Contains(ExcludeFoldersComboBox.Text) Then
                    Configuration.listLastExcludesFolders.Insert(0, ExcludeFoldersComboBox.Text)
                    'limit list size
                    If Configuration.listLastExcludesFolders.Count > 19 Then
                        Configuration.listLastExcludesFolders.RemoveAt(Configuration.listLastExcludesFolders.Count - 1)
                    End If
                Else
                    Configuration.listLastExcludesFolders.Remove(ExcludeFoldersComboBox.Text)
                    Configuration.listLastExcludesFolders.Insert(0, ExcludeFoldersComboBox.Text)
                End If
                Me.ExcludeFoldersComboBox.Items.Clear()
                Me.ExcludeFoldersComboBox.Items.AddRange(Configuration.listLastExcludesFolders.ToArray)

                '_________________ END save last excluded folders ____________________________


                Dim containingEncoding As Encoding = If(asciiRadio.Checked, Encoding.ASCII, Encoding.Unicode)

                ' Encoding.Unicode in .NET is UTF-16 little-endian, so the Unicode radios select
                ' the two-bytes-per-character form of the text, while ASCII uses one byte per
                ' character.
                Dim notContainingEncoding As Encoding = If(notAsciiRadio.Checked, Encoding.ASCII, Encoding.Unicode)

                'convert units of measurement to bytes
                Dim largerThanBytes As Int64 = 0
                Dim smallerThanBytes As Int64 = Int64.MaxValue
                ' The unit index scales the typed number by powers of 1024: 0 bytes, 1 KB, 2 MB, 3
                ' GB, 4 TB. For example, "5" with index 2 gives 5 × 1024 × 1024 = 5,242,880 bytes.
                ' Text that does not convert leaves largerThanBytes at 0, and so does an index
                ' outside 0..4.
                Select Case largerThanUnitComboBox.SelectedIndex
                    Case 0
                        Try
                            largerThanBytes = Convert.ToInt64(largerThanTextBox.Text)
                        Catch
                        End Try
                    Case 1
                        Try
                            largerThanBytes = Convert.ToInt64(largerThanTextBox.Text) * 1024
                        Catch
                        End Try
                    Case 2
                        Try
                            largerThanBytes = Convert.ToInt64(largerThanTextBox.Text) * 1024 * 1024
                        Catch
                        End Try
                    Case 3
                        Try
                            largerThanBytes = Convert.ToInt64(largerThanTextBox.Text) * 1024 * 1024 * 1024
                        Catch
                        End Try
                    Case 4
                        Try
                            largerThanBytes = Convert.ToInt64(largerThanTextBox.Text) * 1024 * 1024 * 1024 * 1024
                        Catch
                        End Try
                End Select

                ' One Try covers the whole Select and uses the same unit scaling. If the
                ' conversion fails, smallerThanBytes keeps Int64.MaxValue, the largest value the
                ' limit can hold.
                Try
                    Select Case smallerThanUnitComboBox.SelectedIndex
                        Case 0
                            smallerThanBytes = Convert.ToInt64(smallerThanTextBox.Text)
                        Case 1
                            smallerThanBytes = Convert.ToInt64(smallerThanTextBox.Text) * 1024
                        Case 2
                            smallerThanBytes = Convert.ToInt64(smallerThanTextBox.Text) * 1024 * 1024
                        Case 3
                            smallerThanBytes = Convert.ToInt64(smallerThanTextBox.Text) * 1024 * 1024 * 1024
                        Case 4
                            smallerThanBytes = Convert.ToInt64(smallerThanTextBox.Text) * 1024 * 1024 * 1024 * 1024
                    End Select
                Catch
                End Try


                ' Mode index 0 sends the patterns through WrapWildcardPatterns, and any other mode
                ' passes them on as typed. Each exclude list below follows the same rule with its
                ' own mode combo.
                If Me.ComboBoxExtendedSearchPatternMode.SelectedIndex = 0 Then
                    namePatterns = WrapWildcardPatterns(namePatterns.ToArray)
                End If

                'exclude files
                If Me.ComboBoxExcludeNamePatternMode.SelectedIndex = 0 Then
                    excludeFilePatterns = WrapWildcardPatterns(excludeFilePatterns.ToArray)
                End If

                'exclude folders
                If Me.ComboBoxExcludeSubFolderPatternMode.SelectedIndex = 0 Then
                    excludeFolderPatterns = WrapWildcardPatterns(excludeFolderPatterns.ToArray)
                End If

                ' The folder list is copied into a plain List, so the filter gets its own list
                ' rather than the ListBox items.
                Dim searchFolders As New List(Of String)()
                For Each folder As String In folderList.Items
                    searchFolders.Add(folder)
                Next

                'max results and subfolder depth options
                Dim maxNumberofResults As Int32 = Int32.MaxValue - 1
                ' "0" or empty text means no limit and keeps Int32.MaxValue - 1. Otherwise one is
                ' subtracted, so "100" is passed as 99. Text that is not a number shows a warning
                ' and keeps the default, and the search still goes on.
                Try
                    If Not MaxResultsInput.ValueTextBox.Text = "0" AndAlso Not MaxResultsInput.ValueTextBox.Text = "" Then
                        maxNumberofResults = Convert.ToInt32(MaxResultsInput.ValueTextBox.Text) - 1
                    End If
                Catch
                    MessageBox.Show("Error processing ""Keep max results""", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

                'subfolder depth
                Dim maxFolderDepth As Int32 = Int32.MaxValue - 1
                ' Depth follows the same "0"-or-empty rule, but the number is passed unchanged, so
                ' "3" is passed as 3.
                Try
                    If Not MaxDepthInput.ValueTextBox.Text = "0" AndAlso Not MaxDepthInput.ValueTextBox.Text = "" Then
                        maxFolderDepth = Convert.ToInt32(MaxDepthInput.ValueTextBox.Text)
                    End If
                Catch
                    MessageBox.Show("Error processing ""Keep max subfolder depth""", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

                ' The filter receives the negations of the two show checkboxes: Not
                ' m_CheckBoxShowFiles.Checked as the third argument and Not
                ' m_CheckBoxShowDir.Checked near the end. Date values are passed even when their
                ' checkboxes are off, together with those checkbox states.
                Dim searchFilter As New SearchFilter(searchFolders, IncludeSubDirsCheckbox.Checked, Not m_CheckBoxShowFiles.Checked,
                    namePatterns, excludeFilePatterns, excludeFolderPatterns,
                    NewerThanCheckBox.Checked,
                    NewerThanDate.Value, OlderThanCheckBox.Checked, OlderThanDate.Value,
                    newerthanCreatedCheckBox.Checked, newerthanCreatedDate.Value, olderthanCreatedCheckBox.Checked,
                    olderthanCreatedDate.Value, newerthanAccessedCheckBox.Checked, newerthanAccessedDate.Value,
                    olderthanAccessedCheckBox.Checked, olderthanAccessedDate.Value, LargerThanCheckBox.Checked,
                    largerThanBytes, SmallerCheckBox.Checked, smallerThanBytes, ContainsCheckBox.Checked, containingTextBox.Text,
                    containingEncoding, matchCaseCheckBox.Checked, notContainsCheckBox.Checked, notContainingTextBox.Text, notContainingEncoding,
                    notMatchCaseCheckBox.Checked, Not m_CheckBoxShowDir.Checked, ComboBoxExtendedSearchPatternMode.SelectedIndex,
                    ComboBoxExcludeNamePatternMode.SelectedIndex, ComboBoxExcludeSubFolderPatternMode.SelectedIndex, maxNumberofResults, maxFolderDepth)

                ' A False result from ProcessStart leads only to the "already running" message
                ' below, and none of the searching-state changes are made.
                If SearchWorker.ProcessStart(searchFilter) Then

                    SetSearchingState()

                    ' Focus moves to the Stop button, so the running search can be cancelled
                    ' straight from the keyboard.
                    StopButton.Select()
                    StopButton.Focus()

                    'pause button
                    pauseMenuItem.Text = " Pause"
                    ' Image index 26 goes with the " Pause" text on the pause menu item.
                    pauseMenuItem.ImageIndex = 26

                    'clear selection
                    folderList.SelectedIndex = -1

                    ' The view is reloaded from GetResultsCopy, and Unsort plus RebuildColumns
                    ' remove any sort left over from the previous search.
                    olvSearchResults.SetObjects(GetResultsCopy())
                    olvSearchResults.Unsort()
                    olvSearchResults.RebuildColumns()


                    ' With foldPanelsCheckBox on, each options panel whose toggle button shows
                    ' image 38 is toggled; buttons showing any other image are left alone.
                    If foldPanelsCheckBox.Checked = True Then
                        If Me.buttonToggleSearchOptions.ImageIndex = 38 Then
                            TogglePanel(Me, Nothing)
                        End If
                        If Me.buttonToggleExcludeOptions.ImageIndex = 38 Then
                            ToggleExcludePanel(Me, Nothing)
                        End If
                    End If


                    'free memory
                    System.GC.Collect()
                    ' WaitForPendingFinalizers after Collect lets the finalizers of the old
                    ' results run before the new search gets going.
                    System.GC.WaitForPendingFinalizers()


                    'time the search
                    searchStopwatch.Restart()
                    'refresh the UI every 300 ms
                    UITimer.Interval = 300
                    'start the timer, enabling it
                    UITimer.Enabled = True
                Else
                    MessageBox.Show("The searcher is already running.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If


            End If
        End Sub

        ''' <summary>
        ''' The size tab gets image 29 while either size limit is on and image 30 when both are off.
        ''' Both size check handlers call this after every toggle.
        ''' </summary>
        Private Sub UpdateSizeFilterIcon()

            If LargerThanCheckBox.Checked OrElse SmallerCheckBox.Checked Then
                Me.SizeFilterTab.ImageIndex = 29
            Else
                Me.SizeFilterTab.ImageIndex = 30
            End If
        End Sub

        ''' <summary>
        ''' The value box and unit combo are enabled only while the limit is checked.
        ''' OnStartSearchClick still reads them either way and passes the checkbox state to the
        ''' filter.
        ''' </summary>
        Private Sub OnSizeLargerCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
            If LargerThanCheckBox.Checked = True Then
                largerThanTextBox.Enabled = True
                largerThanUnitComboBox.Enabled = True
            Else
                largerThanTextBox.Enabled = False
                largerThanUnitComboBox.Enabled = False
            End If
            UpdateSizeFilterIcon()
        End Sub

        Private Sub OnSizeSmallerCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
            If SmallerCheckBox.Checked = True Then
                smallerThanTextBox.Enabled = True
                smallerThanUnitComboBox.Enabled = True
            Else
                smallerThanTextBox.Enabled = False
                smallerThanUnitComboBox.Enabled = False
            End If
            UpdateSizeFilterIcon()
        End Sub

        ''' <summary>
        ''' Same 29/30 image rule as the size tab, applied to the containing and not-containing
        ''' filters.
        ''' </summary>
        Private Sub UpdateContentFilterIcon()

            If Me.ContainsCheckBox.Checked OrElse Me.notContainsCheckBox.Checked Then
                Me.ContentFilterTab.ImageIndex = 29
            Else
                Me.ContentFilterTab.ImageIndex = 30
            End If
        End Sub

        ''' <summary>
        ''' The text box, encoding radios and case option of the containing filter are switched
        ''' together; OnNotContainingTextCheckChanged does the same for the not-containing set.
        ''' </summary>
        Private Sub OnContainingTextCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Me.ContainsCheckBox.Checked = True Then
                Me.containingTextBox.Enabled = True
                Me.asciiRadio.Enabled = True
                Me.unicodeRadio.Enabled = True
                Me.matchCaseCheckBox.Enabled = True
            Else
                Me.containingTextBox.Enabled = False
                Me.asciiRadio.Enabled = False
                Me.unicodeRadio.Enabled = False
                Me.matchCaseCheckBox.Enabled = False
            End If
            UpdateContentFilterIcon()
        End Sub


        Private Sub OnNotContainingTextCheckChanged(ByVal sender As Object, ByVal e As EventArgs)

            If notContainsCheckBox.Checked Then
                notContainingTextBox.Enabled = True
                notAsciiRadio.Enabled = True
                notUnicodeRadio.Enabled = True
                notMatchCaseCheckBox.Enabled = True
            Else
                notContainingTextBox.Enabled = False
                notAsciiRadio.Enabled = False
                notUnicodeRadio.Enabled = False
                notMatchCaseCheckBox.Enabled = False
            End If
            UpdateContentFilterIcon()
        End Sub


        Private Sub OnResultsMenuOpening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
            ' Cancelling the Opening event keeps the context menu shut when no result is selected,
            ' so the menu never appears for an empty selection.
            If olvSearchResults.SelectedIndices.Count = 0 Then
                e.Cancel = True
            End If
        End Sub

        Private Sub OpenParentFolder(ByVal sender As Object, ByVal e As EventArgs)

            ' More than 10 selected items triggers a confirmation first, because each item starts
            ' its own explorer.exe; 10 or fewer run without asking.
            If olvSearchResults.SelectedObjects.Count > 10 Then
                Dim result As DialogResult = MessageBox.Show("Really open parent folder of " & olvSearchResults.SelectedObjects.Count & " items?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If result = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            Dim selItems As IList = olvSearchResults.SelectedObjects
            For Each s1 In selItems
                Dim r1 As ResultInfo = CType(s1, ResultInfo)
                Dim fileToOpen As String = r1.Path

                Try
                    Dim stinfo As New ProcessStartInfo
                    ' The "/select," argument opens the containing folder with the item
                    ' highlighted. The path is wrapped in quotes so spaces survive, for example
                    ' /select, "C:\My Files\a.txt". A failure skips that item silently.
                    stinfo.FileName = "explorer.exe"
                    stinfo.Arguments = "/select, """ & fileToOpen & """"
                    Dim stprocess As New Process
                    stprocess.StartInfo = stinfo
                    stprocess.Start()

                Catch

                End Try

            Next

        End Sub

        ''' <summary>
        ''' Opens each selected result through ShellOpenInfo. Folders are simply started. Files are
        ''' started through a Process object so that its window can be brought forward, and that
        ''' object is disposed in the Finally block.
        ''' </summary>
        Private Sub OpenSelectedItems(ByVal sender As Object, ByVal e As EventArgs)

            If olvSearchResults.SelectedObjects.Count > 10 Then
                Dim result As DialogResult = MessageBox.Show("Really open " & olvSearchResults.SelectedObjects.Count & " items?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If result = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            Dim selItems As IList = olvSearchResults.SelectedObjects
            For Each s1 In selItems
                Dim r1 As ResultInfo = CType(s1, ResultInfo)
                Dim fileToOpen As String = r1.Path

                Try
                    If Not r1.isfile Then
                        Process.Start(ShellOpenInfo(fileToOpen))
                    Else
                        Dim stinfo As ProcessStartInfo = ShellOpenInfo(fileToOpen)
                        Dim stprocess As New Process
                        Try
                            stprocess.StartInfo = stinfo
                            stprocess.Start()
                            'set the process windows in foreground so user can find it
                            NativeMethods.SetForegroundWindow(stprocess.MainWindowHandle())
                            ' SetWindowPos with handle -1 (HWND_TOPMOST) and flags &H1 Or &H2
                            ' (SWP_NOSIZE, SWP_NOMOVE) makes the window topmost without moving or
                            ' resizing it.
                            NativeMethods.SetWindowPos(stprocess.MainWindowHandle(), CType(-1, IntPtr), 0, 0, 0, 0, &H1 Or &H2)
                        Finally
                            If stprocess IsNot Nothing Then
                                stprocess.Dispose()
                            End If
                        End Try
                    End If
                Catch exx As Exception
                    ' When the shell hands the file to no new process, reading MainWindowHandle
                    ' raises an error with exactly this message. That case is skipped silently;
                    ' any other error is shown together with the path.
                    If exx.Message <> "No process is associated with this object." Then
                        MessageBox.Show("Error opening: " + fileToOpen + vbLf + "Error: " + exx.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End Try
            Next

        End Sub


        ''' <summary>
        ''' How the shell opens a path or URL. Off Windows, Mono's shell start fails before it
        ''' reaches xdg-open, so xdg-open itself is started there.
        ''' </summary>
        Private Shared Function ShellOpenInfo(ByVal target As String) As ProcessStartInfo
            ' On Windows the shell opens the target itself. Elsewhere the target is quoted as a
            ' single argument to xdg-open, so /home/a b.txt becomes "/home/a b.txt".
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return New ProcessStartInfo(target) With {.UseShellExecute = True}
            Return New ProcessStartInfo("xdg-open", """" & target & """") With {.UseShellExecute = False}
        End Function

        ''' <summary>
        ''' Puts the selected paths on the clipboard as a file drop list marked for moving. With
        ''' nothing selected, the clipboard is left as it was.
        ''' </summary>
        Private Sub OnCutFilesClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataObj As Collections.Specialized.StringCollection = GetSelectedPaths()
            If dataObj.Count = 0 Then
                Return
            End If

            ' The four bytes make a little-endian 32-bit value of 2, stored under the "Preferred
            ' DropEffect" format that Explorer reads on paste to choose between move and copy.
            Dim buffer = New Byte() {2, 0, 0, 0} 'DROPEFFECT_MOVE
            Dim dropEffect = New MemoryStream()
            dropEffect.Write(buffer, 0, buffer.Length)

            Dim dataPackage = New DataObject()
            dataPackage.SetFileDropList(dataObj)
            dataPackage.SetData("Preferred DropEffect", dropEffect)

            Clipboard.Clear()
            ' Passing True keeps the data on the clipboard after this program exits.
            Clipboard.SetDataObject(dataPackage, True)

        End Sub


        ''' <summary>
        ''' Collects the Path of each selected row, in SelectedIndices order. With no selection the
        ''' array is declared with upper bound -1, which makes it empty, so an empty collection is
        ''' returned. The three functions below follow the same pattern for Folder, Name and MD5.
        ''' </summary>
        Private Function GetSelectedPaths() As System.Collections.Specialized.StringCollection
            Dim files As New System.Collections.Specialized.StringCollection()
            Dim indexes(olvSearchResults.SelectedIndices.Count - 1) As Integer
            olvSearchResults.SelectedIndices.CopyTo(indexes, 0)


            For i As Integer = 0 To indexes.Length - 1
                ' GetModelObject maps a row index back to its ResultInfo, so each entry belongs to
                ' the row at that index in the list.
                Dim r1 As ResultInfo = CType(olvSearchResults.GetModelObject(indexes(i)), ResultInfo)
                files.Add(r1.Path)
            Next

            Return files
        End Function

        ''' <summary>
        ''' Returns each selected row's Folder with no de-duplication, so three files from one
        ''' folder yield that folder three times.
        ''' </summary>
        Private Function GetSelectedFolders() As System.Collections.Specialized.StringCollection
            Dim files As New System.Collections.Specialized.StringCollection()
            Dim indexes(olvSearchResults.SelectedIndices.Count - 1) As Integer
            olvSearchResults.SelectedIndices.CopyTo(indexes, 0)


            For i As Integer = 0 To indexes.Length - 1
                Dim r1 As ResultInfo = CType(olvSearchResults.GetModelObject(indexes(i)), ResultInfo)
                files.Add(r1.Folder)
            Next

            Return files
        End Function

        Private Function GetSelectedNames() As System.Collections.Specialized.StringCollection
            Dim files As New System.Collections.Specialized.StringCollection()
            Dim indexes(olvSearchResults.SelectedIndices.Count - 1) As Integer
            olvSearchResults.SelectedIndices.CopyTo(indexes, 0)


            For i As Integer = 0 To indexes.Length - 1
                Dim r1 As ResultInfo = CType(olvSearchResults.GetModelObject(indexes(i)), ResultInfo)
                files.Add(r1.Name)
            Next

            Return files
        End Function

        ''' <summary>
        ''' Returns the MD5 values already stored on each ResultInfo; nothing is hashed here.
        ''' </summary>
        Private Function GetSelectedMd5Hashes() As System.Collections.Specialized.StringCollection
            Dim files As New System.Collections.Specialized.StringCollection()
            Dim indexes(olvSearchResults.SelectedIndices.Count - 1) As Integer
            olvSearchResults.SelectedIndices.CopyTo(indexes, 0)


            For i As Integer = 0 To indexes.Length - 1
                Dim r1 As ResultInfo = CType(olvSearchResults.GetModelObject(indexes(i)), ResultInfo)
                files.Add(r1.MD5)
            Next

            Return files
        End Function

        Private Sub OnCopyFilesClick(ByVal sender As Object, ByVal e As EventArgs)

            Dim dataObj As Collections.Specialized.StringCollection = GetSelectedPaths()
            If dataObj.Count = 0 Then
                Return
            End If

            ' No Preferred DropEffect is set here, unlike OnCutFilesClick, so a paste does not
            ' get the move effect.
            Clipboard.SetFileDropList(dataObj)

        End Sub

        ''' <summary>
        ''' Asks for confirmation, runs the deletion in DeleteForm, then removes whatever DeleteForm
        ''' reports as deleted from _results and reloads the view. A String sender preselects
        ''' permanent deletion; any other sender leaves the dialog's default.
        ''' </summary>
        Private Sub OnDeleteClick(ByVal sender As Object, ByVal e As EventArgs)
            If olvSearchResults.SelectedObjects.Count = 0 Then
                Return
            End If

            Dim result As DialogResult
            Dim frm As New DeleteConfirmDialog
            frm.StartPosition = FormStartPosition.CenterParent

            If alwaysOnTopCheckBox.Checked Then
                frm.TopMost = True
            End If

            If Not sender Is Nothing Then
                If sender.GetType = GetType(String) Then
                    frm._deletePermanentlyRadio.Checked = True
                End If
            End If

            ' A single selected item shows its name; more items show a count, such as "3
            ' objects!".
            If olvSearchResults.SelectedObjects.Count = 1 Then
                frm._fileNameLabel.Text = CType(olvSearchResults.SelectedObject, ResultInfo).Name
            Else
                frm._fileNameLabel.Text = olvSearchResults.SelectedObjects.Count & " objects!"
            End If


            result = frm.ShowDialog()

            If Windows.Forms.DialogResult.Cancel = result Then
                Return
            End If

            'copy selected objects into a list
            Dim listofResultInfo As New List(Of ResultInfo)()
            ' The selection is copied into a new list, so DeleteForm works on a fixed set that
            ' later selection changes do not affect.
            For Each o1 As ResultInfo In olvSearchResults.SelectedObjects
                listofResultInfo.Add(o1)
            Next

            Dim frm2 As New DeleteForm
            DeleteForm.Items = listofResultInfo
            ' Only a Yes from the confirm dialog sets DeleteFiles; any other result that is not
            ' Cancel leaves it False.
            DeleteForm.DeleteFiles = result = Windows.Forms.DialogResult.Yes
            DeleteForm.SilentMode = frm._skipErrorsCheckBox.Checked
            frm2.StartPosition = FormStartPosition.CenterParent

            If alwaysOnTopCheckBox.Checked Then
                frm2.TopMost = True
            End If

            frm2.ShowDialog()

            'remove deleted objects from list
            If DeleteForm.DeletedItems.Count > 0 Then
                'clear selection
                olvSearchResults.SelectedItem = Nothing

                ' _results is locked while it is rebuilt, so other code that locks it never sees
                ' it half cleared. Except returns distinct elements, so any duplicates in _results
                ' are merged as well.
                SyncLock _results

                    Dim listWithoutDeletedItems As List(Of ResultInfo) = _results.Except(DeleteForm.DeletedItems).ToList()
                    _results.Clear()
                    _results.AddRange(listWithoutDeletedItems)

                End SyncLock

                ' The view gets a fresh copy from GetResultsCopy rather than _results itself.
                olvSearchResults.SetObjects(GetResultsCopy())

            End If


        End Sub


        Private Sub OnOpenClick(ByVal sender As Object, ByVal e As EventArgs)
            OpenSelectedItems(Me, Nothing)
        End Sub

        ''' <summary>
        ''' Invoke runs the delegate in myThreadsEndedSyncHandler on the UI thread and blocks the
        ''' caller until it returns. Once ClosingPleaseWait is set, the call is skipped.
        ''' </summary>
        Private Sub NotifySearchFinished(ByVal FindResults As SyncEventArgs)
            If Not ClosingPleaseWait Then
                Me.Invoke(myThreadsEndedSyncHandler, New Object() {FindResults})
            End If
        End Sub

        ''' <summary>
        ''' Runs on the UI thread after a search ends. The results are refreshed first, then the
        ''' controls and timer are reset, and only after that is any error list shown, one error per
        ''' line, unless noErrorCheckBox is checked.
        ''' </summary>
        Private Sub OnSearchFinished(ByVal FindResults As SyncEventArgs)
            'refresh results list
            RefreshResults(Me, Nothing)

            EnableControlsAfterSearch()
            If FindResults.ErrorList.Count > 0 AndAlso Not noErrorCheckBox.Checked Then
                Dim errormsg As String = "Finished with some errors: " & Environment.NewLine
                For Each error1 As String In FindResults.ErrorList
                    errormsg &= Environment.NewLine & error1
                Next
                MessageBox.Show(errormsg, "Finished", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


            'free memory at the end of search
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

        End Sub

        ''' <summary>
        ''' Returns the form to its idle state. Checkboxes are re-enabled, but the inputs each one
        ''' governs come back only when it is checked, matching what the check-changed handlers
        ''' would set. The elapsed time is appended to the progress bar text.
        ''' </summary>
        Private Sub EnableControlsAfterSearch()

            ComboBoxExtendedSearchPatternMode.Enabled = True
            buttonRegexPattern.Enabled = True
            labelMode.Enabled = True
            _duplicateNameCheck.Enabled = True
            _duplicateHashCheck.Enabled = True
            _excludeFiles.Enabled = True
            _excludeFolders.Enabled = True
            lastSearchDirsComboBox.Enabled = True
            labelLimits.Enabled = True
            labelModified.Enabled = True
            labelCreated.Enabled = True
            labelAccessed.Enabled = True

            TaskbarProgress.SetProgressState(Me.Handle, TaskbarProgress.ProgressState.NoProgress)

            pbProgressBar.Style = ProgressBarStyle.Blocks
            ' SearchWorker.abort picks the label: "Aborted in: " in dark red, otherwise "Finished
            ' in: " in black.
            If SearchWorker.abort Then
                pbProgressBar.Text = "Aborted in: "
                pbProgressBar.TextColor = Color.DarkRed
                pbProgressBar.Aborted = True
            Else
                pbProgressBar.Text = "Finished in: "
                pbProgressBar.TextColor = Color.Black
                pbProgressBar.Aborted = False
            End If

            ' The timer is disabled before the stopwatch stops, so no further timer ticks run
            ' after the final time is read.
            UITimer.Enabled = False
            searchStopwatch.Stop()

            Dim etime As TimeSpan = searchStopwatch.Elapsed
            Dim timerformated = String.Format("{0:00}h:{1:00}m:{2:00}s", etime.Hours, etime.Minutes, etime.Seconds)

            ' Zero leading units are dropped: 0h 2m 5s formats as "00h:02m:05s" and then becomes
            ' "02m:05s", while 9 seconds gives "09s". Replace acts anywhere in the text, so 1h 0m
            ' 7s shows as "01h:07s".
            pbProgressBar.Text &= timerformated.Replace("00h:", "").Replace("00m:", "")

            searchMenuItem.Enabled = True
            folderListMenu.Enabled = True
            folderList.Enabled = True
            folderButtonsPanel.Enabled = True
            IncludeSubDirsCheckbox.Enabled = True
            SearchPatternComboBox.Enabled = True
            NewerThanCheckBox.Enabled = True

            ExcludeFilesCheckbox.Enabled = True
            If ExcludeFilesCheckbox.Checked Then
                ExcludeFilesComboBox.Enabled = True
                buttonRegexExcludeFiles.Enabled = True
                ComboBoxExcludeNamePatternMode.Enabled = True
            End If

            ExcludeFoldersCheckbox.Enabled = True
            If ExcludeFoldersCheckbox.Checked Then
                ExcludeFoldersComboBox.Enabled = True
                buttonRegexExcludeFolders.Enabled = True
                ComboBoxExcludeSubFolderPatternMode.Enabled = True
            End If

            If NewerThanCheckBox.Checked Then
                NewerThanDate.Enabled = True
            End If

            OlderThanCheckBox.Enabled = True
            If OlderThanCheckBox.Checked Then
                OlderThanDate.Enabled = True
            End If

            newerthanCreatedCheckBox.Enabled = True
            If newerthanCreatedCheckBox.Checked Then
                newerthanCreatedDate.Enabled = True
            End If

            olderthanCreatedCheckBox.Enabled = True
            If olderthanCreatedCheckBox.Checked Then
                olderthanCreatedDate.Enabled = True
            End If

            newerthanAccessedCheckBox.Enabled = True
            If newerthanAccessedCheckBox.Checked Then
                newerthanAccessedDate.Enabled = True
            End If

            olderthanAccessedCheckBox.Enabled = True
            If olderthanAccessedCheckBox.Checked Then
                olderthanAccessedDate.Enabled = True
            End If

            ContainsCheckBox.Enabled = True
            If ContainsCheckBox.Checked Then
                containingTextBox.Enabled = True
                asciiRadio.Enabled = True
                unicodeRadio.Enabled = True
                matchCaseCheckBox.Enabled = True
            End If

            notContainsCheckBox.Enabled = True
            If notContainsCheckBox.Checked Then
                notContainingTextBox.Enabled = True
                notAsciiRadio.Enabled = True
                notUnicodeRadio.Enabled = True
                notMatchCaseCheckBox.Enabled = True
            End If

            ' Stop is disabled, the play/pause button is shown again, and the pause menu item
            ' stays hidden until the next search.
            StopButton.Enabled = False
            PlayPauseSearchButton.Enabled = True
            PlayPauseSearchButton.Visible = True
            pauseMenuItem.Visible = False
            m_CheckBoxShowDir.Enabled = True
            m_CheckBoxShowFiles.Enabled = True
            LargerThanCheckBox.Enabled = True
            SmallerCheckBox.Enabled = True

            If LargerThanCheckBox.Checked Then
                largerThanTextBox.Enabled = True
                largerThanUnitComboBox.Enabled = True
            End If

            If SmallerCheckBox.Checked Then
                smallerThanTextBox.Enabled = True
                smallerThanUnitComboBox.Enabled = True
            End If
        End Sub


    End Class
End Namespace
