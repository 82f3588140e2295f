Imports BrightIdeasSoftware

Namespace ___codefort
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Public NotInheritable Class MainForm
        Inherits Form

        Private components As System.ComponentModel.IContainer
        Friend mainMenu As MenuStrip
        Friend fileMenu As ToolStripMenuItem
        Friend loadResultsMenuItem As ToolStripMenuItem
        Friend saveResultsMenuItem As ToolStripMenuItem
        Friend exportResultsMenuItem As ToolStripMenuItem
        Friend saveCriteriaMenuItem As ToolStripMenuItem
        Friend loadCriteriaMenuItem As ToolStripMenuItem
        Friend saveRestrictionsMenuItem As ToolStripMenuItem
        Friend loadRestrictionsMenuItem As ToolStripMenuItem
        Friend exitMenuItem As ToolStripMenuItem
        Friend searchMenuItem As ToolStripMenuItem
        Friend pauseMenuItem As ToolStripMenuItem
        Friend resultsMenu As ToolStripMenuItem
        Friend openMenuItem As ToolStripMenuItem
        Friend openFolderMenuItem As ToolStripMenuItem
        Friend openWithMenuItem As ToolStripMenuItem
        Friend copyNameMenuItem As ToolStripMenuItem
        Friend copyPathMenuItem As ToolStripMenuItem
        Friend copyFolderMenuItem As ToolStripMenuItem
        Friend copyMd5MenuItem As ToolStripMenuItem
        Friend copyFilesMenuItem As ToolStripMenuItem
        Friend cutMenuItem As ToolStripMenuItem
        Friend md5MenuItem As ToolStripMenuItem
        Friend renameMenuItem As ToolStripMenuItem
        Friend deleteMenuItem As ToolStripMenuItem
        Friend removeMenuItem As ToolStripMenuItem
        Friend exportMenuItem As ToolStripMenuItem
        Friend viewMenu As ToolStripMenuItem
        Friend fillFreeSpaceMenuItem As ToolStripMenuItem
        Friend sizeFormatMenu As ToolStripMenuItem
        Friend sizeAutoMenuItem As ToolStripMenuItem
        Friend sizeBytesMenuItem As ToolStripMenuItem
        Friend sizeKbMenuItem As ToolStripMenuItem
        Friend sizeMbMenuItem As ToolStripMenuItem
        Friend sizeGbMenuItem As ToolStripMenuItem
        Friend chartsMenuItem As ToolStripMenuItem
        Friend toolsMenu As ToolStripMenuItem
        Friend registerMenuItem As ToolStripMenuItem
        Friend unregisterMenuItem As ToolStripMenuItem
        Friend helpMenu As ToolStripMenuItem
        Friend commandLineMenuItem As ToolStripMenuItem
        Friend updatesMenuItem As ToolStripMenuItem
        Friend addFolderMenuItem As ToolStripMenuItem
        Friend removeFolderMenuItem As ToolStripMenuItem
        Friend clearFoldersMenuItem As ToolStripMenuItem
        Friend folderListMenu As ContextMenuStrip
        Friend panelTop As Panel
        Friend panelSearchOptions As Panel
        Friend panelExcludeOptions As Panel
        Friend statusPanel As Panel
        Friend asciiPanel As Panel
        Friend notAsciiPanel As Panel
        Friend labelFolders As Label
        Friend labelPattern As Label
        Friend labelMode As Label
        Friend labelLimits As Label
        Friend labelModified As Label
        Friend labelCreated As Label
        Friend labelAccessed As Label
        Friend labelName As Label
        Friend labelExt As Label
        Friend labelFolder As Label
        Friend labelFiltered As Label
        Friend labelStatus As Label
        Friend folderList As ListBox
        Friend folderButtonsPanel As FlowLayoutPanel
        Friend buttonAddFolder As Button
        Friend buttonRemoveFolder As Button
        Friend buttonClearFolders As Button
        Friend buttonRegexPattern As Button
        Friend PlayPauseSearchButton As Button
        Friend StopButton As Button
        Friend buttonToggleSearchOptions As Button
        Friend buttonToggleExcludeOptions As Button
        Friend buttonRegexExcludeFiles As Button
        Friend buttonRegexExcludeFolders As Button
        Friend clearNameButton As Button
        Friend clearFolderButton As Button
        Friend lastSearchDirsComboBox As ComboBox
        Friend SearchPatternComboBox As ComboBox
        Friend ComboBoxExtendedSearchPatternMode As ComboBox
        Friend largerThanUnitComboBox As ComboBox
        Friend smallerThanUnitComboBox As ComboBox
        Friend ExcludeFilesComboBox As ComboBox
        Friend ComboBoxExcludeNamePatternMode As ComboBox
        Friend ExcludeFoldersComboBox As ComboBox
        Friend ComboBoxExcludeSubFolderPatternMode As ComboBox
        Friend IncludeSubDirsCheckbox As CheckBox
        Friend m_CheckBoxShowFiles As CheckBox
        Friend m_CheckBoxShowDir As CheckBox
        Friend NewerThanCheckBox As CheckBox
        Friend OlderThanCheckBox As CheckBox
        Friend newerthanCreatedCheckBox As CheckBox
        Friend olderthanCreatedCheckBox As CheckBox
        Friend newerthanAccessedCheckBox As CheckBox
        Friend olderthanAccessedCheckBox As CheckBox
        Friend LargerThanCheckBox As CheckBox
        Friend SmallerCheckBox As CheckBox
        Friend ContainsCheckBox As CheckBox
        Friend matchCaseCheckBox As CheckBox
        Friend notContainsCheckBox As CheckBox
        Friend notMatchCaseCheckBox As CheckBox
        Friend NoSaveOptionsCheckBox As CheckBox
        Friend noErrorCheckBox As CheckBox
        Friend alwaysOnTopCheckBox As CheckBox
        Friend foldPanelsCheckBox As CheckBox
        Friend ExcludeFilesCheckbox As CheckBox
        Friend ExcludeFoldersCheckbox As CheckBox
        Friend asciiRadio As RadioButton
        Friend unicodeRadio As RadioButton
        Friend notAsciiRadio As RadioButton
        Friend notUnicodeRadio As RadioButton
        Friend NewerThanDate As DateTimePicker
        Friend OlderThanDate As DateTimePicker
        Friend newerthanCreatedDate As DateTimePicker
        Friend olderthanCreatedDate As DateTimePicker
        Friend newerthanAccessedDate As DateTimePicker
        Friend olderthanAccessedDate As DateTimePicker
        Friend containingTextBox As TextBox
        Friend largerThanTextBox As TextBox
        Friend smallerThanTextBox As TextBox
        Friend notContainingTextBox As TextBox
        Friend nameFilterTextBox As TextBox
        Friend extensionFilterTextBox As TextBox
        Friend pathFilter As TextBox
        Friend SearchAdvancedTabControl As TabControl
        Friend datesTab As TabPage
        Friend SizeFilterTab As TabPage
        Friend ContentFilterTab As TabPage
        Friend optionsTab As TabPage
        Friend groupboxResults As GroupBox
        Friend olvSearchResults As ObjectListView
        Friend columnPath As OLVColumn
        Friend columnExt As OLVColumn
        Friend columnSize As OLVColumn
        Friend columnModified As OLVColumn
        Friend columnCreated As OLVColumn
        Friend columnAccessed As OLVColumn
        Friend columnMD5 As OLVColumn
        Friend pbProgressBar As StatusProgressBar
        Friend MaxResultsInput As LabeledTextBox
        Friend MaxDepthInput As LabeledTextBox
        Friend trayIcon As NotifyIcon
        Friend UITimer As Timer
        Friend resultsListViewImageList As ImageList

        ''' <summary>
        ''' Times the running search; the status shows its elapsed time.
        ''' </summary>
        Private searchStopwatch As New Stopwatch()
        Private ClosingPleaseWait As Boolean
        Private _statusText As New System.Text.StringBuilder()
        Private _selectedSize As Long
        Private myThreadsEndedSyncHandler As ThreadEndedSyncHandler

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.mainMenu = New MenuStrip()
            Me.fileMenu = New ToolStripMenuItem()
            Me.loadResultsMenuItem = New ToolStripMenuItem()
            Me.saveResultsMenuItem = New ToolStripMenuItem()
            Me.exportResultsMenuItem = New ToolStripMenuItem()
            Me.saveCriteriaMenuItem = New ToolStripMenuItem()
            Me.loadCriteriaMenuItem = New ToolStripMenuItem()
            Me.saveRestrictionsMenuItem = New ToolStripMenuItem()
            Me.loadRestrictionsMenuItem = New ToolStripMenuItem()
            Me.exitMenuItem = New ToolStripMenuItem()
            Me.searchMenuItem = New ToolStripMenuItem()
            Me.pauseMenuItem = New ToolStripMenuItem()
            Me.resultsMenu = New ToolStripMenuItem()
            Me.openMenuItem = New ToolStripMenuItem()
            Me.openFolderMenuItem = New ToolStripMenuItem()
            Me.openWithMenuItem = New ToolStripMenuItem()
            Me.copyNameMenuItem = New ToolStripMenuItem()
            Me.copyPathMenuItem = New ToolStripMenuItem()
            Me.copyFolderMenuItem = New ToolStripMenuItem()
            Me.copyMd5MenuItem = New ToolStripMenuItem()
            Me.copyFilesMenuItem = New ToolStripMenuItem()
            Me.cutMenuItem = New ToolStripMenuItem()
            Me.md5MenuItem = New ToolStripMenuItem()
            Me.renameMenuItem = New ToolStripMenuItem()
            Me.deleteMenuItem = New ToolStripMenuItem()
            Me.removeMenuItem = New ToolStripMenuItem()
            Me.exportMenuItem = New ToolStripMenuItem()
            Me.viewMenu = New ToolStripMenuItem()
            Me.fillFreeSpaceMenuItem = New ToolStripMenuItem()
            Me.sizeFormatMenu = New ToolStripMenuItem()
            Me.sizeAutoMenuItem = New ToolStripMenuItem()
            Me.sizeBytesMenuItem = New ToolStripMenuItem()
            Me.sizeKbMenuItem = New ToolStripMenuItem()
            Me.sizeMbMenuItem = New ToolStripMenuItem()
            Me.sizeGbMenuItem = New ToolStripMenuItem()
            Me.chartsMenuItem = New ToolStripMenuItem()
            Me.toolsMenu = New ToolStripMenuItem()
            Me.registerMenuItem = New ToolStripMenuItem()
            Me.unregisterMenuItem = New ToolStripMenuItem()
            Me.helpMenu = New ToolStripMenuItem()
            Me.commandLineMenuItem = New ToolStripMenuItem()
            Me.updatesMenuItem = New ToolStripMenuItem()
            Me.addFolderMenuItem = New ToolStripMenuItem()
            Me.removeFolderMenuItem = New ToolStripMenuItem()
            Me.clearFoldersMenuItem = New ToolStripMenuItem()
            Me.panelTop = New Panel()
            Me.panelSearchOptions = New Panel()
            Me.panelExcludeOptions = New Panel()
            Me.statusPanel = New Panel()
            Me.asciiPanel = New Panel()
            Me.notAsciiPanel = New Panel()
            Me.labelFolders = New Label()
            Me.labelPattern = New Label()
            Me.labelMode = New Label()
            Me.labelLimits = New Label()
            Me.labelModified = New Label()
            Me.labelCreated = New Label()
            Me.labelAccessed = New Label()
            Me.labelName = New Label()
            Me.labelExt = New Label()
            Me.labelFolder = New Label()
            Me.labelFiltered = New Label()
            Me.labelStatus = New Label()
            Me.folderList = New ListBox()
            Me.folderButtonsPanel = New FlowLayoutPanel()
            Me.buttonAddFolder = New Button()
            Me.buttonRemoveFolder = New Button()
            Me.buttonClearFolders = New Button()
            Me.buttonRegexPattern = New Button()
            Me.PlayPauseSearchButton = New Button()
            Me.StopButton = New Button()
            Me.buttonToggleSearchOptions = New Button()
            Me.buttonToggleExcludeOptions = New Button()
            Me.buttonRegexExcludeFiles = New Button()
            Me.buttonRegexExcludeFolders = New Button()
            Me.clearNameButton = New Button()
            Me.clearFolderButton = New Button()
            Me.lastSearchDirsComboBox = New ComboBox()
            Me.SearchPatternComboBox = New ComboBox()
            Me.ComboBoxExtendedSearchPatternMode = New ComboBox()
            Me.largerThanUnitComboBox = New ComboBox()
            Me.smallerThanUnitComboBox = New ComboBox()
            Me.ExcludeFilesComboBox = New ComboBox()
            Me.ComboBoxExcludeNamePatternMode = New ComboBox()
            Me.ExcludeFoldersComboBox = New ComboBox()
            Me.ComboBoxExcludeSubFolderPatternMode = New ComboBox()
            Me.IncludeSubDirsCheckbox = New CheckBox()
            Me.m_CheckBoxShowFiles = New CheckBox()
            Me.m_CheckBoxShowDir = New CheckBox()
            Me.NewerThanCheckBox = New CheckBox()
            Me.OlderThanCheckBox = New CheckBox()
            Me.newerthanCreatedCheckBox = New CheckBox()
            Me.olderthanCreatedCheckBox = New CheckBox()
            Me.newerthanAccessedCheckBox = New CheckBox()
            Me.olderthanAccessedCheckBox = New CheckBox()
            Me.LargerThanCheckBox = New CheckBox()
            Me.SmallerCheckBox = New CheckBox()
            Me.ContainsCheckBox = New CheckBox()
            Me.matchCaseCheckBox = New CheckBox()
            Me.notContainsCheckBox = New CheckBox()
            Me.notMatchCaseCheckBox = New CheckBox()
            Me.NoSaveOptionsCheckBox = New CheckBox()
            Me.noErrorCheckBox = New CheckBox()
            Me.alwaysOnTopCheckBox = New CheckBox()
            Me.foldPanelsCheckBox = New CheckBox()
            Me.ExcludeFilesCheckbox = New CheckBox()
            Me.ExcludeFoldersCheckbox = New CheckBox()
            Me.asciiRadio = New RadioButton()
            Me.unicodeRadio = New RadioButton()
            Me.notAsciiRadio = New RadioButton()
            Me.notUnicodeRadio = New RadioButton()
            Me.NewerThanDate = New DateTimePicker()
            Me.OlderThanDate = New DateTimePicker()
            Me.newerthanCreatedDate = New DateTimePicker()
            Me.olderthanCreatedDate = New DateTimePicker()
            Me.newerthanAccessedDate = New DateTimePicker()
            Me.olderthanAccessedDate = New DateTimePicker()
            Me.containingTextBox = New TextBox()
            Me.largerThanTextBox = New TextBox()
            Me.smallerThanTextBox = New TextBox()
            Me.notContainingTextBox = New TextBox()
            Me.nameFilterTextBox = New TextBox()
            Me.extensionFilterTextBox = New TextBox()
            Me.pathFilter = New TextBox()
            Me.SearchAdvancedTabControl = New TabControl()
            Me.datesTab = New TabPage()
            Me.SizeFilterTab = New TabPage()
            Me.ContentFilterTab = New TabPage()
            Me.optionsTab = New TabPage()
            Me.groupboxResults = New GroupBox()
            Me.folderListMenu = New ContextMenuStrip(Me.components)
            Me.olvSearchResults = New ObjectListView()
            Me._nameColumn = New OLVColumn()
            Me.columnPath = New OLVColumn()
            Me.columnExt = New OLVColumn()
            Me.columnSize = New OLVColumn()
            Me.columnModified = New OLVColumn()
            Me.columnCreated = New OLVColumn()
            Me.columnAccessed = New OLVColumn()
            Me.columnMD5 = New OLVColumn()
            Me.pbProgressBar = New StatusProgressBar()
            Me.MaxResultsInput = New LabeledTextBox("Keep max results:", "0 or empty keeps every result")
            Me.MaxDepthInput = New LabeledTextBox("Max subfolder depth:", "0 or empty searches every subfolder level")
            Me.trayIcon = New NotifyIcon(Me.components)
            Me.UITimer = New Timer(Me.components)
            Me.resultsListViewImageList = New ImageList(Me.components)
            Me._duplicateNameCheck = New CheckBox()
            Me._duplicateHashCheck = New CheckBox()
            Me._excludeFiles = New CheckBox()
            Me._excludeFolders = New CheckBox()
            Me.SuspendLayout()
            '
            'resultsListViewImageList: blank placeholders at the indexes the form uses
            '
            Me.resultsListViewImageList.ColorDepth = ColorDepth.Depth32Bit
            Me.resultsListViewImageList.ImageSize = New Size(16, 16)
            For i As Integer = 0 To 39
                Me.resultsListViewImageList.Images.Add(New Bitmap(16, 16))
            Next
            '
            'mainMenu
            '
            Me.mainMenu.ImageList = Me.resultsListViewImageList
            Me.fileMenu.Text = "&File"
            Me.loadResultsMenuItem.Text = "&Load results..."
            Me.saveResultsMenuItem.Text = "&Save results..."
            Me.exportResultsMenuItem.Text = "&Export results..."
            Me.saveCriteriaMenuItem.Text = "Save search criteria..."
            Me.loadCriteriaMenuItem.Text = "Load search criteria..."
            Me.saveRestrictionsMenuItem.Text = "Save restrictions..."
            Me.loadRestrictionsMenuItem.Text = "Load restrictions..."
            Me.exitMenuItem.Text = "E&xit"
            Me.fileMenu.DropDownItems.AddRange(New ToolStripItem() {Me.loadResultsMenuItem, Me.saveResultsMenuItem, Me.exportResultsMenuItem, New ToolStripSeparator(), Me.saveCriteriaMenuItem, Me.loadCriteriaMenuItem, Me.saveRestrictionsMenuItem, Me.loadRestrictionsMenuItem, New ToolStripSeparator(), Me.exitMenuItem})
            Me.searchMenuItem.Text = "&Search"
            Me.pauseMenuItem.Text = " Pause"
            Me.pauseMenuItem.ImageIndex = 26
            Me.pauseMenuItem.Visible = False
            Me.resultsMenu.Text = "&Results"
            Me.openMenuItem.Text = "Open"
            Me.openFolderMenuItem.Text = "Open parent folder"
            Me.openWithMenuItem.Text = "Open with..."
            Me.copyNameMenuItem.Text = "Copy name"
            Me.copyPathMenuItem.Text = "Copy full path"
            Me.copyFolderMenuItem.Text = "Copy folder"
            Me.copyMd5MenuItem.Text = "Copy MD5"
            Me.copyFilesMenuItem.Text = "Copy (Explorer)"
            Me.cutMenuItem.Text = "Cut (Explorer)"
            Me.md5MenuItem.Text = "Calculate MD5"
            Me.renameMenuItem.Text = "Rename"
            Me.deleteMenuItem.Text = "Delete..."
            Me.removeMenuItem.Text = "Remove selection from results"
            Me.exportMenuItem.Text = "Export..."
            Me.resultsMenu.DropDownItems.AddRange(New ToolStripItem() {Me.openMenuItem, Me.openFolderMenuItem, Me.openWithMenuItem, New ToolStripSeparator(), Me.copyNameMenuItem, Me.copyPathMenuItem, Me.copyFolderMenuItem, Me.copyMd5MenuItem, Me.copyFilesMenuItem, Me.cutMenuItem, New ToolStripSeparator(), Me.md5MenuItem, Me.renameMenuItem, Me.deleteMenuItem, Me.removeMenuItem, Me.exportMenuItem})
            Me.viewMenu.Text = "&View"
            Me.fillFreeSpaceMenuItem.Text = "Folder column fills free space"
            Me.fillFreeSpaceMenuItem.CheckOnClick = True
            Me.sizeFormatMenu.Text = "Size format"
            Me.sizeAutoMenuItem.Text = "Automatic"
            Me.sizeAutoMenuItem.Checked = True
            Me.sizeBytesMenuItem.Text = "Bytes"
            Me.sizeKbMenuItem.Text = "KB"
            Me.sizeMbMenuItem.Text = "MB"
            Me.sizeGbMenuItem.Text = "GB"
            Me.sizeFormatMenu.DropDownItems.AddRange(New ToolStripItem() {Me.sizeAutoMenuItem, Me.sizeBytesMenuItem, Me.sizeKbMenuItem, Me.sizeMbMenuItem, Me.sizeGbMenuItem})
            Me.chartsMenuItem.Text = "Charts..."
            Me.viewMenu.DropDownItems.AddRange(New ToolStripItem() {Me.fillFreeSpaceMenuItem, Me.sizeFormatMenu, Me.chartsMenuItem})
            Me.toolsMenu.Text = "&Tools"
            Me.registerMenuItem.Text = "Register ""Search with CSearcher"" in Explorer"
            Me.unregisterMenuItem.Text = "Unregister ""Search with CSearcher"""
            Me.toolsMenu.DropDownItems.AddRange(New ToolStripItem() {Me.registerMenuItem, Me.unregisterMenuItem})
            Me.helpMenu.Text = "&Help"
            Me.commandLineMenuItem.Text = "Command line usage"
            Me.updatesMenuItem.Text = "Check for updates"
            Me.helpMenu.DropDownItems.AddRange(New ToolStripItem() {Me.commandLineMenuItem, Me.updatesMenuItem})
            Me.mainMenu.Items.AddRange(New ToolStripItem() {Me.fileMenu, Me.searchMenuItem, Me.pauseMenuItem, Me.resultsMenu, Me.viewMenu, Me.toolsMenu, Me.helpMenu})
            Me.mainMenu.Dock = DockStyle.Top
            '
            'folderListMenu
            '
            Me.addFolderMenuItem.Text = "Add folder..."
            Me.removeFolderMenuItem.Text = "Remove selected"
            Me.clearFoldersMenuItem.Text = "Clear"
            Me.folderListMenu.Items.AddRange(New ToolStripItem() {Me.addFolderMenuItem, Me.removeFolderMenuItem, Me.clearFoldersMenuItem})
            '
            'panelTop: folders and name pattern
            '
            Me.panelTop.Dock = DockStyle.Top
            Me.panelTop.Height = 160
            Me.labelFolders.Text = "Search in folders:"
            Me.labelFolders.SetBounds(8, 4, 200, 16)
            Me.folderList.SetBounds(8, 22, 420, 95)
            Me.folderList.SelectionMode = SelectionMode.MultiExtended
            Me.folderList.AllowDrop = True
            Me.folderList.IntegralHeight = False
            Me.folderList.ContextMenuStrip = Me.folderListMenu
            Me.folderButtonsPanel.SetBounds(432, 20, 95, 100)
            Me.folderButtonsPanel.FlowDirection = FlowDirection.TopDown
            Me.buttonAddFolder.Text = "Add..."
            Me.buttonRemoveFolder.Text = "Remove"
            Me.buttonClearFolders.Text = "Clear"
            Me.folderButtonsPanel.Controls.AddRange(New Control() {Me.buttonAddFolder, Me.buttonRemoveFolder, Me.buttonClearFolders})
            Me.lastSearchDirsComboBox.SetBounds(8, 122, 520, 21)
            Me.IncludeSubDirsCheckbox.Text = "Include subfolders"
            Me.IncludeSubDirsCheckbox.Checked = True
            Me.IncludeSubDirsCheckbox.SetBounds(540, 50, 130, 20)
            Me.labelPattern.Text = "Name pattern (split with |):"
            Me.labelPattern.SetBounds(540, 4, 240, 16)
            Me.SearchPatternComboBox.SetBounds(540, 22, 250, 21)
            Me.labelMode.Text = "Mode:"
            Me.labelMode.SetBounds(795, 4, 90, 16)
            Me.ComboBoxExtendedSearchPatternMode.DropDownStyle = ComboBoxStyle.DropDownList
            Me.ComboBoxExtendedSearchPatternMode.Items.AddRange(New Object() {"Wildcard", "Exact", "Regex"})
            Me.ComboBoxExtendedSearchPatternMode.SetBounds(795, 22, 90, 21)
            Me.buttonRegexPattern.Text = "Regex..."
            Me.buttonRegexPattern.SetBounds(890, 21, 75, 23)
            Me.m_CheckBoxShowFiles.Text = "Files"
            Me.m_CheckBoxShowFiles.Checked = True
            Me.m_CheckBoxShowFiles.SetBounds(680, 50, 60, 20)
            Me.m_CheckBoxShowDir.Text = "Folders"
            Me.m_CheckBoxShowDir.Checked = True
            Me.m_CheckBoxShowDir.SetBounds(745, 50, 70, 20)
            Me.PlayPauseSearchButton.Text = "Search"
            Me.PlayPauseSearchButton.SetBounds(540, 80, 100, 30)
            Me.StopButton.Text = "Stop"
            Me.StopButton.Enabled = False
            Me.StopButton.SetBounds(645, 80, 100, 30)
            Me.buttonToggleSearchOptions.Text = "Filters"
            Me.buttonToggleSearchOptions.ImageList = Me.resultsListViewImageList
            Me.buttonToggleSearchOptions.ImageIndex = 38
            Me.buttonToggleSearchOptions.TextImageRelation = TextImageRelation.ImageBeforeText
            Me.buttonToggleSearchOptions.SetBounds(750, 80, 100, 30)
            Me.buttonToggleExcludeOptions.Text = "Excludes"
            Me.buttonToggleExcludeOptions.ImageList = Me.resultsListViewImageList
            Me.buttonToggleExcludeOptions.ImageIndex = 38
            Me.buttonToggleExcludeOptions.TextImageRelation = TextImageRelation.ImageBeforeText
            Me.buttonToggleExcludeOptions.SetBounds(855, 80, 100, 30)
            Me.panelTop.Controls.AddRange(New Control() {Me.labelFolders, Me.folderList, Me.folderButtonsPanel, Me.lastSearchDirsComboBox, Me.IncludeSubDirsCheckbox, Me.labelPattern, Me.SearchPatternComboBox, Me.labelMode, Me.ComboBoxExtendedSearchPatternMode, Me.buttonRegexPattern, Me.m_CheckBoxShowFiles, Me.m_CheckBoxShowDir, Me.PlayPauseSearchButton, Me.StopButton, Me.buttonToggleSearchOptions, Me.buttonToggleExcludeOptions})
            '
            'panelSearchOptions: the filter and option tabs (128 pixels, folded by TogglePanel)
            '
            Me.panelSearchOptions.Dock = DockStyle.Top
            Me.panelSearchOptions.Height = 128
            Me.SearchAdvancedTabControl.Dock = DockStyle.Fill
            Me.SearchAdvancedTabControl.ImageList = Me.resultsListViewImageList
            Me.datesTab.Text = "Dates"
            Me.SizeFilterTab.Text = "Size"
            Me.SizeFilterTab.ImageIndex = 30
            Me.ContentFilterTab.Text = "Content"
            Me.ContentFilterTab.ImageIndex = 30
            Me.optionsTab.Text = "Options"
            Me.SearchAdvancedTabControl.TabPages.AddRange(New TabPage() {Me.datesTab, Me.SizeFilterTab, Me.ContentFilterTab, Me.optionsTab})
            Dim dateRows As Control()() = {
                New Control() {Me.labelModified, Me.NewerThanCheckBox, Me.NewerThanDate, Me.OlderThanCheckBox, Me.OlderThanDate},
                New Control() {Me.labelCreated, Me.newerthanCreatedCheckBox, Me.newerthanCreatedDate, Me.olderthanCreatedCheckBox, Me.olderthanCreatedDate},
                New Control() {Me.labelAccessed, Me.newerthanAccessedCheckBox, Me.newerthanAccessedDate, Me.olderthanAccessedCheckBox, Me.olderthanAccessedDate}}
            Dim rowNames As String() = {"Modified:", "Created:", "Accessed:"}
            For row As Integer = 0 To 2
                Dim y As Integer = 8 + row * 28
                dateRows(row)(0).Text = rowNames(row)
                dateRows(row)(0).SetBounds(8, y + 3, 70, 16)
                dateRows(row)(1).Text = "newer than"
                dateRows(row)(1).SetBounds(80, y + 1, 90, 20)
                dateRows(row)(2).SetBounds(172, y, 190, 20)
                dateRows(row)(2).Enabled = False
                dateRows(row)(3).Text = "older than"
                dateRows(row)(3).SetBounds(380, y + 1, 90, 20)
                dateRows(row)(4).SetBounds(472, y, 190, 20)
                dateRows(row)(4).Enabled = False
                Me.datesTab.Controls.AddRange(dateRows(row))
            Next
            Dim units As Object() = {"bytes", "KB", "MB", "GB", "TB"}
            Me.LargerThanCheckBox.Text = "Larger than"
            Me.LargerThanCheckBox.SetBounds(8, 9, 100, 20)
            Me.largerThanTextBox.SetBounds(110, 8, 90, 20)
            Me.largerThanTextBox.Enabled = False
            Me.largerThanUnitComboBox.DropDownStyle = ComboBoxStyle.DropDownList
            Me.largerThanUnitComboBox.Items.AddRange(units)
            Me.largerThanUnitComboBox.SetBounds(205, 8, 70, 21)
            Me.largerThanUnitComboBox.Enabled = False
            Me.SmallerCheckBox.Text = "Smaller than"
            Me.SmallerCheckBox.SetBounds(8, 39, 100, 20)
            Me.smallerThanTextBox.SetBounds(110, 38, 90, 20)
            Me.smallerThanTextBox.Enabled = False
            Me.smallerThanUnitComboBox.DropDownStyle = ComboBoxStyle.DropDownList
            Me.smallerThanUnitComboBox.Items.AddRange(units)
            Me.smallerThanUnitComboBox.SetBounds(205, 38, 70, 21)
            Me.smallerThanUnitComboBox.Enabled = False
            Me.SizeFilterTab.Controls.AddRange(New Control() {Me.LargerThanCheckBox, Me.largerThanTextBox, Me.largerThanUnitComboBox, Me.SmallerCheckBox, Me.smallerThanTextBox, Me.smallerThanUnitComboBox})
            Me.ContainsCheckBox.Text = "Containing text"
            Me.ContainsCheckBox.SetBounds(8, 9, 120, 20)
            Me.containingTextBox.SetBounds(130, 8, 250, 20)
            Me.asciiPanel.SetBounds(385, 6, 170, 24)
            Me.asciiRadio.Text = "ASCII"
            Me.asciiRadio.SetBounds(0, 2, 70, 20)
            Me.unicodeRadio.Text = "Unicode"
            Me.unicodeRadio.SetBounds(75, 2, 80, 20)
            Me.asciiPanel.Controls.AddRange(New Control() {Me.asciiRadio, Me.unicodeRadio})
            Me.matchCaseCheckBox.Text = "Match case"
            Me.matchCaseCheckBox.SetBounds(560, 9, 100, 20)
            Me.notContainsCheckBox.Text = "Not containing"
            Me.notContainsCheckBox.SetBounds(8, 39, 120, 20)
            Me.notContainingTextBox.SetBounds(130, 38, 250, 20)
            Me.notAsciiPanel.SetBounds(385, 36, 170, 24)
            Me.notAsciiRadio.Text = "ASCII"
            Me.notAsciiRadio.SetBounds(0, 2, 70, 20)
            Me.notUnicodeRadio.Text = "Unicode"
            Me.notUnicodeRadio.SetBounds(75, 2, 80, 20)
            Me.notAsciiPanel.Controls.AddRange(New Control() {Me.notAsciiRadio, Me.notUnicodeRadio})
            Me.notMatchCaseCheckBox.Text = "Match case"
            Me.notMatchCaseCheckBox.SetBounds(560, 39, 100, 20)
            For Each input As Control In New Control() {Me.containingTextBox, Me.asciiRadio, Me.unicodeRadio, Me.matchCaseCheckBox, Me.notContainingTextBox, Me.notAsciiRadio, Me.notUnicodeRadio, Me.notMatchCaseCheckBox}
                input.Enabled = False
            Next
            Me.ContentFilterTab.Controls.AddRange(New Control() {Me.ContainsCheckBox, Me.containingTextBox, Me.asciiPanel, Me.matchCaseCheckBox, Me.notContainsCheckBox, Me.notContainingTextBox, Me.notAsciiPanel, Me.notMatchCaseCheckBox})
            Me.labelLimits.Text = "Limits:"
            Me.labelLimits.SetBounds(8, 11, 50, 16)
            Me.MaxResultsInput.Location = New Point(60, 8)
            Me.MaxDepthInput.Location = New Point(300, 8)
            Me.NoSaveOptionsCheckBox.Text = "Don't save the options when searching"
            Me.NoSaveOptionsCheckBox.SetBounds(8, 38, 260, 20)
            Me.noErrorCheckBox.Text = "Don't report errors"
            Me.noErrorCheckBox.SetBounds(280, 38, 160, 20)
            Me.alwaysOnTopCheckBox.Text = "Always on top"
            Me.alwaysOnTopCheckBox.SetBounds(450, 38, 130, 20)
            Me.foldPanelsCheckBox.Text = "Fold the option panels when a search starts"
            Me.foldPanelsCheckBox.SetBounds(8, 62, 300, 20)
            Me.optionsTab.Controls.AddRange(New Control() {Me.labelLimits, Me.MaxResultsInput, Me.MaxDepthInput, Me.NoSaveOptionsCheckBox, Me.noErrorCheckBox, Me.alwaysOnTopCheckBox, Me.foldPanelsCheckBox})
            Me.panelSearchOptions.Controls.Add(Me.SearchAdvancedTabControl)
            '
            'panelExcludeOptions: exclude patterns (64 pixels, folded by ToggleExcludePanel)
            '
            Me.panelExcludeOptions.Dock = DockStyle.Top
            Me.panelExcludeOptions.Height = 64
            Dim excludeRows As Control()() = {
                New Control() {Me.ExcludeFilesCheckbox, Me.ExcludeFilesComboBox, Me.ComboBoxExcludeNamePatternMode, Me.buttonRegexExcludeFiles},
                New Control() {Me.ExcludeFoldersCheckbox, Me.ExcludeFoldersComboBox, Me.ComboBoxExcludeSubFolderPatternMode, Me.buttonRegexExcludeFolders}}
            Dim excludeNames As String() = {"Exclude files:", "Exclude subfolders:"}
            For row As Integer = 0 To 1
                Dim y As Integer = 6 + row * 28
                Dim mode As ComboBox = CType(excludeRows(row)(2), ComboBox)
                excludeRows(row)(0).Text = excludeNames(row)
                excludeRows(row)(0).SetBounds(8, y + 1, 140, 20)
                excludeRows(row)(1).SetBounds(150, y, 400, 21)
                mode.DropDownStyle = ComboBoxStyle.DropDownList
                mode.Items.AddRange(New Object() {"Wildcard", "Exact", "Regex"})
                mode.SetBounds(555, y, 90, 21)
                excludeRows(row)(3).Text = "Regex..."
                excludeRows(row)(3).SetBounds(650, y - 1, 75, 23)
                For i As Integer = 1 To 3
                    excludeRows(row)(i).Enabled = False
                Next
                Me.panelExcludeOptions.Controls.AddRange(excludeRows(row))
            Next
            '
            'groupboxResults: list filter row and the results list
            '
            Me.groupboxResults.Text = "Results"
            Me.groupboxResults.SetBounds(4, 378, 992, 250)
            Me.groupboxResults.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Me.labelName.Text = "Name:"
            Me.labelName.SetBounds(6, 19, 42, 16)
            Me.nameFilterTextBox.SetBounds(50, 16, 130, 20)
            Me.clearNameButton.Text = "x"
            Me.clearNameButton.SetBounds(182, 15, 22, 22)
            Me.labelExt.Text = "Ext:"
            Me.labelExt.SetBounds(210, 19, 30, 16)
            Me.extensionFilterTextBox.SetBounds(240, 16, 70, 20)
            Me.labelFolder.Text = "Folder:"
            Me.labelFolder.SetBounds(318, 19, 45, 16)
            Me.pathFilter.SetBounds(365, 16, 150, 20)
            Me.clearFolderButton.Text = "x"
            Me.clearFolderButton.SetBounds(517, 15, 22, 22)
            Me._duplicateNameCheck.Text = "Dup. name+size"
            Me._duplicateNameCheck.SetBounds(548, 17, 115, 20)
            Me._duplicateHashCheck.Text = "Dup. MD5"
            Me._duplicateHashCheck.SetBounds(665, 17, 80, 20)
            Me._excludeFiles.Text = "Hide files"
            Me._excludeFiles.SetBounds(748, 17, 80, 20)
            Me._excludeFolders.Text = "Hide folders"
            Me._excludeFolders.SetBounds(830, 17, 95, 20)
            Me.labelFiltered.Text = "Filtered"
            Me.labelFiltered.ForeColor = Color.DarkRed
            Me.labelFiltered.Visible = False
            Me.labelFiltered.SetBounds(928, 19, 60, 16)
            Dim columns As OLVColumn() = {Me._nameColumn, Me.columnPath, Me.columnExt, Me.columnSize, Me.columnModified, Me.columnCreated, Me.columnAccessed, Me.columnMD5}
            Dim columnTitles As String() = {"Name", "Folder", "Ext", "Size", "Modified", "Created", "Accessed", "MD5"}
            Dim columnAspects As String() = {"Name", "Folder", "Ext", "Size", "DateModified", "DateCreated", "DateAccessed", "MD5"}
            Dim columnWidths As Integer() = {220, 300, 60, 90, 130, 130, 130, 220}
            For i As Integer = 0 To columns.Length - 1
                columns(i).Text = columnTitles(i)
                columns(i).AspectName = columnAspects(i)
                columns(i).Width = columnWidths(i)
            Next
            Me.columnSize.TextAlign = HorizontalAlignment.Right
            Me.olvSearchResults.AllColumns.AddRange(columns)
            Me.olvSearchResults.Columns.AddRange(columns)
            Me.olvSearchResults.SetBounds(6, 42, 980, 202)
            Me.olvSearchResults.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Me.olvSearchResults.View = View.Details
            Me.olvSearchResults.FullRowSelect = True
            Me.olvSearchResults.HideSelection = False
            Me.groupboxResults.Controls.AddRange(New Control() {Me.labelName, Me.nameFilterTextBox, Me.clearNameButton, Me.labelExt, Me.extensionFilterTextBox, Me.labelFolder, Me.pathFilter, Me.clearFolderButton, Me._duplicateNameCheck, Me._duplicateHashCheck, Me._excludeFiles, Me._excludeFolders, Me.labelFiltered, Me.olvSearchResults})
            '
            'statusPanel
            '
            Me.statusPanel.Dock = DockStyle.Bottom
            Me.statusPanel.Height = 26
            Me.pbProgressBar.SetBounds(4, 3, 320, 20)
            Me.labelStatus.SetBounds(332, 6, 600, 16)
            Me.statusPanel.Controls.AddRange(New Control() {Me.pbProgressBar, Me.labelStatus})
            '
            'MainForm
            '
            Me.ClientSize = New Size(1000, 656)
            Me.MinimumSize = New Size(800, 600)
            Me.Text = "CSearcher"
            Me.Icon = CSearcher.Properties.Resources.MainIcon
            Me.MainMenuStrip = Me.mainMenu
            Me.Controls.Add(Me.groupboxResults)
            Me.Controls.Add(Me.panelExcludeOptions)
            Me.Controls.Add(Me.panelSearchOptions)
            Me.Controls.Add(Me.panelTop)
            Me.Controls.Add(Me.statusPanel)
            Me.Controls.Add(Me.mainMenu)
            '
            'event handlers
            '
            AddHandler Me.loadResultsMenuItem.Click, AddressOf Me.ReadResultsFromFile
            AddHandler Me.saveResultsMenuItem.Click, AddressOf Me.SaveResultsToFile
            AddHandler Me.exportResultsMenuItem.Click, AddressOf Me.OnExportClick
            AddHandler Me.exportMenuItem.Click, AddressOf Me.OnExportClick
            AddHandler Me.saveCriteriaMenuItem.Click, AddressOf Me.OnSaveCriteriaClick
            AddHandler Me.loadCriteriaMenuItem.Click, AddressOf Me.OnLoadCriteriaClick
            AddHandler Me.saveRestrictionsMenuItem.Click, AddressOf Me.OnSaveRestrictionsClick
            AddHandler Me.loadRestrictionsMenuItem.Click, AddressOf Me.OnLoadRestrictionsClick
            AddHandler Me.exitMenuItem.Click, AddressOf Me.OnExitClick
            AddHandler Me.searchMenuItem.Click, AddressOf Me.OnStartSearchClick
            AddHandler Me.pauseMenuItem.Click, AddressOf Me.OnPauseSearchClick
            AddHandler Me.resultsMenu.DropDown.Opening, AddressOf Me.OnResultsMenuOpening
            AddHandler Me.openMenuItem.Click, AddressOf Me.OnOpenClick
            AddHandler Me.openFolderMenuItem.Click, AddressOf Me.OpenParentFolder
            AddHandler Me.openWithMenuItem.Click, AddressOf Me.buttonOpenWith_Click
            AddHandler Me.copyNameMenuItem.Click, AddressOf Me.buttonCopyName_Click
            AddHandler Me.copyPathMenuItem.Click, AddressOf Me.buttonCopyFullPath_Click
            AddHandler Me.copyFolderMenuItem.Click, AddressOf Me.buttonCopyFolder_Click
            AddHandler Me.copyMd5MenuItem.Click, AddressOf Me.buttonCopyMD5_Click
            AddHandler Me.copyFilesMenuItem.Click, AddressOf Me.OnCopyFilesClick
            AddHandler Me.cutMenuItem.Click, AddressOf Me.OnCutFilesClick
            AddHandler Me.md5MenuItem.Click, AddressOf Me.buttonCalculateMD5_Click
            AddHandler Me.renameMenuItem.Click, AddressOf Me.buttonRename_Click
            AddHandler Me.deleteMenuItem.Click, AddressOf Me.OnDeleteClick
            AddHandler Me.removeMenuItem.Click, AddressOf Me.buttonRemoveSelected_Click
            AddHandler Me.fillFreeSpaceMenuItem.CheckedChanged, AddressOf Me.OnFillFreeSpaceChanged
            For Each item As ToolStripMenuItem In Me.sizeFormatMenu.DropDownItems
                AddHandler item.Click, AddressOf Me.OnSizeFormatClick
            Next
            AddHandler Me.chartsMenuItem.Click, AddressOf Me.OnChartsClick
            AddHandler Me.registerMenuItem.Click, AddressOf Me.RegisterExplorerMenu
            AddHandler Me.unregisterMenuItem.Click, AddressOf Me.UnregisterExplorerMenu
            AddHandler Me.commandLineMenuItem.Click, AddressOf Me.OnCommandLineUsageClick
            AddHandler Me.updatesMenuItem.Click, AddressOf Me.OnCheckUpdatesClick
            AddHandler Me.addFolderMenuItem.Click, AddressOf Me.OnAddFolderClick
            AddHandler Me.removeFolderMenuItem.Click, AddressOf Me.OnRemoveFolderClick
            AddHandler Me.clearFoldersMenuItem.Click, AddressOf Me.ClearFolderList
            AddHandler Me.buttonAddFolder.Click, AddressOf Me.OnAddFolderClick
            AddHandler Me.buttonRemoveFolder.Click, AddressOf Me.OnRemoveFolderClick
            AddHandler Me.buttonClearFolders.Click, AddressOf Me.ClearFolderList
            AddHandler Me.folderList.KeyDown, AddressOf Me.HandleComboKeyDown
            AddHandler Me.folderList.DragEnter, AddressOf Me.OnFolderDragEnter
            AddHandler Me.folderList.DragDrop, AddressOf Me.OnFolderDragDrop
            AddHandler Me.lastSearchDirsComboBox.SelectionChangeCommitted, AddressOf Me.OnFolderSetPicked
            For Each combo As ComboBox In New ComboBox() {Me.lastSearchDirsComboBox, Me.SearchPatternComboBox, Me.ExcludeFilesComboBox, Me.ExcludeFoldersComboBox}
                AddHandler combo.KeyDown, AddressOf Me.HandleComboKeyDown
            Next
            AddHandler Me.buttonRegexPattern.Click, AddressOf Me.OnRegexHelperClick
            AddHandler Me.buttonRegexExcludeFiles.Click, AddressOf Me.OnRegexHelperClick
            AddHandler Me.buttonRegexExcludeFolders.Click, AddressOf Me.OnRegexHelperClick
            AddHandler Me.m_CheckBoxShowFiles.CheckedChanged, AddressOf Me.EnsureFirstOptionChecked
            AddHandler Me.m_CheckBoxShowDir.CheckedChanged, AddressOf Me.EnsureSecondOptionChecked
            AddHandler Me.PlayPauseSearchButton.Click, AddressOf Me.OnStartSearchClick
            AddHandler Me.StopButton.Click, AddressOf Me.OnCancelSearchClick
            AddHandler Me.buttonToggleSearchOptions.Click, AddressOf Me.TogglePanel
            AddHandler Me.buttonToggleExcludeOptions.Click, AddressOf Me.ToggleExcludePanel
            For Each check As CheckBox In New CheckBox() {Me.NewerThanCheckBox, Me.OlderThanCheckBox, Me.newerthanCreatedCheckBox, Me.olderthanCreatedCheckBox, Me.newerthanAccessedCheckBox, Me.olderthanAccessedCheckBox, Me.ExcludeFilesCheckbox, Me.ExcludeFoldersCheckbox}
                AddHandler check.CheckedChanged, AddressOf Me.OnOptionCheckChanged
            Next
            AddHandler Me.LargerThanCheckBox.CheckedChanged, AddressOf Me.OnSizeLargerCheckChanged
            AddHandler Me.SmallerCheckBox.CheckedChanged, AddressOf Me.OnSizeSmallerCheckChanged
            AddHandler Me.ContainsCheckBox.CheckedChanged, AddressOf Me.OnContainingTextCheckChanged
            AddHandler Me.notContainsCheckBox.CheckedChanged, AddressOf Me.OnNotContainingTextCheckChanged
            AddHandler Me.alwaysOnTopCheckBox.CheckedChanged, AddressOf Me.OnAlwaysOnTopChanged
            For Each filterBox As TextBox In New TextBox() {Me.nameFilterTextBox, Me.extensionFilterTextBox, Me.pathFilter}
                AddHandler filterBox.TextChanged, AddressOf Me.ApplyResultFilter
            Next
            For Each check As CheckBox In New CheckBox() {Me._duplicateNameCheck, Me._duplicateHashCheck, Me._excludeFiles, Me._excludeFolders}
                AddHandler check.CheckedChanged, AddressOf Me.ApplyResultFilter
            Next
            AddHandler Me.clearNameButton.Click, AddressOf Me.ClearNameBox
            AddHandler Me.clearFolderButton.Click, AddressOf Me.ClearFolderBox
            AddHandler Me.olvSearchResults.SelectedIndexChanged, AddressOf Me.UpdateStatusText
            AddHandler Me.olvSearchResults.ColumnClick, AddressOf Me.OnColumnClick
            AddHandler Me.olvSearchResults.BeforeSorting, AddressOf Me.OnBeforeSorting
            AddHandler Me.olvSearchResults.MouseUp, AddressOf Me.ShowResultsContextMenu
            AddHandler Me.olvSearchResults.DoubleClick, AddressOf Me.OnOpenClick
            AddHandler Me.olvSearchResults.KeyDown, AddressOf Me.OnResultsKeyDown
            AddHandler Me.UITimer.Tick, AddressOf Me.OnUITimerTick
            AddHandler Me.KeyDown, AddressOf Me.HandleEscapeKey
            AddHandler Me.Load, AddressOf Me.OnFormLoad
            AddHandler Me.Shown, AddressOf Me.OnFormShown
            AddHandler Me.FormClosing, AddressOf Me.OnMainFormClosing
            AddHandler Me.Resize, AddressOf Me.OnMainFormResize
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Sub
    End Class
End Namespace
