' Computes an MD5 hash for each file in the shared Results list on a worker thread. It writes the
' hex string to each item's MD5 and appends it to ComputedHashes in list order. Load resets the
' shared counters, sizes the overall bar in whole MiB and starts HashResults, which calls
' ComputeMd5 for each item. The worker publishes the current file name, sizes and byte counts in
' static fields, and the timer reads them to drive two progress bars and the estimates, closing
' the form when IsWorking falls to False. Closing sets StopRequested, which the worker checks
' before each file and before each 1 MiB block.
Imports System.IO
Imports System.Threading

Namespace ___codefort
    Public NotInheritable Class MD5CheckForm
        Public Shared Results As New List(Of CSearcher.ResultInfo)
        Public Shared SilentMode As Boolean = False

        Public Shared StopRequested As Boolean = False
        Public Shared IsWorking As Boolean = False
        Public Shared UserCancelled As Boolean = False
        Private Shared _objectsProcessed As Integer
        Private Shared _fileName As String
        Private Shared _fileSize As Long
        Private Shared _currentFileLength As Long
        ''' <summary>
        ''' Remaining times of one day or more switch the label to a format with a days field.
        ''' </summary>
        Private Shared _oneDay As New TimeSpan(1, 0, 0, 0)

        ''' <summary>
        ''' Byte counters written by the worker and read by the timer. The per-file count resets for
        ''' each opened file; the total resets only on load.
        ''' </summary>
        Public Shared CurrentFileBytesRead As Long = 0
        Public Shared TotalBytesRead As Long
        Public Shared Stopwatch As System.Diagnostics.Stopwatch
        ''' <summary>
        ''' Gets one entry per item handled. Items ComputeMd5 skipped or left unhashed still add
        ''' whatever item.MD5 already held.
        ''' </summary>
        Public Shared ComputedHashes As New List(Of String)


        Private Sub FormMD5_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            Me.Icon = CSearcher.Properties.Resources.MainIcon
            Me.gradientPanel1.PaintGradientColor = Color.FromArgb(220, 230, 240)
            Me.gradientPanel1.PaintBorderColor = Color.FromArgb(0, 40, 90)

            Me.timer1.Enabled = True
            StopRequested = False
            ' These fields are Shared, so they are cleared here; otherwise a second run would
            ' start from the previous totals.
            ComputedHashes.Clear()
            TotalBytesRead = 0
            CurrentFileBytesRead = 0
            _objectsProcessed = 0

            Dim size As Long = 0
            For Each res As CSearcher.ResultInfo In Results
                size += res.Size
            Next
            ' Whole MiB by integer division: 5,500,000 bytes gives 5, and anything under 1 MiB
            ' gives 0, which the timer guards against.
            Me.statusProgressBarHN2.Maximum = Convert.ToInt32(size \ 1048576)

            Me.label_BigDelete.Text = "Processing " & Results.Count & " files (" & AppPathsRegistry.SizeFormatter.SizeToText(size) & ")"
            Dim th As New Thread(AddressOf HashResults)
            th.Start()

        End Sub

        Private Shared Sub HashResults()
            IsWorking = True

            Stopwatch = System.Diagnostics.Stopwatch.StartNew()

            For Each item As CSearcher.ResultInfo In Results

                ' A stop ends the loop before the next item. An item stopped mid-file has already
                ' been added and counted.
                If StopRequested Then
                    Exit For
                End If

                ComputeMd5(item)
                ComputedHashes.Add(item.MD5)

                _objectsProcessed += 1


            Next
            Stopwatch.Stop()
            IsWorking = False
        End Sub

        Private Shared Sub ComputeMd5(ByVal item As CSearcher.ResultInfo)
            ' Negative sizes are skipped without touching MD5 or the published file name and size.
            If item.Size < 0 Then
                Return
            End If

            ' Published for the timer's labels.
            _fileName = item.Name
            _fileSize = item.Size

            Try
                Dim block As Byte()
                Dim size, inputBytesCount As Integer


                Using stream As Stream = File.OpenRead(item.Path)
                    Using cryptoProvider As Security.Cryptography.HashAlgorithm = Security.Cryptography.MD5.Create()
                        CurrentFileBytesRead = 0
                        _currentFileLength = stream.Length

                        ' The first block is read before the loop, so each pass holds one block
                        ' and reads the next; a read of 0 marks the held block as the last. A 2.5
                        ' MiB file gives TransformBlock twice on 1 MiB, then TransformFinalBlock
                        ' on 0.5 MiB. An empty file gives TransformFinalBlock with 0 bytes.
                        block = New Byte(1024 * 1024 - 1) {}
                        inputBytesCount = stream.Read(block, 0, block.Length)

                        CurrentFileBytesRead += inputBytesCount
                        TotalBytesRead += inputBytesCount

                        Do
                            If StopRequested Then
                                Exit Do
                            End If

                            size = inputBytesCount

                            Dim processedBlock() As Byte = block
                            ' A fresh buffer keeps the held block intact while the next read fills
                            ' the new one.
                            block = New Byte(1024 * 1024 - 1) {}
                            inputBytesCount = stream.Read(block, 0, block.Length)

                            CurrentFileBytesRead += inputBytesCount
                            TotalBytesRead += inputBytesCount

                            If inputBytesCount = 0 Then
                                cryptoProvider.TransformFinalBlock(processedBlock, 0, size)
                            Else
                                ' The output arguments only receive a copy of the input, which is
                                ' not used.
                                cryptoProvider.TransformBlock(processedBlock, 0, size, processedBlock, 0)
                            End If

                        Loop While inputBytesCount <> 0

                        ' A stop exits before TransformFinalBlock, so the hash is read only after
                        ' a full pass, and a stopped file keeps its previous MD5.
                        If StopRequested = False Then
                            ' BitConverter gives dash-separated hex pairs; removing the dashes
                            ' leaves 32 hex characters.
                            item.MD5 = BitConverter.ToString(cryptoProvider.Hash).Replace("-", "")
                        End If
                    End Using
                End Using

            Catch

                ' Any failure to open, read or hash the file stores this message in place of a
                ' hash, and HashResults adds it to ComputedHashes like a hash.
                item.MD5 = "Could not calculate MD5"
            End Try
        End Sub

        Private Sub FormMD5_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
            Dim maxWaitTime As Integer = 0
            ' Sets StopRequested and waits up to about ten seconds, in 100 ms steps, for the
            ' worker to finish.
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


            ' Any exception while refreshing is swallowed, so that tick just skips the rest of the
            ' update.
            Try

                Me.label1.Text = "Current file: " & _fileName
                Me.label_objsDeleted.Text = "Objects processed: " & _objectsProcessed.ToString
                Me.label_objsRemaining.Text = "Objects remaining:  " & (Results.Count - _objectsProcessed).ToString

                Me.label_Timeelapsed.Text = "Time elapsed:   " & String.Format("{0:D2}:{1:D2}:{2:D2}", Stopwatch.Elapsed.Hours, Stopwatch.Elapsed.Minutes, Stopwatch.Elapsed.Seconds)

                statusProgressBarHN2.Value = Convert.ToInt32(TotalBytesRead \ 1048576)
                ' Guarded because a total under 1 MiB leaves Maximum at 0.
                If statusProgressBarHN2.Maximum > 0 Then statusProgressBarHN2.Text = ((statusProgressBarHN2.Value * 100) \ statusProgressBarHN2.Maximum).ToString & "%"

                If statusProgressBarHN2.Value > 0 Then
                    ' Total seconds = MiB total × elapsed ÷ MiB done, then minus elapsed. For
                    ' example, 400 MiB, 30 s elapsed and 100 MiB done give 120 s total and 90 s
                    ' remaining.
                    Dim val As Int64 = Convert.ToInt64(statusProgressBarHN2.Maximum) * Convert.ToInt64(Stopwatch.Elapsed.TotalSeconds) \ Convert.ToInt64(statusProgressBarHN2.Value)
                    Dim remaining As New TimeSpan(0, 0, Convert.ToInt32(val) - Convert.ToInt32(Stopwatch.Elapsed.TotalSeconds))

                    If remaining < _oneDay Then
                        Me.label_Timeremaining.Text = "Time remaining: " & String.Format("{0:D2}:{1:D2}:{2:D2}", remaining.Hours, remaining.Minutes, remaining.Seconds)
                    Else
                        Me.label_Timeremaining.Text = "Time remaining: " & String.Format("{0:D2}.:{1:D2}:{2:D2}:{3:D2}", remaining.Days, remaining.Hours, remaining.Minutes, remaining.Seconds)
                    End If
                End If

                Me.label_CurrentFileSize.Text = "Current file size: " & AppPathsRegistry.SizeFormatter.SizeToText(_fileSize)

                ' The current-file bar also counts whole MiB, so a file under 1 MiB gives a
                ' Maximum of 0; its percentage is counted in bytes.
                statusProgressBarHN1.Maximum = Convert.ToInt32(_currentFileLength \ 1048576)
                statusProgressBarHN1.Value = Convert.ToInt32(CurrentFileBytesRead \ 1048576)
                ' Math.Max avoids dividing by zero for an empty file; 300,000 of 600,000 bytes
                ' read shows 50%.
                statusProgressBarHN1.Text = ((CurrentFileBytesRead * 100) \ Math.Max(_currentFileLength, 1)).ToString & "%"

            Catch


            End Try
        End Sub


        Private Sub buttonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonClose.Click
            ' Only records the cancel in UserCancelled; the worker stops through StopRequested,
            ' which FormClosing sets.
            UserCancelled = True
        End Sub

    End Class
End Namespace
