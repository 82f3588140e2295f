Imports ___codefort

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets its own settings folder and scratch folder, and answers the message boxes the
''' program shows by closing them, recording their text.
''' </summary>
Public Class TestSupport
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "csearcher-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents _dialogTimer As New Timer() With {.Interval = 50}

    Public Sub New()
        Directory.CreateDirectory(Root)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"))
        Environment.SetEnvironmentVariable("CSEARCHER_STUB_LOG", Path.Combine(Root, "stubs.log"))
        _dialogTimer.Start()
    End Sub

    ''' <summary>
    ''' Closes every open dialog that is not a main window, as a user answering it would.
    ''' </summary>
    Private Sub CloseDialogs(sender As Object, e As EventArgs) Handles _dialogTimer.Tick
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not open.Modal OrElse Not open.Visible Then Continue For
            If open.GetType().Name.Contains("MessageBox") Then
                ' Mono's message box draws its text itself and keeps it in this field.
                Messages.Add(CStr(open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(open)))
                open.DialogResult = If(AnswerYes, DialogResult.Yes, DialogResult.No)
            ElseIf OnDialog IsNot Nothing AndAlso Not Answered.Contains(open) Then
                Answered.Add(open)
                OnDialog(open)
            ElseIf TypeOf open Is FolderPickerForm Then
                open.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Public AnswerYes As Boolean
    ''' <summary>
    ''' Called once for each other modal dialog, to answer it as the test's user would.
    ''' </summary>
    Public OnDialog As Action(Of Form)
    Private ReadOnly Answered As New HashSet(Of Form)

    Public Function MakeFile(relative As String, Optional content As String = "") As String
        Dim full As String = Path.Combine(Root, relative)
        Directory.CreateDirectory(Path.GetDirectoryName(full))
        File.WriteAllText(full, content)
        Return full
    End Function

    ''' <summary>
    ''' Pumps messages until the condition holds or the time runs out.
    ''' </summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        While Not condition()
            If Date.Now > limit Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    ''' <summary>
    ''' Starts a search of the folders through the Search button and waits for its end.
    ''' </summary>
    Public Shared Sub Search(form As MainForm, pattern As String, ParamArray folders As String())
        form.folderList.Items.Clear()
        form.folderList.Items.AddRange(folders)
        form.SearchPatternComboBox.Text = pattern
        form.PlayPauseSearchButton.PerformClick()
        Assert.True(WaitFor(Function() form.PlayPauseSearchButton.Enabled), "search did not end")
    End Sub

    Public Shared Sub SelectNames(form As MainForm, ParamArray names As String())
        form.olvSearchResults.SelectObjects(SearchWorker.Results.Where(Function(r) names.Contains(r.Name)).ToList())
    End Sub

    Public Shared Function ShownNames(form As MainForm) As List(Of String)
        Dim names As New List(Of String)
        For i As Integer = 0 To form.olvSearchResults.Items.Count - 1
            names.Add(CType(form.olvSearchResults.GetModelObject(i), CSearcher.ResultInfo).Name)
        Next
        names.Sort()
        Return names
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _dialogTimer.Stop()
        Try
            Directory.Delete(Root, True)
        Catch
        End Try
    End Sub
End Class

Public Module FormHandlers
    ''' <summary>
    ''' Runs one of the form's menu handlers, as the right-click menu entry the form builds does.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub CallHandler(form As Form, name As String)
        form.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub
End Module
