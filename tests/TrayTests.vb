Imports ___codefort

Public Class TrayTests
    Implements IDisposable

    ''' <summary>
    ''' Its Root folder holds the stubs.log that the hotkey test reads, and it is disposed after the
    ''' window manager is killed.
    ''' </summary>
    Private ReadOnly _support As New TestSupport()
    Private ReadOnly _windowManager As Process

    ''' <summary>
    ''' Xvfb alone has no window manager, and without one a window cannot be minimized.
    ''' </summary>
    Public Sub New()
        ' UseShellExecute is off so the returned Process can be killed in Dispose.
        _windowManager = Process.Start(New ProcessStartInfo("openbox") With {.UseShellExecute = False})
        ' A fixed one-second pause gives the window manager time to start, because nothing checks
        ' that it is ready.
        Threading.Thread.Sleep(1000)
    End Sub

    <Fact>
    Public Sub MinimizingHidesIntoTheTrayAndRestoringBringsTheWindowBack()
        Dim form As New MainForm()
        form.Show()
        form.WindowState = FormWindowState.Minimized
        TestSupport.WaitFor(Function() Not form.Visible, 5)
        Assert.False(form.Visible)
        Assert.True(form.trayIcon.Visible)
        ' Item 0 of the tray menu restores the window, and item 1 is used below to leave.
        form.trayIcon.ContextMenuStrip.Items(0).PerformClick()
        Assert.True(form.Visible)
        Assert.False(form.trayIcon.Visible)
        Assert.Equal(FormWindowState.Normal, form.WindowState)

        form.alwaysOnTopCheckBox.Checked = True
        Assert.True(form.TopMost)

        form.WindowState = FormWindowState.Minimized
        TestSupport.WaitFor(Function() Not form.Visible, 5)
        form.trayIcon.ContextMenuStrip.Items(1).PerformClick()
        ' Either result passes, because leaving may dispose the form or only hide it.
        Assert.True(form.IsDisposed OrElse Not form.Visible)
        Assert.False(form.trayIcon.Visible)
        ' Leaving through the tray menu must have written the settings file.
        Assert.True(File.Exists(CSearcher.SettingsStore.SettingsFile))
    End Sub

    <Fact>
    Public Sub AHotkeyFromTheConfigurationRegistersAndItsMessageRestoresTheWindow()
        Dim config As New CSearcher.XMLConfiguration()
        config.Hotkey_NoHotkey = False
        config.Hotkey_CtrlKey = True
        config.Hotkey_ShiftKey = True
        config.Hotkey_KeyType = 1
        config.Hotkey_KeyCode = 5
        ' The settings are saved before the form is built so the new form picks up the hotkey.
        CSearcher.SettingsStore.SaveSettings(config)
        Dim form As New MainForm()
        form.Show()
        Dim shownHandle As IntPtr = form.Handle
        form.WindowState = FormWindowState.Minimized
        TestSupport.WaitFor(Function() Not form.Visible, 5)
        Assert.False(form.Visible)
        ' Minimizing gives the form a new handle, so the hotkey has to be registered again against
        ' it.
        Assert.NotEqual(shownHandle, form.Handle)
        Assert.Equal("RegisterHotKey 0x" & form.Handle.ToString("x") & " ", File.ReadAllLines(Path.Combine(_support.Root, "stubs.log")).Last())
        Dim hotkey As Message = Message.Create(form.Handle, &H312, IntPtr.Zero, New IntPtr(&H460006))
        ' WndProc is protected, so reflection delivers the WM_HOTKEY message (&H312) without a
        ' real keypress.
        GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {hotkey})
        Assert.True(form.Visible)
        Assert.Equal(FormWindowState.Normal, form.WindowState)
        form.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The window manager is killed before the support files are disposed.
        _windowManager.Kill()
        _support.Dispose()
    End Sub
End Class
