Option Explicit On
Option Infer Off
Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace ___codefort
    ''' <summary>
    ''' Holds the folder the search thread is listing. ProcessStart makes a new instance for each
    ''' search, so a reference kept from an earlier search keeps that search's last folder.
    ''' </summary>
    Public NotInheritable Class SearchSession
        Public Text As String = ""
    End Class
    ''' <summary>
    ''' Every member is Shared, so the whole process holds one set of search state and one result
    ''' list.
    ''' </summary>
    Public NotInheritable Class SearchWorker
        ''' <summary>
        ''' Signature of the end-of-search callback, which receives the search's error lines.
        ''' </summary>
        Public Delegate Sub ThreadEndedEventHandler(ByVal e As SyncEventArgs)
        ''' <summary>
        ''' Called from RunSearch's Finally on the search thread, not the UI thread. A handler that
        ''' touches controls must marshal to the UI thread first.
        ''' </summary>
        Public Shared threadEndedCallback As ThreadEndedEventHandler
        Private Shared searchThread As Thread = Nothing
        ''' <summary>
        ''' Polled by the search thread before each entry and each content block. ProcessStop sets
        ''' it and ProcessStart clears it.
        ''' </summary>
        Public Shared abort As Boolean = False
        ''' <summary>
        ''' While True the search thread waits; the form toggles it.
        ''' </summary>
        Public Shared Paused As Boolean = False
        ''' <summary>
        ''' True from ProcessStart until RunSearch's Finally; it is what makes a second ProcessStart
        ''' return False.
        ''' </summary>
        Private Shared busyFlag As Boolean = False
        ''' <summary>
        ''' The filter of the running search; RunSearch copies it to a local once, at its start.
        ''' </summary>
        Private Shared activeFilter As SearchFilter = Nothing
        ''' <summary>
        ''' The two block buffers FileContains reads into by turns. They are allocated only when a
        ''' content test is on, and set to Nothing when the search ends.
        ''' </summary>
        Private Shared firstBuffer As Byte() = Nothing
        Private Shared secondBuffer As Byte() = Nothing
        ''' <summary>
        ''' CurrentSession stays Nothing until something assigns it.
        ''' </summary>
        Public Shared CurrentSession As SearchSession
        ''' <summary>
        ''' Results is created once and shared by every caller. List(Of T) is not thread-safe, so
        ''' access from more than one thread needs outside locking.
        ''' </summary>
        Public Shared Results As New List(Of CSearcher.ResultInfo)()

        ''' <summary>
        ''' Stack of folders still to list, popped from the end; Nothing outside a running search.
        ''' </summary>
        Private Shared pendingPaths As List(Of String)

        ''' <summary>
        ''' Which buffer receives the next block, 0 meaning firstBuffer. It is not reset between
        ''' files or searches, but FileContains starts each file with prevLen 0, so the other buffer
        ''' is never read before it is filled for that file.
        ''' </summary>
        Private Shared bufferIndex As Integer = 0

        ''' <summary>
        ''' Starts a search on a background thread. False when one is already running.
        ''' </summary>
        Public Shared Function ProcessStart(ByVal filter As SearchFilter) As Boolean
            ' A second call while a search runs changes nothing and returns False.
            If busyFlag Then Return False
            busyFlag = True
            ' Cleared in place: the form holds this same list object.
            SyncLock Results
                Results.Clear()
            End SyncLock
            ' Pause and stop flags left over from the previous search are cleared before the new
            ' thread can read them.
            abort = False
            Paused = False
            activeFilter = filter
            CurrentSession = New SearchSession()
            searchThread = New Thread(AddressOf RunSearch)
            ' A background thread does not keep the process alive, so closing the program ends a
            ' running search.
            searchThread.IsBackground = True
            searchThread.Start()
            Return True
        End Function

        Public Shared Sub ProcessStop()
            ' Only sets the flag. The thread notices it at its next check, stops the walk and
            ' still runs the callback. With no search running, the call does nothing.
            If busyFlag Then abort = True
        End Sub

        Private Shared Sub RunSearch()
            ' Collects every error line for the callback. A folder that cannot be listed adds one
            ' line, and the walk goes on.
            Dim errors As New List(Of String)()
            ' Read once, so the search keeps the filter it started with.
            Dim f As SearchFilter = activeFilter
            Try
                Dim names, exFiles, exDirs As List(Of Regex)
                Try
                    names = BuildMatchers(f.m_fileNames, f.m_fileNamesMode)
                    exFiles = BuildMatchers(f.m_excludeNames, f.m_excludeNamesMode)
                    exDirs = BuildMatchers(f.m_excludeSubfolderNames, f.m_excludeSubfolderNamesMode)
                Catch ex As ArgumentException
                    errors.Add("Invalid pattern: " & ex.Message)
                    ' Return here still runs the Finally below, so the callback reports the bad
                    ' pattern and the busy flag is cleared.
                    Return
                End Try
                ' Nothing when the test is off or its text is empty; that test then never rejects
                ' a file.
                Dim need As Byte() = MakeNeedle(f.m_containingChecked, f.m_containingText, f.m_encoding, f.m_containingCase)
                Dim notNeed As Byte() = MakeNeedle(f.m_notContainingChecked, f.m_notContainingText, f.m_notEncoding, f.m_notContainingCase)
                Dim sizeOn As Boolean = f.m_largerThanChecked OrElse f.m_smallerThanChecked
                Dim contentOn As Boolean = need IsNot Nothing OrElse notNeed IsNot Nothing
                If contentOn Then
                    ' 1 MiB blocks, or the needle's length if longer, so a match spans at most two blocks.
                    Dim size As Integer = 1 << 20
                    If need IsNot Nothing Then size = Math.Max(size, need.Length)
                    If notNeed IsNot Nothing Then size = Math.Max(size, notNeed.Length)
                    ' Two buffers keep the previous block intact while the next is read, so a
                    ' match that straddles the boundary can be checked.
                    firstBuffer = New Byte(size - 1) {}
                    secondBuffer = New Byte(size - 1) {}
                End If
                ' Entries of a root are depth 0; a folder at depth d is entered while d < limit.
                Dim limit As Integer = If(f.m_includeSubDirs, f.m_maxDepth, 0)
                ' depths runs parallel to pendingPaths, and every push and pop touches both, so
                ' one index gives a folder and its depth. With m_maxDepth 2, a root's subfolders
                ' get depth 1 and their subfolders depth 2, whose own subfolders are not pushed.
                Dim depths As New List(Of Integer)()
                pendingPaths = New List(Of String)()
                ' Roots are pushed in reverse so the first listed root is popped, and searched,
                ' first.
                For i As Integer = f.m_searchDirs.Count - 1 To 0 Step -1
                    pendingPaths.Add(f.m_searchDirs(i))
                    depths.Add(0)
                Next
                ' Depth-first: the last pushed folder is listed next. An abort stops the walk
                ' before the next folder.
                Do While pendingPaths.Count > 0 AndAlso Not abort
                    Dim folder As String = pendingPaths(pendingPaths.Count - 1)
                    Dim depth As Integer = depths(depths.Count - 1)
                    pendingPaths.RemoveAt(pendingPaths.Count - 1)
                    depths.RemoveAt(depths.Count - 1)
                    Dim entries As FileSystemInfo()
                    Try
                        ' A root given with a trailing separator, such as C:\Data\, is trimmed to
                        ' C:\Data, matching how Path.Combine names subfolders. A bare root like
                        ' C:\ keeps its separator because it is no longer than its path root.
                        If depth = 0 AndAlso folder.Length > Path.GetPathRoot(folder).Length Then
                            folder = folder.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
                        End If
                        CurrentSession.Text = folder
                        ' The whole folder is listed before any entry is tested, so an unreadable
                        ' folder fails here as a unit.
                        entries = New DirectoryInfo(folder).GetFileSystemInfos()
                    Catch ex As UnauthorizedAccessException
                        ' Access denied gets its own short line, and other failures record the
                        ' folder and the system's message. Either way the walk moves on to the
                        ' next stacked folder.
                        errors.Add("Access denied: " & folder)
                        Continue Do
                    Catch ex As Exception
                        errors.Add(folder & ": " & ex.Message)
                        Continue Do
                    End Try
                    ' Subfolders are gathered here and pushed only after every entry of this
                    ' folder has been tested.
                    Dim subs As New List(Of String)()
                    For Each e As FileSystemInfo In entries
                        ' Pausing is checked per entry, polling every 50 ms, and an abort also
                        ' ends the wait.
                        Do While Paused AndAlso Not abort
                            Thread.Sleep(50)
                        Loop
                        ' Exit Do leaves the folder loop too, since that loop is the innermost Do
                        ' around this For Each; the Finally still runs.
                        If abort Then Exit Do
                        Try
                            Dim isDir As Boolean = TypeOf e Is DirectoryInfo
                            Dim len As Long = -1
                            If isDir Then
                                ' An excluded folder is neither listed nor entered.
                                If AnyMatch(exDirs, e.Name) Then Continue For
                                ' Links and junctions are listed but not entered, so a loop cannot trap the walk.
                                If depth < limit AndAlso (e.Attributes And FileAttributes.ReparsePoint) = 0 Then
                                    subs.Add(Path.Combine(folder, e.Name))
                                End If
                                ' Folders have no size or content, so any size or content test
                                ' hides them from the results. They are still entered above.
                                If f.m_hideDirs OrElse sizeOn OrElse contentOn Then Continue For
                            Else
                                If f.m_hideFiles OrElse AnyMatch(exFiles, e.Name) Then Continue For
                                ' len stays -1 for folders, and that is what their result's Size
                                ' holds.
                                len = DirectCast(e, FileInfo).Length
                                ' Both size tests are strict. With m_largerThan 1024, a file of
                                ' exactly 1024 bytes is skipped, and likewise at m_smallerThan.
                                If f.m_largerThanChecked AndAlso Not len > f.m_largerThan Then Continue For
                                If f.m_smallerThanChecked AndAlso Not len < f.m_smallerThan Then Continue For
                            End If
                            ' An empty name list lets every name through.
                            If names.Count > 0 AndAlso Not AnyMatch(names, e.Name) Then Continue For
                            ' All three time ranges must hold. The comparisons use local times,
                            ' while the result stores UTC times.
                            If Not (InRange(e.LastWriteTime, f.m_newerThanChecked, f.m_newerThanDateTime, f.m_olderThanChecked, f.m_olderThanDateTime) _
                                    AndAlso InRange(e.CreationTime, f.m_newerThanCheckedCreated, f.m_newerThanDateTimeCreated, f.m_olderThanCheckedCreated, f.m_olderThanDateTimeCreated) _
                                    AndAlso InRange(e.LastAccessTime, f.m_newerThanCheckedAccessed, f.m_newerThanDateTimeAccessed, f.m_olderThanCheckedAccessed, f.m_olderThanDateTimeAccessed)) Then Continue For
                            Dim full As String = Path.Combine(folder, e.Name)
                            ' FileContains also returns False on abort, so an aborted scan drops
                            ' the file here.
                            If need IsNot Nothing AndAlso Not FileContains(full, need, f.m_containingCase) Then Continue For
                            ' abort is tested first because an aborted scan also returns False.
                            ' That would otherwise read as "does not contain" and let the file in.
                            If notNeed IsNot Nothing AndAlso (abort OrElse FileContains(full, notNeed, f.m_notContainingCase)) Then Continue For
                            If abort Then Exit Do
                            Dim r As New CSearcher.ResultInfo()
                            r.Name = e.Name
                            r.Folder = folder
                            r.Ext = If(isDir, "", Path.GetExtension(e.Name))
                            r.Size = len
                            r.DateModified = e.LastWriteTimeUtc
                            r.DateCreated = e.CreationTimeUtc
                            r.DateAccessed = e.LastAccessTimeUtc
                            Dim count As Integer
                            ' Added under the same lock ProcessStart clears under, so another
                            ' thread that locks Results never sees the list mid-change.
                            SyncLock Results
                                Results.Add(r)
                                count = Results.Count
                            End SyncLock
                            ' The walk ends once the count passes m_maxResults, so with 100 the
                            ' 101st result is added before the stop.
                            If count > f.m_maxResults Then Exit Do
                        Catch ex As Exception
                            ' An entry that vanished or cannot be stat'ed is skipped.
                        End Try
                    Next
                    ' Pushed in reverse so the first subfolder listed is searched first; depth + 1
                    ' puts each one level below this folder.
                    For i As Integer = subs.Count - 1 To 0 Step -1
                        pendingPaths.Add(subs(i))
                        depths.Add(depth + 1)
                    Next
                Loop
            Catch ex As Exception
                ' Any other unexpected error ends the walk and adds its message.
                errors.Add(ex.Message)
            Finally
                ' Dropping the buffers and the stack frees up to two blocks of memory between
                ' searches.
                firstBuffer = Nothing
                secondBuffer = Nothing
                pendingPaths = Nothing
                ' busyFlag is cleared before the callback runs, so a callback that starts a new
                ' search is accepted.
                busyFlag = False
                ' The errors list built above is handed over as is, holding every line recorded
                ' during this search.
                If threadEndedCallback IsNot Nothing Then threadEndedCallback(New SyncEventArgs(errors))
            End Try
        End Sub

        ''' <summary>
        ''' Mode 0 wildcard (* and ?, whole name), 1 exact, 2 regex (anywhere); all case-insensitive.
        ''' A bad regex throws ArgumentException.
        ''' </summary>
        Private Shared Function BuildMatchers(ByVal patterns As List(Of String), ByVal mode As Integer) As List(Of Regex)
            Dim list As New List(Of Regex)()
            ' Nothing yields an empty list. For names, that means any name passes; for exclusions,
            ' nothing is excluded.
            If patterns Is Nothing Then Return list
            ' CultureInvariant keeps case folding independent of the current culture.
            Dim opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant
            For Each p As String In patterns
                Select Case mode
                    Case 0
                        ' Escape first, then turn the escaped \* and \? back into .* and ., so
                        ' *.txt becomes \A.*\.txt\z. Singleline lets . match any character,
                        ' newline included.
                        list.Add(New Regex("\A" & Regex.Escape(p).Replace("\*", ".*").Replace("\?", ".") & "\z", opts Or RegexOptions.Singleline))
                    Case 1
                        ' Exact mode anchors the escaped text, so readme.txt matches README.TXT
                        ' but not readme.txt.bak.
                        list.Add(New Regex("\A" & Regex.Escape(p) & "\z", opts))
                    Case Else
                        ' Any mode other than 0 and 1 is a raw, unanchored regex, so abc matches
                        ' xabcx.
                        list.Add(New Regex(p, opts))
                End Select
            Next
            Return list
        End Function

        Private Shared Function AnyMatch(ByVal list As List(Of Regex), ByVal name As String) As Boolean
            For Each rx As Regex In list
                ' Stops at the first match; an empty list gives False.
                If rx.IsMatch(name) Then Return True
            Next
            Return False
        End Function

        Private Shared Function InRange(ByVal t As DateTime, ByVal newerOn As Boolean, ByVal newer As DateTime, ByVal olderOn As Boolean, ByVal older As DateTime) As Boolean
            ' Each bound is strict and applies only when its flag is on. With both flags off every
            ' time passes, and a time equal to a bound fails it.
            Return (Not newerOn OrElse t > newer) AndAlso (Not olderOn OrElse t < older)
        End Function

        ''' <summary>
        ''' The bytes to look for, folded to lower case when the test ignores case; Nothing when off.
        ''' </summary>
        Private Shared Function MakeNeedle(ByVal isOn As Boolean, ByVal text As String, ByVal enc As Encoding, ByVal matchCase As Boolean) As Byte()
            If Not isOn OrElse String.IsNullOrEmpty(text) Then Return Nothing
            ' With no encoding, the text is encoded as ASCII.
            Dim bytes As Byte() = If(enc, Encoding.ASCII).GetBytes(text)
            ' Folding changes the array in place. FileContains folds each block the same way, so
            ' both sides compare in lower case.
            If Not matchCase Then FoldAscii(bytes, bytes.Length)
            Return bytes
        End Function

        Private Shared Sub FoldAscii(ByVal bytes As Byte(), ByVal count As Integer)
            For i As Integer = 0 To count - 1
                ' Only bytes 65 to 90 (A to Z) change: OR 32 maps them to 97 to 122, so 65 becomes
                ' 97. Every other byte is left alone, so bytes of letters outside A to Z are
                ' compared exactly.
                If bytes(i) >= 65 AndAlso bytes(i) <= 90 Then bytes(i) = CByte(bytes(i) Or 32)
            Next
        End Sub

        ''' <summary>
        ''' Reads the file in blocks into the two buffers by turns; a match may start in the tail of the
        ''' previous block. An unreadable file counts as not containing the needle.
        ''' </summary>
        Private Shared Function FileContains(ByVal fileName As String, ByVal needle As Byte(), ByVal matchCase As Boolean) As Boolean
            Try
                ' Sharing ReadWrite and Delete lets the file be opened even while another program
                ' holds it open for writing or deleting.
                Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                    ' prevLen is 0 for the first block, so nothing from an earlier file is looked
                    ' at.
                    Dim prevLen As Integer = 0
                    Do
                        ' Pause and abort are also checked once per block, so a large file can be
                        ' paused or stopped mid-scan.
                        Do While Paused AndAlso Not abort
                            Thread.Sleep(50)
                        Loop
                        If abort Then Return False
                        ' cur takes the new block while prev still holds the last one; the swap at
                        ' the end of the loop turns them around.
                        Dim cur As Byte() = If(bufferIndex = 0, firstBuffer, secondBuffer)
                        Dim prev As Byte() = If(bufferIndex = 0, secondBuffer, firstBuffer)
                        Dim got As Integer = 0, n As Integer
                        Do
                            ' Read may return fewer bytes than asked, so it is repeated until the
                            ' buffer is full or Read returns 0 at the end of the stream.
                            n = fs.Read(cur, got, cur.Length - got)
                            got += n
                        Loop While n > 0 AndAlso got < cur.Length
                        ' No bytes means the end of the file was reached without a match.
                        If got = 0 Then Return False
                        ' Only the bytes just read are folded; prev was folded on its own turn.
                        If Not matchCase Then FoldAscii(cur, got)
                        ' Negative starts are candidates that begin in the tail of the previous
                        ' block. With a 4-byte needle, s starts at -3, covering prev's last three
                        ' bytes. An earlier start would lie wholly inside prev and would already
                        ' have been found there.
                        Dim s As Integer = -Math.Min(prevLen, needle.Length - 1)
                        ' s stops where the needle still fits wholly before got.
                        Do While s <= got - needle.Length
                            If s >= 0 Then
                                ' From s onward, IndexOf jumps to the next byte equal to the
                                ' needle's first byte, within the range where a full match can
                                ' still start. Finding none means no match in this block.
                                s = Array.IndexOf(cur, needle(0), s, got - needle.Length - s + 1)
                                If s < 0 Then Exit Do
                            End If
                            Dim j As Integer = 0
                            Do While j < needle.Length
                                Dim p As Integer = s + j
                                ' A negative position reads prev counted back from its end, so p =
                                ' -2 gives prev(prevLen - 2).
                                If If(p < 0, prev(prevLen + p), cur(p)) <> needle(j) Then Exit Do
                                j += 1
                            Loop
                            If j = needle.Length Then Return True
                            ' A failed candidate moves on one byte; from a negative s, this walks
                            ' through the tail and into the block.
                            s += 1
                        Loop
                        ' The block just searched becomes prev for the next pass.
                        prevLen = got
                        bufferIndex = 1 - bufferIndex
                    Loop
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class
    ''' <summary>
    ''' Handed to threadEndedCallback when a search ends: one line per folder that could not be read.
    ''' </summary>
    Public NotInheritable Class SyncEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' The list object RunSearch built, kept by reference. Besides unreadable folders, it can
        ''' hold an invalid-pattern line or an unexpected error's message, and it is empty when
        ''' nothing failed.
        ''' </summary>
        Public ErrorList As List(Of String)

        Public Sub New(ByVal errors As List(Of String))
            Me.ErrorList = errors
        End Sub
    End Class
    ''' <summary>
    ''' Holds the options for one search. The constructor stores every value as given and checks
    ''' none of them.
    ''' </summary>
    Public NotInheritable Class SearchFilter
        ''' <summary>
        ''' Roots to search; the first one is searched first.
        ''' </summary>
        Friend m_searchDirs As List(Of String)
        ''' <summary>
        ''' When False, m_maxDepth is ignored and no subfolder is entered.
        ''' </summary>
        Friend m_includeSubDirs As Boolean
        ''' <summary>
        ''' Folders are also left out of the results whenever a size or content test is on.
        ''' </summary>
        Friend m_hideDirs As Boolean
        Friend m_hideFiles As Boolean
        ''' <summary>
        ''' Nothing or empty means every name passes; otherwise a name must match at least one
        ''' pattern.
        ''' </summary>
        Friend m_fileNames As List(Of String)
        ''' <summary>
        ''' A file matching any of these is left out. Folders are tested against
        ''' m_excludeSubfolderNames instead.
        ''' </summary>
        Friend m_excludeNames As List(Of String)
        ''' <summary>
        ''' A matching folder is neither listed nor entered.
        ''' </summary>
        Friend m_excludeSubfolderNames As List(Of String)
        Friend m_newerThanChecked As Boolean
        Friend m_newerThanDateTime As DateTime
        Friend m_olderThanChecked As Boolean
        Friend m_olderThanDateTime As DateTime
        Friend m_newerThanCheckedCreated As Boolean
        Friend m_newerThanDateTimeCreated As DateTime
        Friend m_olderThanCheckedCreated As Boolean
        Friend m_olderThanDateTimeCreated As DateTime
        Friend m_newerThanCheckedAccessed As Boolean
        Friend m_newerThanDateTimeAccessed As DateTime
        Friend m_olderThanCheckedAccessed As Boolean
        Friend m_olderThanDateTimeAccessed As DateTime
        Friend m_containingChecked As Boolean
        Friend m_containingText As String
        ''' <summary>
        ''' Nothing means ASCII when the needle is built.
        ''' </summary>
        Friend m_encoding As Encoding
        ''' <summary>
        ''' False folds A to Z, in the needle and in the file's bytes, before comparing.
        ''' </summary>
        Friend m_containingCase As Boolean
        Friend m_notContainingChecked As Boolean
        Friend m_notContainingText As String
        Friend m_notEncoding As Encoding
        Friend m_notContainingCase As Boolean
        Friend m_largerThanChecked As Boolean
        ''' <summary>
        ''' Compared with FileInfo.Length, so it is in bytes, and a file must be strictly larger.
        ''' </summary>
        Friend m_largerThan As Long
        Friend m_smallerThanChecked As Boolean
        Friend m_smallerThan As Long
        Friend m_fileNamesMode As Integer
        Friend m_excludeNamesMode As Integer
        Friend m_excludeSubfolderNamesMode As Integer
        ''' <summary>
        ''' The walk stops once the result count exceeds this value.
        ''' </summary>
        Friend m_maxResults As Integer
        ''' <summary>
        ''' Used only when m_includeSubDirs is True, and 0 then enters no subfolder.
        ''' </summary>
        Friend m_maxDepth As Integer

        ''' <summary>
        ''' Parameter order differs from field order: hideFiles comes third and hideDirs comes after
        ''' the not-containing group. Positional callers must follow this order, because swapping
        ''' two Booleans still compiles.
        ''' </summary>
        Public Sub New(ByVal searchDir As List(Of String), _
                       ByVal includeSubDirsChecked As Boolean, _
                       ByVal hideFiles As Boolean, _
                       ByVal fileNames As List(Of String), _
                       ByVal ExcludeNames As List(Of String), _
                       ByVal ExcludesubfolderNames As List(Of String), _
                       ByVal newerThanChecked As Boolean, _
                       ByVal newerThanDateTime As DateTime, _
                       ByVal olderThanChecked As Boolean, _
                       ByVal olderThanDateTime As DateTime, _
                       ByVal newerThanCheckedCreated As Boolean, _
                       ByVal newerThanDateTimeCreated As DateTime, _
                       ByVal olderThanCheckedCreated As Boolean, _
                       ByVal olderThanDateTimeCreated As DateTime, _
                       ByVal newerThanCheckedAccessed As Boolean, _
                       ByVal newerThanDateTimeAccessed As DateTime, _
                       ByVal olderThanCheckedAccessed As Boolean, _
                       ByVal olderThanDateTimeAccessed As DateTime, _
                       ByVal largerthanChecked As Boolean, _
                       ByVal largerThan As Long, _
                       ByVal smallerthanChecked As Boolean, _
                       ByVal smallerThan As Long, _
                       ByVal containingChecked As Boolean, _
                       ByVal containingText As String, _
                       ByVal encoding As Encoding, _
                       ByVal containingCase As Boolean, _
                       ByVal notcontainingChecked As Boolean, _
                       ByVal notcontainingText As String, _
                       ByVal notencoding As Encoding, _
                       ByVal notcontainingCase As Boolean, _
                       ByVal hideDirs As Boolean, _
                       ByVal fileNamesMode As Integer, _
                       ByVal excludeNamesMode As Integer, _
                       ByVal excludesubfolderNamesMode As Integer, _
                       ByVal maxResults As Integer, _
                       ByVal maxDepth As Integer)


            ' The three lists are kept by reference, not copied. Later changes the caller makes to
            ' them show up here.
            Me.m_searchDirs = searchDir
            Me.m_includeSubDirs = includeSubDirsChecked
            Me.m_hideDirs = hideDirs
            Me.m_hideFiles = hideFiles
            Me.m_fileNames = fileNames
            Me.m_excludeNames = ExcludeNames
            Me.m_excludeSubfolderNames = ExcludesubfolderNames


            ' Each date is stored whatever its Checked flag says. The flag and date arrive as
            ' separate values, so a date may be set while its flag is off.
            Me.m_newerThanChecked = newerThanChecked
            Me.m_newerThanDateTime = newerThanDateTime
            Me.m_olderThanChecked = olderThanChecked
            Me.m_olderThanDateTime = olderThanDateTime

            Me.m_newerThanCheckedCreated = newerThanCheckedCreated
            Me.m_newerThanDateTimeCreated = newerThanDateTimeCreated
            Me.m_olderThanCheckedCreated = olderThanCheckedCreated
            Me.m_olderThanDateTimeCreated = olderThanDateTimeCreated

            Me.m_newerThanCheckedAccessed = newerThanCheckedAccessed
            Me.m_newerThanDateTimeAccessed = newerThanDateTimeAccessed
            Me.m_olderThanCheckedAccessed = olderThanCheckedAccessed
            Me.m_olderThanDateTimeAccessed = olderThanDateTimeAccessed

            Me.m_containingChecked = containingChecked
            Me.m_containingText = containingText
            ' Either encoding may be Nothing; it is stored without a check.
            Me.m_encoding = encoding
            Me.m_containingCase = containingCase
            Me.m_notContainingChecked = notcontainingChecked
            Me.m_notContainingText = notcontainingText
            Me.m_notEncoding = notencoding
            Me.m_notContainingCase = notcontainingCase
            ' Sizes are Long, so limits above 2 GB fit, for example 3221225472 for 3 GB.
            Me.m_largerThanChecked = largerthanChecked
            Me.m_largerThan = largerThan
            Me.m_smallerThanChecked = smallerthanChecked
            Me.m_smallerThan = smallerThan

            ' Values other than 0 and 1 are treated as regex patterns when the search builds its
            ' matchers.
            Me.m_fileNamesMode = fileNamesMode
            Me.m_excludeNamesMode = excludeNamesMode
            Me.m_excludeSubfolderNamesMode = excludesubfolderNamesMode
            ' Zero or negative limits pass through unchanged; no range is enforced here.
            Me.m_maxResults = maxResults
            Me.m_maxDepth = maxDepth
        End Sub
    End Class
End Namespace
