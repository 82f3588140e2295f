Imports System.Net
Imports ___codefort

Public Class ToolsTests
    Implements IDisposable

    Private ReadOnly _support As New TestSupport()
    Private ReadOnly _form As New MainForm()
    ''' <summary>
    ''' ServeOnce fills this with the text of the last HTTP request it received.
    ''' </summary>
    Private _request As String = ""

    Public Sub New()
        _form.Show()
    End Sub

    ''' <summary>
    ''' This presses the first button with exactly this text; First throws if there is none.
    ''' </summary>
    Private Shared Sub ClickButton(ByVal dlg As Form, ByVal text As String)
        dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Sub

    ''' <summary>
    ''' Types the pattern into the helper that the button opens, over a test string, and returns
    ''' the matches it lists before pressing Add or Replace.
    ''' </summary>
    Private Function UseRegexHelper(ByVal opener As Button, ByVal pattern As String, ByVal buttonText As String) As String
        Dim listed As String = ""
        _support.OnDialog = Sub(d)
                                ' In "a12.txt b.txt a3.log", a\d+ matches "a12" at index 0 and
                                ' "a3" at index 14 (7 + 1 + 5 + 1).
                                d.Controls.Find("richTextBox_teststring", True)(0).Text = "a12.txt b.txt a3.log"
                                CType(d, RegexPatternsForm)._regexTextBox.Text = pattern
                                ' The results are read before any button is pressed, so the helper
                                ' must list matches as soon as the pattern text changes.
                                listed = d.Controls.Find("richTextBox_results", True)(0).Text
                                ClickButton(d, buttonText)
                            End Sub
        ' The helper opens as a modal dialog. TestSupport's timer passes it to OnDialog once, and
        ' pressing the button closes it.
        opener.PerformClick()
        Return listed
    End Function

    <Fact>
    Public Sub RegexHelperListsMatchesAddAppendsWithABarAndReplaceReplacesTheBoxOfItsButton()
        _form.SearchPatternComboBox.Text = "*.txt"
        ' Add joins the pattern onto the existing text with a bar, giving "*.txt|a\d+".
        Dim listed As String = UseRegexHelper(_form.buttonRegexPattern, "a\d+", "Add")
        Assert.Contains("a12 found at positions 0", listed)
        Assert.Contains("a3 found at positions 14", listed)

        _form.ExcludeFilesCheckbox.Checked = True
        _form.ExcludeFoldersCheckbox.Checked = True
        ' With the exclude box empty, Add leaves just "tmp$", with no leading bar.
        UseRegexHelper(_form.buttonRegexExcludeFiles, "tmp$", "Add")
        _form.ExcludeFoldersComboBox.Text = "old"
        ' Replace discards "old" in the folder box.
        UseRegexHelper(_form.buttonRegexExcludeFolders, "new", "Replace")
        Assert.Equal({"*.txt|a\d+", "tmp$", "new"}, {_form.SearchPatternComboBox.Text, _form.ExcludeFilesComboBox.Text, _form.ExcludeFoldersComboBox.Text})
    End Sub

    ''' <summary>
    ''' A one-request HTTP proxy standing in for the update server.
    ''' </summary>
    Private Sub ServeOnce(ByVal server As Sockets.TcpListener, ByVal body As String)
        ' The request is reset so that each serving records only its own request.
        _request = ""
        ' This accepts one connection and reads until the blank line that ends the headers, or
        ' until the client closes. It then writes an HTTP/1.0 reply with Connection: close and
        ' Content-Length; body.Length equals its byte count because the body is ASCII.
        Using client As Sockets.TcpClient = server.AcceptTcpClient(), stream As Sockets.NetworkStream = client.GetStream()
            Dim buffer(4095) As Byte
            Dim count As Integer = 1
            ' count starts at 1 so that the loop reads at least once.
            While count > 0 AndAlso Not _request.Contains(vbCrLf & vbCrLf)
                count = stream.Read(buffer, 0, buffer.Length)
                _request &= Text.Encoding.ASCII.GetString(buffer, 0, count)
            End While
            Dim reply As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Connection: close" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf & body)
            stream.Write(reply, 0, reply.Length)
        End Using
    End Sub

    <Fact>
    Public Sub CheckForUpdatesShowsTheServedVersionYesOpensTheSiteAndNoServerIsReported()
        ' Port 0 lets the system choose a free port, which is read back from LocalEndpoint below.
        Dim server As New Sockets.TcpListener(IPAddress.Loopback, 0)
        server.Start()
        ' As a background thread, a serving that is never connected does not keep the test process
        ' alive.
        Dim serving As New Threading.Thread(Sub() ServeOnce(server, "9.8.7" & vbLf & "Faster search")) With {.IsBackground = True}
        serving.Start()
        ' Routing the default proxy to the listener sends the program's request there, with the
        ' absolute URL on the request line. The Finally block restores the old proxy.
        Dim oldProxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(server.LocalEndpoint, IPEndPoint).Port)
        Try
            Dim shown As String = ""
            _support.OnDialog = Sub(d)
                                    ' shown collects the dialog's visible texts. The answer
                                    ' presses Yes only when a Yes button is visible, and No
                                    ' otherwise.
                                    shown = String.Join(" ", d.Controls.Cast(Of Control)().Where(Function(c) c.Visible).Select(Function(c) c.Text))
                                    ClickButton(d, If(shown.Contains("Yes"), "Yes", "No"))
                                End Sub
            _form.updatesMenuItem.PerformClick()
            Assert.StartsWith("GET http://updates.example/Repository/csearcher/lastversion.txt", _request)
            Assert.Contains("version: 9.8.7", shown)
            Assert.Contains("-> Faster search", shown)
            ' Mono 6.8 hands no URL to xdg-open, so there the attempt ends in the reported error.
            Dim site As String = "http://updates.example/Repository/csearcher/"
            Dim log As String = Path.Combine(_support.Root, "stubs.log")
            ' Either result counts as an attempt to open the site: a recorded error starting with
            ' "Error opening" and the site, or the site written to the stub log that TestSupport
            ' names through CSEARCHER_STUB_LOG.
            Assert.True(TestSupport.WaitFor(Function() _support.Messages.Any(Function(m) m.StartsWith("Error opening " & site)) OrElse
                                                 (File.Exists(log) AndAlso File.ReadAllText(log).Contains(site))))

            ' The installed version itself is not offered as newer, and there is no Yes.
            Dim installed As String = GetType(UpdateDialog).Assembly.GetName().Version.ToString()
            ' The same listener serves a second time, so the first request must have finished.
            serving = New Threading.Thread(Sub() ServeOnce(server, installed & vbLf & "Old notes")) With {.IsBackground = True}
            serving.Start()
            _form.updatesMenuItem.PerformClick()
            Assert.Contains("up to date, version: " & installed, shown)
            Assert.DoesNotContain("Yes", shown)

            ' Without a server the dialog warns while it loads, so "No" is pressed until it closes.
            server.Stop()
            ' OnDialog is cleared because TestSupport would otherwise call the earlier answer once
            ' for the new dialog.
            _support.OnDialog = Nothing
            Using answering As New Timer() With {.Interval = 50}
                ' Each tick presses No on every open UpdateDialog until it closes. TestSupport
                ' closes and records the warning message box in between.
                AddHandler answering.Tick, Sub() Application.OpenForms.OfType(Of UpdateDialog)().ToList().ForEach(Sub(d) ClickButton(d, "No"))
                answering.Start()
                _form.updatesMenuItem.PerformClick()
            End Using
            Assert.Contains(_support.Messages, Function(m) m.Contains("Error connecting to remote server!"))
        Finally
            WebRequest.DefaultWebProxy = oldProxy
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub CommandLineSetsTheSearchAndStartNowRunsIt()
        ' tree is the folder of a.txt. The directory named d.txt below checks that folders also
        ' match name patterns.
        Dim tree As String = Path.GetDirectoryName(_support.MakeFile("tree/a.txt"))
        _support.MakeFile("tree/b.log")
        _support.MakeFile("tree/sub/c.txt")
        Directory.CreateDirectory(Path.Combine(tree, "d.txt"))
        ' run feeds the arguments to ProcessCommandLine, waits until the search has ended, and
        ' returns the shown names sorted.
        Dim run As Func(Of String(), List(Of String)) = Function(args)
                                                            _form.ProcessCommandLine(args)
                                                            Assert.True(TestSupport.WaitFor(Function() _form.PlayPauseSearchButton.Enabled))
                                                            Return TestSupport.ShownNames(_form)
                                                        End Function
        ' Files under sub are searched, and the folder d.txt matches "*.txt" as well.
        Assert.Equal({"a.txt", "c.txt", "d.txt"}, run({tree, "/namepattern:*.txt", "/startnow"}))
        ' The option name matches regardless of case. The "*.txt" pattern set by the previous run
        ' still applies, and /startnow placed before the folder still searches it, leaving just
        ' the folder d.txt.
        Assert.Equal({"d.txt"}, run({"/startnow", "/SearchFiles:OFF", tree}))
        ' An option's value can be the next argument ("/searchfiles:" followed by "on"). With
        ' subfolders off, only a.txt and b.log match ^[ab]\.
        Assert.Equal({"a.txt", "b.log"}, run({tree, "/searchmode:regex", "/namepattern:^[ab]\.", "/searchfiles:", "on", "/insubfolders:off", "/startnow"}))
        ' After three runs that each name tree, the folder list holds it exactly once.
        Assert.Equal({tree}, _form.folderList.Items.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub CommandLineRulesIgnoreUnknownOptionsBadValuesAndRegisterWithOthers()
        ' Worked case: /bogus is ignored; EXACT selects mode index 1; /SEARCHFOLDERS:Off hides
        ' folders; "/insubfolders:" takes "OFF" as its value; /register keeps the window visible;
        ' "maybe" leaves files on; and /alldrivers adds "/". No message box is shown for any of
        ' them.
        _form.ProcessCommandLine({"/bogus", "/searchmode:EXACT", "/SEARCHFOLDERS:Off", "/insubfolders:", "OFF", "/register",
                                  "/searchfiles:maybe", Path.Combine(_support.Root, "missing"), "/alldrivers"})
        Assert.Equal(New Object() {1, False, False, True, True, 0},
                     {_form.ComboBoxExtendedSearchPatternMode.SelectedIndex, _form.m_CheckBoxShowDir.Checked, _form.IncludeSubDirsCheckbox.Checked, _form.m_CheckBoxShowFiles.Checked, _form.Visible, _support.Messages.Count})
        Assert.Contains("/", _form.folderList.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub CriteriaAndRestrictionsSavedFromOneWindowLoadIntoAnotherAndABadFileChangesNothing()
        _form.SearchPatternComboBox.Text = "*.cs|*.vb"
        _form.folderList.Items.AddRange({_support.Root, "/tmp"})
        _form.ComboBoxExtendedSearchPatternMode.SelectedIndex = 2
        _form.IncludeSubDirsCheckbox.Checked = False
        _form.m_CheckBoxShowDir.Checked = False
        _form.ContainsCheckBox.Checked = True
        _form.containingTextBox.Text = "needle"
        _form.unicodeRadio.Checked = True
        _form.LargerThanCheckBox.Checked = True
        _form.largerThanTextBox.Text = "10"
        _form.largerThanUnitComboBox.SelectedIndex = 1
        _form.olderthanAccessedCheckBox.Checked = True
        _form.olderthanAccessedDate.Value = New Date(2020, 5, 6, 7, 8, 9)
        _form.ExcludeFoldersCheckbox.Checked = True
        _form.ExcludeFoldersComboBox.Text = "obj"
        _form.ComboBoxExcludeSubFolderPatternMode.SelectedIndex = 1
        ' c1 and r1 are saved from this form, and c2 and r2 from the other window for comparison.
        Dim files As String() = {"c1.xml", "r1.xml", "c2.xml", "r2.xml"}.Select(Function(f) Path.Combine(_support.Root, f)).ToArray()
        _form.SaveSearchCriteria(files(0))
        _form.SaveRestrictions(files(1))

        Using other As New MainForm()
            ' sameAsSaved saves the other window's state again and compares the file texts, so any
            ' difference in criteria or restrictions makes it false.
            Dim sameAsSaved As Func(Of Boolean) = Function()
                                                      other.SaveSearchCriteria(files(2))
                                                      other.SaveRestrictions(files(3))
                                                      Return File.ReadAllText(files(0)) = File.ReadAllText(files(2)) AndAlso File.ReadAllText(files(1)) = File.ReadAllText(files(3))
                                                  End Function
            other.Show()
            ' Option names match regardless of case, and the path follows the colon in the same
            ' argument.
            other.ProcessCommandLine({"/LoadRestrictions:" & files(1), "/loadsearchcriteria:" & files(0)})
            Assert.True(sameAsSaved())

            ' A criteria file given as restrictions fails, and a missing criteria file fails too.
            ' That gives exactly two messages, and the other window's settings stay as they were
            ' loaded.
            other.LoadRestrictions(files(0))
            other.LoadSearchCriteria(Path.Combine(_support.Root, "missing.xml"))
            Assert.Equal(2, _support.Messages.Count)
            Assert.Contains("Error loading restrictions from " & files(0), _support.Messages(0))
            Assert.True(sameAsSaved())
            other.Close()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Close()
        _support.Dispose()
    End Sub
End Class
