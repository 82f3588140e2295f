' Handles the main search form's interface events and keeps its controls in step with the search
' and the result list. SetSearchingState locks the query inputs while a search runs, and the
' disabled PlayPauseSearchButton it leaves behind is checked by OnBeforeSorting and OnColumnClick
' to refuse sorting. InitializeResultList wires the ObjectListView to OnCellEditFinishing for
' renames, to GetIcon for icons and to the date and size formatters. ApplyResultFilter and
' UpdateStatusText rebuild the filter and the status line from the current view.
' ShowResultsContextMenu prunes vanished entries from the shared _results list under a lock before
' building a per-selection menu, and the Explorer registry handlers add or remove a folder
' context-menu entry.
Imports System.IO
Imports BrightIdeasSoftware
Imports Microsoft.Win32

Namespace ___codefort
    Partial Public NotInheritable Class MainForm
      Inherits Form

    #Region "MenuStrip"
      Private Sub SetSearchingState()
        ' Every input that shapes the query is disabled and the Stop button is enabled instead of
        ' Search. The disabled Search button is what OnBeforeSorting and OnColumnClick check.
        TaskbarProgress.SetProgressState(Handle, TaskbarProgress.ProgressState.Indeterminate)
        ComboBoxExtendedSearchPatternMode.Enabled = False
        buttonRegexPattern.Enabled = False
        labelMode.Enabled = False
        pbProgressBar.Style = ProgressBarStyle.Marquee
        pbProgressBar.Text = "Searching..."
        pbProgressBar.ProgressColor = Color.DimGray
        ' Both duplicate filters are unchecked as well as disabled, so no duplicate filtering is
        ' carried over into a new search.
        _duplicateNameCheck.Checked = False
        _duplicateNameCheck.Enabled = False
        _duplicateHashCheck.Checked = False
        _duplicateHashCheck.Enabled = False
        _excludeFiles.Enabled = False
        _excludeFolders.Enabled = False
        lastSearchDirsComboBox.Enabled = False
        labelLimits.Enabled = False
        labelModified.Enabled = False
        labelCreated.Enabled = False
        labelAccessed.Enabled = False
        searchMenuItem.Enabled = False
        folderListMenu.Enabled = False
        folderList.Enabled = False
        folderButtonsPanel.Enabled = False
        IncludeSubDirsCheckbox.Enabled = False
        SearchPatternComboBox.Enabled = False
        NewerThanCheckBox.Enabled = False
        NewerThanDate.Enabled = False
        ExcludeFilesCheckbox.Enabled = False
        ExcludeFilesComboBox.Enabled = False
        buttonRegexExcludeFiles.Enabled = False
        ComboBoxExcludeNamePatternMode.Enabled = False
        ExcludeFoldersCheckbox.Enabled = False
        ExcludeFoldersComboBox.Enabled = False
        buttonRegexExcludeFolders.Enabled = False
        ComboBoxExcludeSubFolderPatternMode.Enabled = False
        OlderThanCheckBox.Enabled = False
        OlderThanDate.Enabled = False
        newerthanCreatedCheckBox.Enabled = False
        newerthanCreatedDate.Enabled = False
        olderthanCreatedCheckBox.Enabled = False
        olderthanCreatedDate.Enabled = False
        newerthanAccessedCheckBox.Enabled = False
        newerthanAccessedDate.Enabled = False
        olderthanAccessedCheckBox.Enabled = False
        olderthanAccessedDate.Enabled = False
        ContainsCheckBox.Enabled = False
        containingTextBox.Enabled = False
        asciiRadio.Enabled = False
        unicodeRadio.Enabled = False
        matchCaseCheckBox.Enabled = False
        notContainsCheckBox.Enabled = False
        notContainingTextBox.Enabled = False
        notAsciiRadio.Enabled = False
        notUnicodeRadio.Enabled = False
        notMatchCaseCheckBox.Enabled = False
        StopButton.Enabled = True
        PlayPauseSearchButton.Visible = False
        PlayPauseSearchButton.Enabled = False
        pauseMenuItem.Visible = True
        m_CheckBoxShowFiles.Enabled = False
        m_CheckBoxShowDir.Enabled = False
        LargerThanCheckBox.Enabled = False
        SmallerCheckBox.Enabled = False
        largerThanTextBox.Enabled = False
        largerThanUnitComboBox.Enabled = False
        smallerThanTextBox.Enabled = False
        smallerThanUnitComboBox.Enabled = False
      End Sub

      Public Shared Function FormatSizeKb(ByVal a As Long) As String
        ' Rounds up to whole kilobytes: adding 1023 before shifting right by 10 (dividing by 1024)
        ' makes any partial kilobyte count as one. Traces: 0 gives 0, 1 gives 1024 >> 10 = 1, 1024
        ' gives 2047 >> 10 = 1, and 1025 gives 2048 >> 10 = 2.
        Dim b As Long = (a + 1023) >> 10
        Return FormatWithSeparators(b) & " KB"
      End Function

      ''' <summary>
      ''' Inserts a "." between groups of three digits, working leftward from the end of the decimal
      ''' string.
      ''' </summary>
      Public Shared Function FormatWithSeparators(ByVal a As Long) As String
        Dim s As String = a.ToString()
        Dim n As Integer = 3
        ' Each pass cuts n characters from the right, and each dot already inserted lengthens the
        ' string by one, so the next cut point moves by 4 rather than 3. Trace for 1234567:
        ' "1234567" becomes "1234.567" with n = 7, then "1.234.567" with n = 11, and the loop
        ' stops because 9 is not greater than 11.
        While s.Length > n
          s = s.Substring(0, s.Length - n) & "." & s.Substring(s.Length - n, n)
          n += 4
        End While
        Return s
      End Function

      Private Sub RegisterExplorerMenu(ByVal b As Object, ByVal E As EventArgs)
        ' The key under HKEY_CLASSES_ROOT\Folder\shell adds an entry to Explorer's context menu
        ' for folders. Its "command" subkey holds the command line Explorer runs for it.
        Dim keyPathMenu As String = "Folder\shell\CSearcherMenuOption"
        Dim keyPathCommand As String = "Folder\shell\CSearcherMenuOption\command"
        Dim BaseKey As RegistryKey = Nothing
        Dim CommandKey As RegistryKey = Nothing
        Try
          ' CreateSubKey opens the key if it already exists, so registering twice overwrites the
          ' values without raising an error. Writing to HKEY_CLASSES_ROOT usually needs elevation,
          ' and a refusal lands in the Catch block below.
          BaseKey = Registry.ClassesRoot.CreateSubKey(keyPathMenu)
          If Not BaseKey Is Nothing Then
            ' The unnamed (default) value is the text Explorer shows for the menu entry, and
            ' "Icon" points to the executable so its icon appears next to it.
            BaseKey.SetValue("", "Search with CSearcher")
            BaseKey.SetValue("Icon", Application.ExecutablePath)
          End If

          CommandKey = Registry.ClassesRoot.CreateSubKey(keyPathCommand)
          If Not CommandKey Is Nothing Then
            ' The executable path and %1 are each quoted so that paths with spaces survive;
            ' Explorer replaces %1 with the path of the folder that was clicked.
            CommandKey.SetValue("", """" & Application.ExecutablePath & """ ""%1""")
          End If
          MessageBox.Show("Success registering!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
          MessageBox.Show("Error registering: " & ex.Message & vbLf & vbLf & "You may need to run this program with Administrator Privileges", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
          ErrorLogger.WriteEntry(Now, "Can not register", ex.Message, "Error", "buttonRegister_Click")
        Finally
          If Not BaseKey Is Nothing Then
            BaseKey.Close()
          End If
          If Not CommandKey Is Nothing Then
            CommandKey.Close()
          End If
        End Try
      End Sub

      Private Sub UnregisterExplorerMenu(ByVal b As Object, ByVal E As EventArgs)
        Dim keyPathMenu As String = "Folder\shell\CSearcherMenuOption"
        Dim keyPath As String = "Folder\shell"
        Dim DeleteKey As RegistryKey = Nothing
        Try
          ' The key is opened writable (True) because deleting subkeys needs write access.
          DeleteKey = Registry.ClassesRoot.OpenSubKey(keyPathMenu, True)
          If Not DeleteKey Is Nothing Then
            ' The "command" child is deleted first because RegistryKey.DeleteSubKey throws when
            ' the key to delete still has subkeys of its own.
            DeleteKey.DeleteSubKey("command")
            DeleteKey.Close()
          End If

          DeleteKey = Registry.ClassesRoot.OpenSubKey(keyPath, True)
          If Not DeleteKey Is Nothing Then
            ' Deletes the menu key itself, which is now empty after its "command" child was
            ' removed above.
            DeleteKey.DeleteSubKey("CSearcherMenuOption")
            DeleteKey.Close()
          End If
          MessageBox.Show("Success unregistering!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
          ' DeleteSubKey throws ArgumentException when the named subkey does not exist, so that
          ' case is reported as "not registered" and is not logged.
          If TypeOf ex Is ArgumentException Then
            MessageBox.Show("CSearcher is not  registered!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
          Else
            MessageBox.Show("Error unregistering: " & ex.ToString() & vbLf & vbLf & "You may need to run this program with Administrator Privileges", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrorLogger.WriteEntry(Now, "Can not unregister", ex.Message, "Error", "buttonUnregister_Click")
          End If
        Finally
          ' A key left open by a failed delete is closed here; closing it twice is harmless.
          If Not DeleteKey Is Nothing Then
            DeleteKey.Close()
          End If
        End Try
      End Sub

      ''' <summary>
      ''' Enter in the folder combo box applies the typed folder, and Enter in any other control
      ''' wired to this handler starts a search. Delete removes the highlighted history entry, but
      ''' only while that combo's drop-down is open and an entry is selected; in the folder list,
      ''' Delete removes the selected folder.
      ''' </summary>
      Private Sub HandleComboKeyDown(ByVal b As Object, ByVal c As KeyEventArgs)
        If c.KeyCode = Keys.Enter AndAlso Not b Is lastSearchDirsComboBox Then
          OnStartSearchClick(Nothing, Nothing)
        End If

        If c.KeyCode = Keys.Enter AndAlso b Is lastSearchDirsComboBox Then
          buttonSetSearchFolder_Click(Nothing, Nothing)
        End If

        ' Requiring DroppedDown keeps Delete usable for editing text in the combo's edit field,
        ' and SelectedIndex >= 0 is the precondition RemoveSelectedEntry relies on.
        If c.KeyCode = Keys.Delete AndAlso b Is SearchPatternComboBox AndAlso
            SearchPatternComboBox.DroppedDown AndAlso
           SearchPatternComboBox.SelectedIndex >= 0 Then
          RemoveSelectedEntry(SearchPatternComboBox, Configuration.listLastPatterns)
        End If
        If c.KeyCode = Keys.Delete AndAlso b Is ExcludeFilesComboBox AndAlso
           ExcludeFilesComboBox.DroppedDown AndAlso
           ExcludeFilesComboBox.SelectedIndex >= 0 Then
          RemoveSelectedEntry(ExcludeFilesComboBox, Configuration.listLastExcludesFiles)
        End If
        If c.KeyCode = Keys.Delete AndAlso b Is ExcludeFoldersComboBox AndAlso
           ExcludeFoldersComboBox.DroppedDown AndAlso
            ExcludeFoldersComboBox.SelectedIndex >= 0 Then
          RemoveSelectedEntry(ExcludeFoldersComboBox, Configuration.listLastExcludesFolders)
        End If
        If c.KeyCode = Keys.Delete AndAlso
            b Is lastSearchDirsComboBox AndAlso
           lastSearchDirsComboBox.DroppedDown AndAlso
           lastSearchDirsComboBox.SelectedIndex >= 0 Then
          RemoveSelectedEntry(lastSearchDirsComboBox, Configuration.listLastSearchDirs)
        End If

        If c.KeyCode = Keys.Delete AndAlso b Is folderList Then
          OnRemoveFolderClick(Me, Nothing)
        End If
      End Sub

      ''' <summary>
      ''' Removes the selected entry from both the combo box and the matching history list in
      ''' Configuration. The caller must ensure an item is selected, because SelectedItem is read
      ''' unguarded.
      ''' </summary>
      Private Sub RemoveSelectedEntry(ByVal combo As ComboBox, ByVal list As List(Of String))
        ' The text is captured first because removing the item from the combo changes
        ' SelectedItem.
        Dim selectedText As String = combo.SelectedItem.ToString()
        ' List.Remove drops only the first matching string and does nothing if the text is not in
        ' the list.
        list.Remove(selectedText)
        combo.Items.Remove(combo.SelectedItem)
      End Sub

      Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' With KeyPreview on, the form receives key events before the focused control does, so
        ' form-level key handlers such as the Escape check can see every key.
        KeyPreview = True
        If Configuration.CheckOnStart Then
          ReadResultsFromFile(Me, Nothing)
        End If
      End Sub

      Private Sub HandleEscapeKey(ByVal b As Object, ByVal E As KeyEventArgs)
        If E.KeyCode = Keys.Escape Then
          OnCancelSearchClick(Me, Nothing)
        End If
      End Sub

      ''' <summary>
      ''' Turns each non-empty line into a "contains" wildcard by adding "*" at whichever end lacks
      ''' one. Empty lines are dropped. For example, "abc" gives "*abc*", "*abc" gives "*abc*",
      ''' "abc*" gives "*abc*", and a lone "*" stays "*" because it both starts and ends with an
      ''' asterisk.
      ''' </summary>
      Private Shared Function WrapWildcardPatterns(ByVal lines As String()) As List(Of String)
        Dim out_lines As New List(Of String)
        For Each line As String In lines
          If (line.Length = 0) Then
            Continue For
          End If
          Dim fline As String = ""
          If (Not (line.Chars(0) = "*"c)) Then
            fline = "*" & line
          Else
            fline = line
          End If

          If (line.Length > 0) Then
            If (Not (line.Chars(line.Length - 1) = "*"c)) Then
              fline = fline & "*"
            End If
          End If
          out_lines.Add(fline)
        Next
        Return out_lines
      End Function


      ''' <summary>
      ''' Keeps at least one of the two show-files and show-folders options checked. If both end up
      ''' cleared, this handler re-checks the folders option, and EnsureSecondOptionChecked
      ''' re-checks the files option instead.
      ''' </summary>
      Private Sub EnsureFirstOptionChecked(ByVal b As Object, ByVal E As EventArgs)
        If (m_CheckBoxShowFiles.Checked = False AndAlso m_CheckBoxShowDir.Checked = False) Then
          m_CheckBoxShowDir.Checked = Not m_CheckBoxShowDir.Checked
        End If
      End Sub

      Private Sub EnsureSecondOptionChecked(ByVal b As Object, ByVal E As EventArgs)
        If (m_CheckBoxShowFiles.Checked = False AndAlso m_CheckBoxShowDir.Checked = False) Then
          m_CheckBoxShowFiles.Checked = Not m_CheckBoxShowFiles.Checked
        End If
      End Sub
      Private Sub ClearFolderList(ByVal b As Object, ByVal E As EventArgs)
        folderList.Items.Clear()
        ' The folder list is refreshed after clearing so that whatever RefreshFolderList derives
        ' from its contents matches the now-empty list.
        RefreshFolderList(Me, Nothing)
      End Sub
      Private Sub TogglePanel(ByVal sender As Object, ByVal e As EventArgs)
        ' ImageIndex doubles as the panel's state flag: 38 means the options panel is expanded,
        ' and 39 means it is collapsed.
        If (buttonToggleSearchOptions.ImageIndex = 38) Then
          ' Each branch moves the results group box by the same 128 pixels it resizes it, so the
          ' group's bottom edge stays put. For example, Y = 300 with height 200 becomes Y = 172
          ' with height 328; the bottom is 500 in both cases.
          Me.panelSearchOptions.Height = Me.panelSearchOptions.Height - 128
          buttonToggleSearchOptions.ImageIndex = 39
          Me.groupboxResults.Location = New Point(Me.groupboxResults.Location.X, Me.groupboxResults.Location.Y - 128)
          Me.groupboxResults.Height = Me.groupboxResults.Height + 128
          Me.panelSearchOptions.Visible = False
        Else
          Me.panelSearchOptions.Height = Me.panelSearchOptions.Height + 128
          buttonToggleSearchOptions.ImageIndex = 38
          Me.groupboxResults.Location = New Point(Me.groupboxResults.Location.X,
          Me.groupboxResults.Location.Y + 128)
          Me.groupboxResults.Height = Me.groupboxResults.Height - 128
          Me.panelSearchOptions.Visible = True
        End If
      End Sub
      Private Sub ApplyResultFilter(ByVal b As Object, ByVal E As EventArgs)

        ' Duplicate counts are recomputed before the filter is installed, so the duplicate checks
        ' work from current data.
        CountDuplicates()
        ' All three text filters are stored in upper case, and they are read later by
        ' MatchesFilter.
        _nameFilter = nameFilterTextBox.Text.ToUpper()
        _extensionFilter = extensionFilterTextBox.Text.ToUpper()
        _folderFilter = pathFilter.Text.ToUpper()

        ' When no text filter is set and no check box is on, filtering is switched off entirely
        ' rather than running a filter that would pass every row.
        If _nameFilter.Length = 0 AndAlso _folderFilter.Length = 0 AndAlso _extensionFilter.Length = 0 AndAlso Not _duplicateNameCheck.Checked AndAlso Not _duplicateHashCheck.Checked AndAlso Not _excludeFolders.Checked AndAlso Not _excludeFiles.Checked Then
          olvSearchResults.UseFiltering = False
        Else
          olvSearchResults.ModelFilter = New BrightIdeasSoftware.ModelFilter(AddressOf MatchesFilter)
          olvSearchResults.UseFiltering = True
        End If

        If olvSearchResults.IsFiltering Then
          ' The caption and the "filtered" label change only when the state flips, so repeated
          ' filter events do not reassign them.
          If Not groupboxResults.Text = "Results (filtered)" Then
            groupboxResults.Text = "Results (filtered)"
            labelFiltered.Visible = True
          End If
        Else
          If Not groupboxResults.Text = "Results" Then
            groupboxResults.Text = "Results"
            labelFiltered.Visible = False
          End If
        End If
        ' The visible item count changes with the filter, so the status line is rebuilt.
        UpdateStatusText(Me, Nothing)
      End Sub

      Private Sub InitializeResultList()

        'Added support for editable primary column
        olvSearchResults.CellEditActivation = BrightIdeasSoftware.ObjectListView.CellEditActivateMode.SingleClick
        ' The name column can be edited with a single click, and OnCellEditFinishing turns a
        ' finished edit into a rename on disk.
        AddHandler olvSearchResults.CellEditFinishing, AddressOf OnCellEditFinishing
        olvSearchResults.ShowItemToolTips = True
        AddHandler olvSearchResults.CellToolTipShowing, AddressOf OnToolTipShowing
        ' The view is filled from GetResultsCopy rather than from _results directly. When _results
        ' changes, SetObjects must be called again, as ShowResultsContextMenu does after it prunes
        ' entries.
        olvSearchResults.SetObjects(GetResultsCopy())
        olvSearchResults.ShowGroups = False
        columnAccessed.IsVisible = False

        'Make the results ListView draggable
        olvSearchResults.DragSource = New ResultDragSource()

        ' Rows that tie on the column the user sorts by are then ordered by name, A to Z.
        olvSearchResults.SecondarySortColumn = _nameColumn
        olvSearchResults.SecondarySortOrder = SortOrder.Ascending

        _iconProvider = New ImageListBinder(olvSearchResults)
        _nameColumn.ImageGetter = New BrightIdeasSoftware.ImageGetterDelegate(AddressOf GetIcon)
        UpdateSizeFormat()

        ' The date columns get their values through these getters rather than straight from the
        ' model properties.
        columnModified.AspectGetter = AddressOf GetModifiedLocal
        columnAccessed.AspectGetter = AddressOf GetAccessedLocal
        columnCreated.AspectGetter = AddressOf GetCreatedLocal

      End Sub

      ''' <summary>
      ''' Picks the size-column formatter from the checked menu item. The checks run in a fixed
      ''' order (auto, bytes, MB, GB, KB), so the first checked item wins; if none is checked, the
      ''' current converter is kept.
      ''' </summary>
      Private Sub UpdateSizeFormat()
        If (sizeAutoMenuItem.Checked) Then
          columnSize.AspectToStringConverter = AddressOf FormatSize
        ElseIf (sizeBytesMenuItem.Checked) Then
          columnSize.AspectToStringConverter = AddressOf FormatBytes
        ElseIf (sizeMbMenuItem.Checked) Then
          columnSize.AspectToStringConverter = AddressOf FormatMegabytes
        ElseIf (sizeGbMenuItem.Checked) Then
          columnSize.AspectToStringConverter = AddressOf FormatGigabytes
        ElseIf (sizeKbMenuItem.Checked) Then
          columnSize.AspectToStringConverter = AddressOf FormatKilobytes
        End If
      End Sub

      Private Sub OnCellEditFinishing(ByVal b As Object, ByVal e As BrightIdeasSoftware.CellEditEventArgs)
        ' Cancelled edits and edits that leave the text unchanged do nothing on disk.
        If (e.Cancel OrElse e.Value.ToString() = e.NewValue.ToString()) Then
          Return
        End If
        'Added support to rename
        If e.Column Is _nameColumn Then
          Dim item As CSearcher.ResultInfo = TryCast(e.RowObject, CSearcher.ResultInfo)
          If item IsNot Nothing Then
            Try
              If (item.isfile) Then
                Dim fi As New IO.FileInfo(item.Path)
                ' The new path is built by cutting the full path at the last occurrence of the old
                ' name and appending the new name. For example, C:\a\foo.txt renamed from
                ' "foo.txt" to "bar.txt": the old name starts at index 5, so the result is "C:\a\"
                ' & "bar.txt".
                IO.File.Move(fi.FullName, fi.FullName.Remove(fi.FullName.LastIndexOf(TryCast(e.Value, String))) & TryCast(e.NewValue, String))
              Else
                Dim di As New IO.DirectoryInfo(item.Path)
                IO.Directory.Move(di.FullName, di.FullName.Remove(di.FullName.LastIndexOf(TryCast(e.Value, String))) & TryCast(e.NewValue, String))
              End If
            Catch exc As Exception
              MessageBox.Show("Error renaming: " & e.Value & vbLf & exc.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
              ' Setting Cancel tells ObjectListView to keep the old cell value, so the list does
              ' not show a name the file does not have.
              e.Cancel = True
            End Try
            ' Errors while reading the new extension are ignored, and Ext keeps its old value, as it
            ' does when the rename failed.
            Try
              If Not e.Cancel Then item.Ext = AppPathsRegistry.GetExtension(TryCast(e.NewValue, String))
            Catch

            End Try
          End If
        End If
      End Sub

      Private Sub OnBeforeSorting(ByVal sender As Object, ByVal e As BrightIdeasSoftware.BeforeSortingEventArgs)
        ' PlayPauseSearchButton is disabled for the whole search by SetSearchingState, so it acts as the
        ' "searching" flag. Sorting is refused during that time, and OnColumnClick shows the
        ' warning under the same condition.
        If Not PlayPauseSearchButton.Enabled Then
          e.Canceled = True
        End If
      End Sub

      Private Sub UpdateStatusText(ByVal b As Object, ByVal E As EventArgs)

        _statusText.Length = 0
        ' Reads as "selected of shown", where the total counts the view's items.
        _statusText.Append(olvSearchResults.SelectedIndices.Count.ToString() & " of " & olvSearchResults.Items.Count & " objects")

        'Enable/Disable open sort menu items
        If (olvSearchResults.SelectedIndices.Count > 0) Then
          openMenuItem.Enabled = True
          openFolderMenuItem.Enabled = True
          openWithMenuItem.Enabled = True
          resultsMenu.Enabled = True
        Else
          openMenuItem.Enabled = False
          openFolderMenuItem.Enabled = False
          openWithMenuItem.Enabled = False
          resultsMenu.Enabled = False
        End If


        'Display the size of the current selections.
        If (olvSearchResults.SelectedIndices.Count > 0) Then
          copyNameMenuItem.Enabled = True
          copyPathMenuItem.Enabled = True
          copyFolderMenuItem.Enabled = True
          copyMd5MenuItem.Enabled = True
          removeMenuItem.Enabled = True
          copyFilesMenuItem.Enabled = True
          exportMenuItem.Enabled = True

          ' The selection size is summed afresh on every call, over the model objects behind the
          ' selected row indices.
          _selectedSize = 0
          Dim selection As Integer() = New Integer(olvSearchResults.SelectedIndices.Count - 1) {}
          olvSearchResults.SelectedIndices.CopyTo(selection, 0)

          For i As Integer = 0 To selection.Length - 1
            Dim selectedResult As CSearcher.ResultInfo = CType(olvSearchResults.GetModelObject(selection(i)), CSearcher.ResultInfo)
            ' Entries whose Size is zero or negative add nothing to the total.
            If (selectedResult.Size > 0) Then
              _selectedSize = _selectedSize + selectedResult.Size
            End If
          Next

          _statusText.Append(", Size: " & AppPathsRegistry.SizeFormatter.SizeToText(_selectedSize))
        Else
          copyNameMenuItem.Enabled = False
          copyPathMenuItem.Enabled = False
          copyFolderMenuItem.Enabled = False
          copyMd5MenuItem.Enabled = False
          removeMenuItem.Enabled = False
          copyFilesMenuItem.Enabled = False
          exportMenuItem.Enabled = False
        End If

        labelStatus.Text = _statusText.ToString()
      End Sub


      Private Sub ClearNameBox(ByVal b As Object, ByVal E As EventArgs)
        nameFilterTextBox.Text = ""
        nameFilterTextBox.Focus()
      End Sub

      Private Sub ClearFolderBox(ByVal b As Object, ByVal E As EventArgs)
        pathFilter.Text = ""
        pathFilter.Focus()
      End Sub

      Private Sub OnColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs)
        ' Only warns the user; the sort itself is refused in OnBeforeSorting.
        If Not PlayPauseSearchButton.Enabled Then
          MessageBox.Show("Sorting is not available while searching!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
      End Sub

      Private Sub OnFillFreeSpaceChanged(ByVal b As Object, ByVal E As EventArgs)

        If fillFreeSpaceMenuItem.Checked Then
          ' When Path fills the free space, the column widens to take any width the other columns
          ' leave unused.
          columnPath.FillsFreeSpace = True
        Else
          columnPath.FillsFreeSpace = False
        End If

      End Sub

      'Context menu on results ListView element----------------------------------------------------------------------
      Private Sub ShowResultsContextMenu(ByVal b As Object, ByVal E As MouseEventArgs)

        Dim menu As New ContextMenuStrip()
        Dim item As ToolStripMenuItem
        Dim Matched As Integer = 0
        ' Checking the selection against the disk is capped at two seconds, so a large selection
        ' cannot stall the right-click for long.
        Dim SysTimeOut As System.TimeSpan = New System.TimeSpan(0, 0, 2)

        If (E.Button = MouseButtons.Right AndAlso olvSearchResults.SelectedIndices.Count >= 1) Then

          Dim IsSomethingDeleted As Boolean = False

          'Check for non existing file/folder and remove them from the results
          Dim SysTimeOutEnd As System.TimeSpan
          Dim SysDateNow As Date = System.DateTime.Now
          Dim SelObjects As IList = olvSearchResults.SelectedObjects
          Dim MyRes As Object
          ' Each selected entry is checked on disk. Entries that no longer exist are removed from
          ' the shared _results list under its lock, and each file that is confirmed to exist adds
          ' one to Matched.
          For Each MyRes In SelObjects

            SysTimeOutEnd = Date.Now.Subtract(SysDateNow)
            ' Once the time budget is spent, the rest of the selection is neither checked nor
            ' counted. A smaller Matched then hides the file-only entries further down, and if
            ' Matched is 0 it shows the search entry.
            If (SysTimeOutEnd > SysTimeOut) Then
              'TimeOut
              Exit For
            End If

            Dim resultInfoItems As CSearcher.ResultInfo = CType(MyRes, CSearcher.ResultInfo)

            Try

              Dim Path As String = resultInfoItems.Path
              ' A single path longer than 260 characters aborts the whole menu with a warning, and
              ' nothing is built for the rest of the selection.
              If Path.Length > 260 Then
                MessageBox.Show("One of the objects you have selected is to long for Windows to handle!" & Environment.NewLine & "Path: " & Path & Environment.NewLine & Environment.NewLine & "Please deselect this object or try to shorten the name!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
              End If
              If (resultInfoItems.isfile) Then
                If (ShellPath.FileExists(resultInfoItems.Path)) Then
                Else
                  SyncLock _results
                    _results.Remove(resultInfoItems)
                  End SyncLock
                  IsSomethingDeleted = True
                  Continue For
                End If
              Else
                If (Directory.Exists(resultInfoItems.Path)) Then
                Else
                  SyncLock _results
                    _results.Remove(resultInfoItems)
                  End SyncLock
                  IsSomethingDeleted = True
                  Continue For
                End If
              End If
            Catch
            End Try
            If (resultInfoItems.isfile) Then
              Matched += 1
            End If

          Next
          If (IsSomethingDeleted) Then
            ' The view is refilled from the pruned list and the original selection is reapplied;
            ' removed entries are no longer in the view, so only the survivors end up selected.
            olvSearchResults.SetObjects(GetResultsCopy())
            olvSearchResults.SelectObjects(SelObjects)
          End If
          ' If every selected entry turned out to be gone, no menu is shown.
          If (olvSearchResults.SelectedIndices.Count = 0) Then
            Exit Sub
          End If

          item = New ToolStripMenuItem("Open                                   Enter")
          AddHandler item.Click, New System.EventHandler(AddressOf OpenSelectedItems)
          menu.Items.Add(item)

          If (olvSearchResults.SelectedIndices.Count = 1) Then
            Dim resultInfoItems As CSearcher.ResultInfo = CType(olvSearchResults.SelectedObject, CSearcher.ResultInfo)

            Dim Info As New ProcessStartInfo()
            ' ProcessStartInfo.Verbs lists the shell verbs registered for the file's type, which
            ' tells the menu whether Edit, Run as administrator and Run as user are available.
            Info.FileName = resultInfoItems.Path

            Dim canEdit As Boolean = False
            Dim canRunAs As Boolean = False
            Dim canRunAsUser As Boolean = False
            Dim I As Integer = 0
            While I < Info.Verbs.Length
              If Info.Verbs(I).ToLower() = "runasuser" Then
                canRunAsUser = True
              End If
              If Info.Verbs(I).ToLower() = "runas" Then
                canRunAs = True
              End If
              If Info.Verbs(I).ToLower() = "edit" Then
                canEdit = True
              End If
              I += 1
            End While

            ' With exactly one selected item, Matched > 0 means that item was confirmed as an
            ' existing file. Entries whose verb is missing are still added, but disabled.
            If (Matched > 0) Then
              item = New ToolStripMenuItem("Open with")
              AddHandler item.Click, New System.EventHandler(AddressOf buttonOpenWith_Click)
              menu.Items.Add(item)

              If (canEdit) Then
                item = New ToolStripMenuItem("Edit")
                AddHandler item.Click, New System.EventHandler(AddressOf buttonEdit_Click)
                menu.Items.Add(item)
              Else
                item = New ToolStripMenuItem("Edit")
                item.Enabled = False
                menu.Items.Add(item)
              End If

              If (canRunAs) Then
                item = New ToolStripMenuItem("Run as administrator")
                AddHandler item.Click, New System.EventHandler(AddressOf buttonRunAsAdmin_Click)
                menu.Items.Add(item)
              Else
                item = New ToolStripMenuItem("Run as administrator")
                item.Enabled = False
                menu.Items.Add(item)
              End If

              If (canRunAsUser) Then
                item = New ToolStripMenuItem("Run as user")
                AddHandler item.Click, New System.EventHandler(AddressOf buttonRunAsUser_Click)
                menu.Items.Add(item)
              Else
                item = New ToolStripMenuItem("Run as user")
                item.Enabled = False
                menu.Items.Add(item)
              End If
            End If

          End If

          menu.Items.Add(New ToolStripSeparator())
          item = New ToolStripMenuItem("Open parent folder")
          AddHandler item.Click, New System.EventHandler(AddressOf OpenParentFolder)
          item.ShortcutKeys = Keys.Control Or Keys.Enter
          Try
            ' The parent-folder entry borrows the shell icon of the system directory, and falls
            ' back to an image-list icon if that lookup fails.
            item.Image = FileIconProvider.GetFileIcon(System.Environment.SystemDirectory, True, True).ToBitmap()
          Catch
            item.Image = resultsListViewImageList.Images(17)
          End Try
          menu.Items.Add(item)

          item = New ToolStripMenuItem("Open command prompt here")
          AddHandler item.Click, New System.EventHandler(AddressOf buttonOpenCmd_Click)
          item.Image = resultsListViewImageList.Images(16)
          menu.Items.Add(item)

          menu.Items.Add(New ToolStripSeparator())


          ' Notepad, the hex viewer and MD5 are offered only when every selected item was
          ' confirmed as an existing file.
          If (Matched > 0 AndAlso Matched = olvSearchResults.SelectedIndices.Count) Then
            If IO.File.Exists(System.Environment.GetEnvironmentVariable("windir") & "\system32\notepad.exe") Then
              item = New ToolStripMenuItem("Open with Notepad")
              AddHandler item.Click, New System.EventHandler(AddressOf buttonOpenWithNotepad_Click)
              item.ShortcutKeys = Keys.Control Or Keys.N
              Try
                item.Image = Drawing.Icon.ExtractAssociatedIcon(System.Environment.GetEnvironmentVariable("windir") & "\system32\notepad.exe").ToBitmap()
              Catch
                item.Image = resultsListViewImageList.Images(18)
              End Try
              menu.Items.Add(item)

            End If

            ' Notepad++ is offered only if AppPathsRegistry finds a path for it; the same lookup
            ' is repeated for its icon.
            If (AppPathsRegistry.FindAppPath("notepad++.exe") IsNot Nothing) Then
              item = New ToolStripMenuItem("Open with Notepad++")
              AddHandler item.Click, New System.EventHandler(AddressOf buttonOpenWithNotepadPlusPlus_Click)
              item.ShortcutKeys = Keys.Control Or Keys.P
              Try
                item.Image = Drawing.Icon.ExtractAssociatedIcon(AppPathsRegistry.FindAppPath("notepad++.exe")).ToBitmap()
              Catch
                item.Image = resultsListViewImageList.Images(18)
              End Try
              menu.Items.Add(item)

            End If

            item = New ToolStripMenuItem("Hex viewer")
            AddHandler item.Click, New System.EventHandler(AddressOf buttonHexViewer_Click)
            item.ShortcutKeys = Keys.Control Or Keys.H
            item.Image = resultsListViewImageList.Images(19)
            menu.Items.Add(item)

            ' With two or more confirmed files the MD5 entry also compares them, and its label
            ' says so.
            If (Matched > 1) Then
              item = New ToolStripMenuItem("Calculate MD5 and compare files")
            Else
              item = New ToolStripMenuItem("Calculate MD5")
            End If

            AddHandler item.Click, New System.EventHandler(AddressOf buttonCalculateMD5_Click)
            item.ShortcutKeys = Keys.Control Or Keys.M
            item.Image = resultsListViewImageList.Images(20)
            menu.Items.Add(item)

            menu.Items.Add(New ToolStripSeparator())
          End If

          item = New ToolStripMenuItem("Cut (Explorer)")
          AddHandler item.Click, New System.EventHandler(AddressOf OnCutFilesClick)
          item.ShortcutKeys = Keys.Control Or Keys.X
          menu.Items.Add(item)

          item = New ToolStripMenuItem("Copy (Explorer)")
          AddHandler item.Click, New System.EventHandler(AddressOf OnCopyFilesClick)
          item.ShortcutKeys = Keys.Control Or Keys.C
          menu.Items.Add(item)

          ' Rename is offered only for a single selection.
          If (olvSearchResults.SelectedIndices.Count = 1) Then
            item = New ToolStripMenuItem("Rename")
            AddHandler item.Click, New System.EventHandler(AddressOf buttonRename_Click)
            item.ShortcutKeys = Keys.F2
            menu.Items.Add(item)
          End If

          item = New ToolStripMenuItem("Delete")
          AddHandler item.Click, New System.EventHandler(AddressOf OnDeleteClick)
          item.ShortcutKeys = Keys.Delete
          menu.Items.Add(item)

          menu.Items.Add(New ToolStripSeparator())

          item = New ToolStripMenuItem("Result(s)")
          With item
            Dim subItem As ToolStripMenuItem

            subItem = New ToolStripMenuItem("Copy Name from result")
            subItem.ShortcutKeys = Keys.Alt Or Keys.N
            subItem.Image = Me.resultsListViewImageList.Images(31)
            AddHandler subItem.Click, AddressOf buttonCopyName_Click
            .DropDownItems.Add(subItem)

            subItem = New ToolStripMenuItem("Copy Full Path from result")
            subItem.ShortcutKeys = Keys.Alt Or Keys.P
            subItem.Image = Me.resultsListViewImageList.Images(32)
            AddHandler subItem.Click, AddressOf buttonCopyFullPath_Click
            .DropDownItems.Add(subItem)

            subItem = New ToolStripMenuItem("Copy Folder from result")
            subItem.ShortcutKeys = Keys.Alt Or Keys.F
            subItem.Image = Me.resultsListViewImageList.Images(32)
            AddHandler subItem.Click, AddressOf buttonCopyFolder_Click
            .DropDownItems.Add(subItem)

            subItem = New ToolStripMenuItem("Copy MD5 from result")
            subItem.ShortcutKeys = Keys.Alt Or Keys.M
            subItem.Image = Me.resultsListViewImageList.Images(33)
            AddHandler subItem.Click, AddressOf buttonCopyMD5_Click
            .DropDownItems.Add(subItem)

            .DropDownItems.Add(New ToolStripSeparator())
            subItem = New ToolStripMenuItem("Remove selection from results")
            AddHandler subItem.Click, AddressOf buttonRemoveSelected_Click
            .DropDownItems.Add(subItem)
            menu.Items.Add(item)
            ' When no selected item was confirmed as a file, for example a folder-only selection
            ' or a check cut short by the timeout, the menu offers to search with this program
            ' instead.
            If Matched = 0 Then
              item = New ToolStripMenuItem("Search with CSearcher")
              AddHandler item.Click, New System.EventHandler(AddressOf buttonSearchWithCSearcher_Click)
              item.Image = Icon.ToBitmap()
              menu.Items.Add(item)
            End If

          End With

          item = New ToolStripMenuItem("Properties")
          AddHandler item.Click, New System.EventHandler(AddressOf buttonShowItemInfo)
          menu.Items.Add(item)

          ' The menu is disposed once its click handlers have run.
          AddHandler menu.Closed, Sub() BeginInvoke(New MethodInvoker(AddressOf menu.Dispose))
          menu.Show(Control.MousePosition)

        End If

      End Sub
    #End Region
    End Class
End Namespace
