' Load clears the results list, sizes the progress bar to the item count and starts a worker
' thread. All state between that worker and the UI lives in the shared static fields. The timer
' polls the worker's counter to refresh progress, rate and time estimates, and closes the form
' once IsWorking drops to False. Closing sets StopRequested and waits for the worker, which checks
' that flag only before each item.
Imports System.IO
Imports System.Threading

Namespace ___codefort
    ''' <summary>
    ''' Deletes the shared Items list on a worker thread and collects the successes in DeletedItems.
    ''' DeleteFiles False passes each path to ShellFileOperation.DeleteObject. DeleteFiles True
    ''' deletes directly and offers a retry on errors.
    ''' </summary>
    Public NotInheritable Class DeleteForm
        ''' <summary>
        ''' Shared by every instance and replaced by reference in SetItems, so it must be set before
        ''' the form loads, since Load and the worker both read it.
        ''' </summary>
        Public Shared Items As New List(Of CSearcher.ResultInfo)
        Public Shared DeletedItems As New List(Of CSearcher.ResultInfo)
        Public Shared SilentMode As Boolean = False
        Public Shared DeleteFiles As Boolean = False

        Public Shared StopRequested As Boolean = False
        Public Shared IsWorking As Boolean = False
        ''' <summary>
        ''' Index of the next item to process. It also advances for failed items, so it doubles as
        ''' the progress count the timer reads.
        ''' </summary>
        Private Shared _objectsDeleted As Integer
        ''' <summary>
        ''' Value of _objectsDeleted at the previous timer tick, used only for the rate shown.
        ''' </summary>
        Private Shared _previousobjectsDeleted As Integer
        Public Shared Stopwatch As System.Diagnostics.Stopwatch

        Public Sub New()
            InitializeComponent()
        End Sub

        Public Sub SetItems(ByVal res As List(Of CSearcher.ResultInfo))
            Items = res
        End Sub

        Private Sub FormDelete_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            Me.Icon = CSearcher.Properties.Resources.MainIcon
            Me.gradientPanel1.PaintGradientColor = Color.FromArgb(220, 230, 240)
            Me.gradientPanel1.PaintBorderColor = Color.FromArgb(0, 40, 90)

            ' A new list on each load, so after closing DeletedItems holds only this run's
            ' successes.
            DeletedItems = New List(Of CSearcher.ResultInfo)

            Me.label_BigDelete.Text = "Deleting " & Items.Count & " objects"
            Me.timer1.Enabled = True
            StopRequested = False
            Me.statusProgressBarHN1.Maximum = Items.Count
            Dim th As New Thread(AddressOf DeleteItems)
            th.Start()


        End Sub

        Private Shared Sub DeleteItems()
            IsWorking = True

            Stopwatch = System.Diagnostics.Stopwatch.StartNew()

            If Not DeleteFiles Then
                _objectsDeleted = 0
                While _objectsDeleted < Items.Count
                    If StopRequested Then
                        IsWorking = False
                        Return
                    End If
                    Dim obj As CSearcher.ResultInfo = Items(_objectsDeleted)

                    Try
                        If SilentMode Then
                            ' FOF_SILENT hides the shell's progress display and FOF_NOCONFIRMATION
                            ' skips its prompts. Only a True return records the item; an exception
                            ' is swallowed and leaves it unrecorded.
                            If ShellFileOperation.DeleteObject(obj.Path, ShellFileOperation.FileOperationFlags.FOF_SILENT Or ShellFileOperation.FileOperationFlags.FOF_NOCONFIRMATION) Then
                                DeletedItems.Add(obj)
                            End If
                        Else
                            If ShellFileOperation.DeleteObject(obj.Path, ShellFileOperation.FileOperationFlags.FOF_NOCONFIRMATION) Then
                                DeletedItems.Add(obj)
                            End If
                        End If
                    Catch
                    End Try
                    _objectsDeleted += 1
                End While
            Else
                _objectsDeleted = 0
                While _objectsDeleted < Items.Count
                    If StopRequested Then
                        IsWorking = False
                        Return
                    End If
                    Dim obj As CSearcher.ResultInfo = Items(_objectsDeleted)
                    Dim retry As Boolean = True
                    ' The loop repeats while the user answers Yes to the retry prompt.
                    While retry
                        Try
                            ' A Size of -1 marks a directory, which is removed recursively with
                            ' its contents; anything else goes through FileDeleter.
                            If obj.Size = -1 Then
                                Directory.Delete(obj.Path, True)
                            Else
                                If Not FileDeleter.DeleteFile(obj.Path) Then
                                    ' A False return becomes an exception so it reaches the same
                                    ' retry prompt as a thrown error.
                                    Throw New SystemException(" Could not delete " & obj.Path)
                                End If
                            End If

                            ' Reached only on success, which ends the retry loop and records the
                            ' item.
                            retry = False
                            DeletedItems.Add(obj)
                        Catch ee As Exception
                            ' In silent mode an error gives up on the item at once; otherwise the
                            ' loop repeats only on Yes. StopRequested is not checked inside this
                            ' loop, so a stop waits until the item succeeds or the user answers
                            ' No.
                            If SilentMode = False Then
                                Dim dr As DialogResult = MessageBox.Show("Error:" & ee.Message & Environment.NewLine & Environment.NewLine & "Retry?", "Error deleting", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                                If dr = Windows.Forms.DialogResult.Yes Then
                                    retry = True
                                End If
                                If dr = Windows.Forms.DialogResult.No Then
                                    retry = False
                                End If
                            Else
                                retry = False
                            End If
                        End Try
                    End While
                    _objectsDeleted += 1
                End While
            End If

            Stopwatch.Stop()

            IsWorking = False
        End Sub

        Private Sub FormDelete_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
            Dim maxWaitTime As Integer = 0
            ' Sets StopRequested and polls up to 100 times at 100 ms, so closing blocks for at
            ' most about ten seconds while the current item finishes.
            While (IsWorking = True AndAlso maxWaitTime < 100)
                StopRequested = True
                Thread.Sleep(100)
                maxWaitTime += 1
            End While
        End Sub

        Private Sub timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer1.Tick
            If IsWorking = False Then
                Me.Close()
                Return
            End If

            Me.statusProgressBarHN1.Value = _objectsDeleted
            ' Percent of items processed, by integer division: 7 of 20 gives 700 \ 20 = 35%.
            Me.statusProgressBarHN1.Text = ((_objectsDeleted * 100) \ statusProgressBarHN1.Maximum).ToString & "%"
            ' The rate multiplies the items processed since the previous tick by 3; for example, 4
            ' more since then shows 12 objects/sec.
            Me.label_objsDeleted.Text = "Objects deleted: " & _objectsDeleted.ToString & " (" & (_objectsDeleted - _previousobjectsDeleted) * 3 & " objects/sec)"
            Me.label_objsRemaining.Text = "Objects remaining: " & (Items.Count - _objectsDeleted).ToString

            Me.label_Timeelapsed.Text = "Time elapsed: " & String.Format("{0:D2}:{1:D2}:{2:D2}", Stopwatch.Elapsed.Hours, Stopwatch.Elapsed.Minutes, Stopwatch.Elapsed.Seconds)
            If _objectsDeleted > 0 Then
                ' Projects total seconds as items × elapsed ÷ processed, then subtracts elapsed.
                ' For example, 100 items, 20 s elapsed and 40 processed give 50 s total and 30 s
                ' remaining. Convert.ToInt32 rounds the elapsed seconds to a whole number.
                Dim val As Long = CLng(statusProgressBarHN1.Maximum) * Convert.ToInt32(Stopwatch.Elapsed.TotalSeconds) \ _objectsDeleted
                Dim remaining As New TimeSpan(0, 0, val - Convert.ToInt32(Stopwatch.Elapsed.TotalSeconds))
                Me.label_Timeremaining.Text = "Time remaining: " & String.Format("{0:D2}:{1:D2}:{2:D2}", remaining.Hours, remaining.Minutes, remaining.Seconds)
            End If
            ' Saved after use so the next tick's rate counts only new progress.
            _previousobjectsDeleted = _objectsDeleted
        End Sub


        Private Sub buttonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonClose.Click
        End Sub

    End Class
End Namespace
