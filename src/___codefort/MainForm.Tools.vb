Imports System.IO
Imports System.Xml.Serialization
Imports CSearcher

Namespace ___codefort
    Partial Public NotInheritable Class MainForm

        ''' <summary>
        ''' Where Yes in the update dialog leads: the folder on the update server that holds
        ''' lastversion.txt.
        ''' </summary>
        Private Const DownloadSite As String = "http://updates.example/Repository/csearcher/"

        ''' <summary>
        ''' The "Regex..." button beside a pattern box opens the tester for that box. Add appends
        ''' the pattern after a "|" (none when the box is empty); Replace replaces the box's text.
        ''' The mode box is left as it is.
        ''' </summary>
        Private Sub OnRegexHelperClick(ByVal sender As Object, ByVal e As EventArgs)
            ' Any sender other than the two exclude buttons, including the search pattern's own
            ' button, falls through to the search pattern box.
            Dim target As ComboBox = SearchPatternComboBox
            If sender Is buttonRegexExcludeFiles Then target = ExcludeFilesComboBox
            If sender Is buttonRegexExcludeFolders Then target = ExcludeFoldersComboBox

            Using dlg As New RegexPatternsForm()
                dlg.StartPosition = FormStartPosition.CenterParent
                ' The dialog follows the always-on-top check box, the same as every other dialog
                ' opened in this file.
                dlg.TopMost = alwaysOnTopCheckBox.Checked
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    ' The pattern is read inside the Using block, while the dialog still exists;
                    ' End Using disposes it.
                    Dim pattern As String = dlg._regexTextBox.Text
                    ' With the box holding *.txt, Add with *.log gives *.txt|*.log, and Add with
                    ' an empty pattern leaves the box unchanged. Replace with an empty pattern
                    ' clears the box, and Add into an empty box gives the pattern alone.
                    If dlg.ReplaceRequested OrElse target.Text = "" Then
                        target.Text = pattern
                    ElseIf pattern <> "" Then
                        target.Text = target.Text & "|" & pattern
                    End If
                End If
            End Using
        End Sub

        ''' <summary>
        ''' The dialog downloads the version itself when it loads; Yes opens the download site.
        ''' </summary>
        Private Sub OnCheckUpdatesClick(ByVal sender As Object, ByVal e As EventArgs)
            ' Only a Yes result leads on to opening the site; any other way of closing the dialog
            ' does nothing more.
            Using dlg As New UpdateDialog()
                dlg.StartPosition = FormStartPosition.CenterParent
                dlg.TopMost = alwaysOnTopCheckBox.Checked
                If dlg.ShowDialog(Me) = DialogResult.Yes Then
                    Try
                        ' A failure to open the site is shown in a message box with its reason, so
                        ' the click handler does not throw for it.
                        Process.Start(ShellOpenInfo(DownloadSite))
                    Catch ex As Exception
                        MessageBox.Show("Error opening " & DownloadSite & ": " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End Using
        End Sub

        Private Sub OnCommandLineUsageClick(ByVal sender As Object, ByVal e As EventArgs)
            ' The dialog is modal and only informative, so the result of ShowDialog is ignored.
            Using dlg As New CommandLineUsageForm()
                dlg.StartPosition = FormStartPosition.CenterParent
                dlg.TopMost = alwaysOnTopCheckBox.Checked
                dlg.ShowDialog(Me)
            End Using
        End Sub

        Private Sub OnSaveCriteriaClick(ByVal sender As Object, ByVal e As EventArgs)
            ' AskXmlFile takes the new dialog and disposes it. A Nothing path means the user
            ' cancelled, and then nothing is written.
            Dim path As String = AskXmlFile(New SaveFileDialog(), "Save search criteria")
            If path IsNot Nothing Then SaveSearchCriteria(path)
        End Sub

        Private Sub OnLoadCriteriaClick(ByVal sender As Object, ByVal e As EventArgs)
            ' On cancel the current criteria stay untouched.
            Dim path As String = AskXmlFile(New OpenFileDialog(), "Load search criteria")
            If path IsNot Nothing Then LoadSearchCriteria(path)
        End Sub

        Private Sub OnSaveRestrictionsClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim path As String = AskXmlFile(New SaveFileDialog(), "Save restrictions")
            If path IsNot Nothing Then SaveRestrictions(path)
        End Sub

        Private Sub OnLoadRestrictionsClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim path As String = AskXmlFile(New OpenFileDialog(), "Load restrictions")
            If path IsNot Nothing Then LoadRestrictions(path)
        End Sub

        ''' <summary>
        ''' Shows the file dialog for an XML file; Nothing when the user cancels.
        ''' </summary>
        Private Function AskXmlFile(ByVal dlg As FileDialog, ByVal title As String) As String
            ' Using on a dialog passed in means this function owns it and disposes it on every
            ' path. Callers hand over a fresh instance and must not use it afterwards.
            Using dlg
                dlg.Title = title
                ' XML comes first in the filter, so it is the filter selected when the dialog
                ' opens.
                dlg.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*"
                ' With DefaultExt set, a name typed without an extension gets .xml added, so
                ' criteria becomes criteria.xml.
                dlg.DefaultExt = "xml"
                ' Returning from inside Using still disposes the dialog, after FileName has been
                ' read.
                If dlg.ShowDialog(Me) = DialogResult.OK Then Return dlg.FileName
            End Using
            Return Nothing
        End Function

        Friend Sub SaveSearchCriteria(ByVal path As String)
            ' Builds a fresh SearchCriteria from the current controls; LoadSearchCriteria reads
            ' the same six properties back.
            Dim criteria As New SearchCriteria()
            criteria.SearchPattern = SearchPatternComboBox.Text
            ' Folders are saved as their display strings in list order, so loading adds them back
            ' in the same order.
            criteria.SearchFolders = folderList.Items.Cast(Of Object)().Select(Function(f) f.ToString()).ToList()
            ' SelectedIndex is stored as is, so -1 is saved when no mode is selected.
            criteria.SearchPatternMode = ComboBoxExtendedSearchPatternMode.SelectedIndex
            criteria.IncludeSubDirsChecked = IncludeSubDirsCheckbox.Checked
            criteria.CheckBoxShowDir = m_CheckBoxShowDir.Checked
            criteria.CheckBoxShowFiles = m_CheckBoxShowFiles.Checked
            ' WriteXml reports file errors itself, so a failed save shows a message and returns
            ' normally.
            WriteXml(path, criteria, "search criteria")
        End Sub

        ''' <summary>
        ''' A file that cannot be read is reported and changes nothing. Folders missing from the
        ''' file leave the folder list as it is.
        ''' </summary>
        Friend Sub LoadSearchCriteria(ByVal path As String)
            Try
                ' ReadXml throws for a missing or malformed file before any control is touched,
                ' and the Catch below turns that into a message.
                Dim criteria As SearchCriteria = ReadXml(Of SearchCriteria)(path)
                ' A Nothing pattern becomes an empty box.
                SearchPatternComboBox.Text = If(criteria.SearchPattern, "")
                If criteria.SearchFolders IsNot Nothing Then
                    folderList.Items.Clear()
                    For Each folder As String In criteria.SearchFolders
                        ' Each folder goes through AddSearchFolder, the same path the command line
                        ' uses, in the order stored in the file.
                        AddSearchFolder(folder)
                    Next
                End If
                ComboBoxExtendedSearchPatternMode.SelectedIndex = criteria.SearchPatternMode
                IncludeSubDirsCheckbox.Checked = criteria.IncludeSubDirsChecked
                ' Both on first, so the rule that keeps one of them checked does not undo a value.
                m_CheckBoxShowDir.Checked = True
                m_CheckBoxShowFiles.Checked = True
                ' Saved Dir False and Files True: both start on, Dir goes off while Files is still
                ' on, and then Files stays on.
                m_CheckBoxShowDir.Checked = criteria.CheckBoxShowDir
                m_CheckBoxShowFiles.Checked = criteria.CheckBoxShowFiles
            Catch ex As Exception
                ' Any exception thrown in the Try, whether from opening, deserializing or
                ' assigning a value to a control, is reported with the file path.
                ReportFileError("Error loading search criteria from ", path, ex)
            End Try
        End Sub

        Friend Sub SaveRestrictions(ByVal path As String)
            ' Every control is copied to its own Restrictions property, and LoadRestrictions
            ' assigns the same properties back. A control added to one method needs the matching
            ' line in the other.
            Dim r As New Restrictions()
            r.ContainingChecked = ContainsCheckBox.Checked
            r.AsciiChecked = asciiRadio.Checked
            r.UnicodeChecked = unicodeRadio.Checked
            r.ContainingText = containingTextBox.Text
            r.notContainingChecked = notContainsCheckBox.Checked
            r.notAsciiChecked = notAsciiRadio.Checked
            r.notUnicodeChecked = notUnicodeRadio.Checked
            r.notContainingText = notContainingTextBox.Text
            ' Unit combos are saved by SelectedIndex and the size boxes as raw text, so a value
            ' such as 12abc is saved and restored unchanged.
            r.ComboLargerthan = largerThanUnitComboBox.SelectedIndex
            r.TextBoxLargerthan = largerThanTextBox.Text
            r.ComboSmallerthan = smallerThanUnitComboBox.SelectedIndex
            r.TextBoxSmallerthan = smallerThanTextBox.Text
            r.NewerThanChecked = NewerThanCheckBox.Checked
            ' Dates are saved even when their check box is off, so a reload restores both the flag
            ' and the picked date.
            r.NewerThanDateTime = NewerThanDate.Value
            r.OlderThanChecked = OlderThanCheckBox.Checked
            r.OlderThanDateTime = OlderThanDate.Value
            r.NewerThanCheckedCreated = newerthanCreatedCheckBox.Checked
            r.NewerThanDateTimeCreated = newerthanCreatedDate.Value
            r.OlderThanCheckedCreated = olderthanCreatedCheckBox.Checked
            r.OlderThanDateTimeCreated = olderthanCreatedDate.Value
            r.NewerThanCheckedAccessed = newerthanAccessedCheckBox.Checked
            r.NewerThanDateTimeAccessed = newerthanAccessedDate.Value
            r.OlderThanCheckedAccessed = olderthanAccessedCheckBox.Checked
            r.OlderThanDateTimeAccessed = olderthanAccessedDate.Value
            r.CheckBoxLargerthan = LargerThanCheckBox.Checked
            r.CheckBoxSmallerthan = SmallerCheckBox.Checked
            r.FileExcludeChecked = ExcludeFilesCheckbox.Checked
            r.FolderExcludeChecked = ExcludeFoldersCheckbox.Checked
            r.ComboBox_ExcludeNamePattern = ExcludeFilesComboBox.Text
            r.ExcludeNamePatternMode = ComboBoxExcludeNamePatternMode.SelectedIndex
            r.ComboBox_ExcludeSubFolderPattern = ExcludeFoldersComboBox.Text
            r.ExcludeSubFolderPatternMode = ComboBoxExcludeSubFolderPatternMode.SelectedIndex
            WriteXml(path, r, "restrictions")
        End Sub

        Friend Sub LoadRestrictions(ByVal path As String)
            Try
                ' Deserializing happens before the first assignment, so an unreadable file leaves
                ' every control as it was.
                Dim r As Restrictions = ReadXml(Of Restrictions)(path)
                ContainsCheckBox.Checked = r.ContainingChecked
                asciiRadio.Checked = r.AsciiChecked
                unicodeRadio.Checked = r.UnicodeChecked
                containingTextBox.Text = r.ContainingText
                notContainsCheckBox.Checked = r.notContainingChecked
                notAsciiRadio.Checked = r.notAsciiChecked
                notUnicodeRadio.Checked = r.notUnicodeChecked
                notContainingTextBox.Text = r.notContainingText
                largerThanUnitComboBox.SelectedIndex = r.ComboLargerthan
                largerThanTextBox.Text = r.TextBoxLargerthan
                smallerThanUnitComboBox.SelectedIndex = r.ComboSmallerthan
                smallerThanTextBox.Text = r.TextBoxSmallerthan
                NewerThanCheckBox.Checked = r.NewerThanChecked
                NewerThanDate.Value = r.NewerThanDateTime
                OlderThanCheckBox.Checked = r.OlderThanChecked
                OlderThanDate.Value = r.OlderThanDateTime
                newerthanCreatedCheckBox.Checked = r.NewerThanCheckedCreated
                newerthanCreatedDate.Value = r.NewerThanDateTimeCreated
                olderthanCreatedCheckBox.Checked = r.OlderThanCheckedCreated
                olderthanCreatedDate.Value = r.OlderThanDateTimeCreated
                newerthanAccessedCheckBox.Checked = r.NewerThanCheckedAccessed
                newerthanAccessedDate.Value = r.NewerThanDateTimeAccessed
                olderthanAccessedCheckBox.Checked = r.OlderThanCheckedAccessed
                olderthanAccessedDate.Value = r.OlderThanDateTimeAccessed
                LargerThanCheckBox.Checked = r.CheckBoxLargerthan
                SmallerCheckBox.Checked = r.CheckBoxSmallerthan
                ExcludeFilesCheckbox.Checked = r.FileExcludeChecked
                ExcludeFoldersCheckbox.Checked = r.FolderExcludeChecked
                ExcludeFilesComboBox.Text = r.ComboBox_ExcludeNamePattern
                ComboBoxExcludeNamePatternMode.SelectedIndex = r.ExcludeNamePatternMode
                ExcludeFoldersComboBox.Text = r.ComboBox_ExcludeSubFolderPattern
                ComboBoxExcludeSubFolderPatternMode.SelectedIndex = r.ExcludeSubFolderPatternMode
            Catch ex As Exception
                ' Reported the same way as a LoadSearchCriteria failure, with the restrictions
                ' wording in the message.
                ReportFileError("Error loading restrictions from ", path, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Shared and generic, with the serializer built for T, so a file whose content does not
        ''' fit T throws here and the callers catch it. FileMode.Open requires the file to exist
        ''' already.
        ''' </summary>
        Private Shared Function ReadXml(Of T)(ByVal path As String) As T
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                Return CType(New XmlSerializer(GetType(T)).Deserialize(stream), T)
            End Using
        End Function

        ''' <summary>
        ''' Unlike ReadXml, this method catches its own errors, so callers never see an exception
        ''' from a failed save.
        ''' </summary>
        Private Sub WriteXml(ByVal path As String, ByVal data As Object, ByVal what As String)
            Try
                ' FileMode.Create replaces an existing file of that name.
                Using stream As New FileStream(path, FileMode.Create)
                    ' The serializer type comes from the runtime type of data, so this one method
                    ' writes both SearchCriteria and Restrictions.
                    Dim serializer As New XmlSerializer(data.GetType())
                    serializer.Serialize(stream, data)
                End Using
            Catch ex As Exception
                ReportFileError("Error saving " & what & " to ", path, ex)
            End Try
        End Sub

        Private Shared Sub ReportFileError(ByVal prefix As String, ByVal path As String, ByVal ex As Exception)
            ' XmlSerializer wraps the reason ("unexpected element", "bad number") in its own error.
            Dim reason As String = ex.Message
            ' Only one inner level is added, joined to the outer message with a space.
            If ex.InnerException IsNot Nothing Then reason &= " " & ex.InnerException.Message
            ' vbLf puts the reason on its own line below the path.
            MessageBox.Show(prefix & path & ":" & vbLf & reason, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The log title is the prefix without its trailing space, so "Error loading
            ' restrictions from " becomes "Error loading restrictions from".
            ErrorLogger.WriteEntry(Now, prefix.Trim(), path & ": " & reason, "Error", "MainForm.Tools")
        End Sub

        ''' <summary>
        ''' Runs on Shown, so the form is already visible when criteria files load or a /startnow
        ''' search begins.
        ''' </summary>
        Private Sub OnFormShown(ByVal sender As Object, ByVal e As EventArgs)
            ' Only the program's own command line: a host that creates the form (a test runner)
            ' has arguments of its own.
            If Reflection.Assembly.GetEntryAssembly() IsNot GetType(MainForm).Assembly Then Return
            ' Skip(1) drops element 0 of GetCommandLineArgs, the program path, so only the user's
            ' arguments are parsed.
            ProcessCommandLine(Environment.GetCommandLineArgs().Skip(1).ToArray())
        End Sub

        ''' <summary>
        ''' The command line as CommandLineUsageForm documents it. /register or /unregister as the
        ''' only argument does that and closes the program (with other arguments they are
        ''' ignored). An existing folder becomes a search folder; other arguments, unknown
        ''' options and bad values are ignored. Names are case-insensitive and the order does not
        ''' matter: the two files load first, then the single options override them, then the
        ''' folders replace the loaded ones, /alldrivers adds the drives and /startnow searches.
        ''' An on/off value may also come as the next argument ("/searchfiles: on").
        ''' </summary>
        Friend Sub ProcessCommandLine(ByVal args As String())
            If args Is Nothing OrElse args.Length = 0 Then Return
            ' Trim and ToLowerInvariant make " /REGISTER" match as well.
            If args.Length = 1 AndAlso args(0).Trim().ToLowerInvariant() = "/register" Then
                RegisterExplorerMenu(Me, EventArgs.Empty)
                ' Close comes straight after the registration, and nothing else is processed.
                Close()
                Return
            End If
            If args.Length = 1 AndAlso args(0).Trim().ToLowerInvariant() = "/unregister" Then
                UnregisterExplorerMenu(Me, EventArgs.Empty)
                Close()
                Return
            End If

            ' Everything is collected first and applied below in a fixed order, which is why
            ' argument order does not matter.
            Dim folders As New List(Of String)()
            Dim values As New Dictionary(Of String, String)()
            Dim allDrives As Boolean = False
            Dim startNow As Boolean = False
            Dim i As Integer = 0
            While i < args.Length
                Dim arg As String = args(i)
                ' colon > 0 treats a leading colon as no colon. A drive path such as C:\Data gives
                ' the name "c:", which matches no option and reaches Case Else, where the whole
                ' argument is tested as a folder.
                Dim colon As Integer = arg.IndexOf(":"c)
                ' The name keeps its colon, so /NamePattern:*.TXT gives "/namepattern:" and the
                ' value "*.TXT". Only the name is lowered, so values keep their case.
                Dim name As String = If(colon > 0, arg.Substring(0, colon + 1), arg).Trim().ToLowerInvariant()
                Dim value As String = If(colon > 0, arg.Substring(colon + 1), "")
                Select Case name
                    Case "/alldrivers"
                        allDrives = True
                    Case "/startnow"
                        startNow = True
                    Case "/namepattern:", "/searchmode:", "/loadsearchcriteria:", "/loadrestrictions:"
                        ' Repeating an option overwrites its earlier value, so the last one wins.
                        values(name) = value
                    Case "/searchfolders:", "/searchfiles:", "/insubfolders:"
                        ' The next argument is taken only when this value is blank and that
                        ' argument is on or off. Otherwise the next argument is parsed on its own
                        ' in the next pass.
                        If value.Trim() = "" AndAlso i + 1 < args.Length AndAlso OnOff(args(i + 1)).HasValue Then
                            i += 1
                            value = args(i)
                        End If
                        values(name) = value
                    Case Else
                        ' Arguments that are neither options nor existing folders are dropped
                        ' without a message.
                        If Directory.Exists(arg) Then folders.Add(arg)
                End Select
                i += 1
            End While

            ' Files load before the single options, so /namepattern: or an on/off option overrides
            ' what a file set.
            If values.ContainsKey("/loadsearchcriteria:") Then LoadSearchCriteria(values("/loadsearchcriteria:"))
            If values.ContainsKey("/loadrestrictions:") Then LoadRestrictions(values("/loadrestrictions:"))
            If values.ContainsKey("/namepattern:") Then SearchPatternComboBox.Text = values("/namepattern:")
            If values.ContainsKey("/searchmode:") Then
                ' The word's position in the array is the mode index, so regex gives 2. An unknown
                ' word gives -1 and leaves the mode unchanged.
                Dim mode As Integer = Array.IndexOf(New String() {"simple", "exact", "regex"}, values("/searchmode:").Trim().ToLowerInvariant())
                If mode >= 0 Then ComboBoxExtendedSearchPatternMode.SelectedIndex = mode
            End If
            Dim boxes As New Dictionary(Of String, CheckBox) From {
                {"/searchfolders:", m_CheckBoxShowDir}, {"/searchfiles:", m_CheckBoxShowFiles}, {"/insubfolders:", IncludeSubDirsCheckbox}}
            For Each pair As KeyValuePair(Of String, CheckBox) In boxes
                ' A value other than on or off leaves the check box as it is.
                If values.ContainsKey(pair.Key) AndAlso OnOff(values(pair.Key)).HasValue Then
                    pair.Value.Checked = OnOff(values(pair.Key)).Value
                End If
            Next

            If folders.Count > 0 Then
                ' Folders named on the command line replace those from a criteria file, but only
                ' when at least one was given.
                folderList.Items.Clear()
                For Each folder As String In folders
                    AddSearchFolder(folder)
                Next
            End If
            If allDrives Then
                For Each drive As DriveInfo In DriveInfo.GetDrives()
                    ' Drives that are not ready, such as an empty removable drive, are skipped.
                    If drive.IsReady Then AddSearchFolder(drive.RootDirectory.FullName)
                Next
            End If
            ' The search starts last, after every setting above is in place.
            If startNow Then OnStartSearchClick(Me, EventArgs.Empty)
        End Sub

        Private Shared Function OnOff(ByVal text As String) As Boolean?
            ' Case and surrounding spaces are ignored, so " ON " gives True. Any other word gives
            ' Nothing, which callers treat as not an on/off value.
            Select Case text.Trim().ToLowerInvariant()
                Case "on"
                    Return True
                Case "off"
                    Return False
            End Select
            Return Nothing
        End Function
    End Class
End Namespace
