' Supplies the per-row callbacks for the results list: a filter predicate that combines the file
' and folder checkboxes, three upper-case text filters and duplicate detection, plus getters and
' formatters that turn each ResultInfo into an icon index, local-time dates and size text. The
' filter strings and the two count tables are shared state that must be filled before rows are
' filtered. The native structure and import for ShellExecuteEx are declared here as well.
Imports CSearcher
Imports System.Runtime.InteropServices
Imports BrightIdeasSoftware
Imports System.IO

Namespace ___codefort
Partial Public NotInheritable Class MainForm
    Inherits Form

    ''' <summary>
    ''' Bound once, when the type is first used, to the list exposed by SearchWorker.Results.
    ''' </summary>
    Private Shared _results As List(Of ResultInfo) = SearchWorker.Results
    ''' <summary>
    ''' These three fields are compared with Contains against upper-cased values, so they must hold
    ''' upper-case text and not be Nothing; an empty string matches every row.
    ''' </summary>
    Private Shared _nameFilter As String
    Private Shared _extensionFilter As String
    Private Shared _folderFilter As String

    Private _iconProvider As ImageListBinder
    Private _nameColumn As OLVColumn

    Private _duplicateNameCheck As CheckBox
    Private _duplicateHashCheck As CheckBox
    Private _excludeFolders As CheckBox
    Private _excludeFiles As CheckBox

    ''' <summary>
    ''' Keyed by file name followed by size, e.g. "a.txt" of 120 bytes gives "a.txt120"; the MD5
    ''' table is keyed by hash. Each value counts how many results share the key.
    ''' </summary>
    Private _nameSizeCounts As Hashtable
    Private _md5Counts As Hashtable

    Public Configuration As CSearcher.XMLConfiguration

    Private Function MatchesFilter(rowObject As Object) As Boolean
        Dim result As ResultInfo = CType(rowObject, ResultInfo)
        If result Is Nothing Then
            Return False
        End If
        If (result.isfile AndAlso _excludeFiles.Checked) OrElse (Not result.isfile AndAlso _excludeFolders.Checked) Then
            Return False
        End If
        If Not result.Name.ToUpper().Contains(_nameFilter) OrElse Not result.Folder.ToUpper().Contains(_folderFilter) OrElse Not result.Ext.ToUpper().Contains(_extensionFilter) Then
            Return False
        End If
        If _duplicateNameCheck.Checked Then
            If Not result.isfile Then
                Return False
            End If
            Dim key As String = result.Name + result.Size.ToString()
            ' A key absent from the table yields Nothing, which DirectCast turns into 0, so such a
            ' row is dropped like a unique one.
            If DirectCast(_nameSizeCounts(key), Integer) <= 1 Then
                Return False
            End If
        End If
        ' When both duplicate checks are on, a row must pass both, and either one drops every
        ' folder.
        If _duplicateHashCheck.Checked Then
            If Not result.isfile Then
                Return False
            End If
            If result.MD5 Is Nothing OrElse DirectCast(_md5Counts(result.MD5), Integer) <= 1 Then
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub OnToolTipShowing(sender As Object, e As ToolTipShowingEventArgs)
        If e.Column Is _nameColumn Then
            Dim result As ResultInfo = CType(e.Model, ResultInfo)
            If Not Configuration.NoResultsNameTooltip Then
                e.Text = result.Path
                Return
            End If
            ' Only name-column tooltips are touched; the text is blanked instead of showing the
            ' full path when the option turns it off.
            e.Text = ""
        End If
    End Sub

    Private Function GetIcon(rowObject As Object) As Object
        ' Any exception while looking up the image falls back to image index 0.
        Try
            Return _iconProvider.GetImageIndex(CType(rowObject, ResultInfo), Configuration.NoResultsIcons)
        Catch
            Return 0
        End Try
    End Function

    Private Shared Function GetModifiedLocal(rowObject As Object) As Object
        Dim result As ResultInfo
        Dim value As Object
        Try
            result = CType(rowObject, ResultInfo)
            ' Shifts the stored time by the local offset at that date, e.g. +05:30 adds 5 hours
            ' and 30 minutes. A failed cast gives an empty cell.
            value = result.DateModified.Add(TimeZoneInfo.Local.GetUtcOffset(result.DateModified))
        Catch
            Return ""
        End Try
        Return value
    End Function

    Private Shared Function GetAccessedLocal(rowObject As Object) As Object
        Dim result As ResultInfo
        Dim value As Object
        Try
            result = CType(rowObject, ResultInfo)
            ' Same local-offset shift as the modified time, applied to the access time.
            value = result.DateAccessed.Add(TimeZoneInfo.Local.GetUtcOffset(result.DateAccessed))
        Catch
            Return ""
        End Try
        Return value
    End Function

    Private Shared Function GetCreatedLocal(rowObject As Object) As Object
        Dim result As ResultInfo
        Dim value As Object
        Try
            result = CType(rowObject, ResultInfo)
            value = result.DateCreated.Add(TimeZoneInfo.Local.GetUtcOffset(result.DateCreated))
        Catch
            Return ""
        End Try
        Return value
    End Function

    Private Shared Function FormatSize(value As Object) As String
        ' DirectCast requires a boxed Long; -1 marks a folder and, like Nothing, yields an empty
        ' cell.
        If value Is Nothing OrElse DirectCast(value, Long) = -1L Then
            Return ""
        End If
        Return AppPathsRegistry.SizeFormatter.SizeToText(DirectCast(value, Long))
    End Function

    Private Shared Function FormatBytes(value As Object) As String
        If value Is Nothing OrElse DirectCast(value, Long) = -1L Then
            Return ""
        End If
        ' Raw byte count without grouping, e.g. 1536 becomes "1536".
        Return DirectCast(value, Long).ToString()
    End Function

    Private Shared Function FormatMegabytes(value As Object) As String
        If value Is Nothing OrElse DirectCast(value, Long) = -1L Then
            Return ""
        End If
        Return AppPathsRegistry.SizeFormatter.MegabytesToText(DirectCast(value, Long))
    End Function

    Private Shared Function FormatGigabytes(value As Object) As String
        If value Is Nothing OrElse DirectCast(value, Long) = -1L Then
            Return ""
        End If
        Return AppPathsRegistry.SizeFormatter.GigabytesToText(DirectCast(value, Long))
    End Function

    Private Shared Function FormatKilobytes(value As Object) As String
        If value Is Nothing OrElse DirectCast(value, Long) = -1L Then
            Return ""
        End If
        Return FormatSizeKb(DirectCast(value, Long))
    End Function

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure SHELLEXECUTEINFO
        ''' <summary>
        ''' cbSize must hold the marshaled size of this structure before the call;
        ''' LayoutKind.Sequential keeps the fields in the native order.
        ''' </summary>
        Public cbSize As Integer
        Public fMask As UInteger
        Public hwnd As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpVerb As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpFile As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpParameters As String
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)>
        Public lpClass As String
        Public hkeyClass As IntPtr
        Public dwHotKey As UInteger
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure


    Private Const SEE_MASK_INVOKEIDLIST As UInteger = &HC
    Private Const SW_SHOW As Integer = 5

    ''' <summary>
    ''' info is passed by reference so values the call writes, such as hInstApp and hProcess, come
    ''' back into the structure.
    ''' </summary>
    <DllImport("shell32.dll", CharSet:=CharSet.Auto)>
    Private Shared Function ShellExecuteEx(ByRef info As SHELLEXECUTEINFO) As Boolean
    End Function
    ''' <summary>
    ''' A method taking one SyncEventArgs and returning nothing can be wrapped in this delegate
    ''' type, for instance to pass to Invoke.
    ''' </summary>
    Private Delegate Sub ThreadEndedSyncHandler(e As SyncEventArgs)
End Class
End Namespace
