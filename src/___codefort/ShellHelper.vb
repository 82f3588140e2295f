Option Explicit On
Option Infer Off
Imports System.Security
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports BrightIdeasSoftware

Namespace ___codefort
    ''' <summary>
    ''' Friend keeps this module inside its assembly, and it declares no members.
    ''' </summary>
    Friend Module ShellHelper
    End Module
End Namespace

Namespace ___codefort
    Public NotInheritable Class FileIconProvider
        Private Const SHGFI_ICON As UInteger = &H100UI
        Private Const SHGFI_LARGEICON As UInteger = &H0UI
        Private Const SHGFI_SMALLICON As UInteger = &H1UI
        Private Const SHGFI_USEFILEATTRIBUTES As UInteger = &H10UI
        Private Const FILE_ATTRIBUTE_DIRECTORY As UInteger = &H10UI
        Private Const FILE_ATTRIBUTE_NORMAL As UInteger = &H80UI

        ''' <summary>
        ''' The shell's icon for a path, or Nothing where the shell gives none.
        ''' </summary>
        Public Shared Function GetFileIcon(ByVal path As String, ByVal smallIcon As Boolean, ByVal isFolder As Boolean) As Icon
            ' With SHGFI_USEFILEATTRIBUTES set, the shell picks the icon from the attributes
            ' passed here instead of reading the disk, so the path need not exist. A folder gets
            ' the directory attribute, and anything else gets the normal file attribute.
            Dim info As New ShellFileInfo()
            ' Example: smallIcon True gives &H100 Or &H10 Or &H1 = &H111. False leaves the
            ' large-icon bit at zero, giving &H110.
            Dim flags As UInteger = SHGFI_ICON Or SHGFI_USEFILEATTRIBUTES Or If(smallIcon, SHGFI_SMALLICON, SHGFI_LARGEICON)
            Dim attributes As UInteger = If(isFolder, FILE_ATTRIBUTE_DIRECTORY, FILE_ATTRIBUTE_NORMAL)
            ' The return value is ignored; whether an icon came back is judged only by hIcon
            ' below.
            NativeMethods.SHGetFileInfo(path, attributes, info, CUInt(Runtime.InteropServices.Marshal.SizeOf(info)), flags)
            If info.hIcon = IntPtr.Zero Then
                Return Nothing
            End If
            ' Icon.FromHandle does not own the native handle. Cloning gives a managed copy, so the
            ' handle can be destroyed on the next line without spoiling the returned icon.
            Dim result As Icon = CType(Icon.FromHandle(info.hIcon).Clone(), Icon)
            NativeMethods.DestroyIcon(info.hIcon)
            Return result
        End Function
    End Class

    ''' <summary>
    ''' The search's progress on the taskbar button (ITaskbarList3). Where the shell has no
    ''' taskbar object, nothing is shown.
    ''' </summary>
    Public NotInheritable Class TaskbarProgress
        Public Enum ProgressState
            NoProgress = 0
            Indeterminate = &H1
            Normal = &H2
            [Error] = &H4
            Paused = &H8
        End Enum

        <Runtime.InteropServices.ComImport(), Runtime.InteropServices.Guid("ea1afb91-9e28-4b86-90e9-9e9f8a5eefaf"),
         Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)>
        Private Interface ITaskbarList3
            ''' <summary>
            ''' A COM interface is called through its slot order, so these methods must stay in this
            ''' exact order. That includes the ones this class never calls, which come before
            ''' SetProgressValue.
            ''' </summary>
            Sub HrInit()
            Sub AddTab(ByVal hwnd As IntPtr)
            Sub DeleteTab(ByVal hwnd As IntPtr)
            Sub ActivateTab(ByVal hwnd As IntPtr)
            Sub SetActiveAlt(ByVal hwnd As IntPtr)
            Sub MarkFullscreenWindow(ByVal hwnd As IntPtr, ByVal fullscreen As Boolean)
            Sub SetProgressValue(ByVal hwnd As IntPtr, ByVal completed As ULong, ByVal total As ULong)
            Sub SetProgressState(ByVal hwnd As IntPtr, ByVal flags As ProgressState)
        End Interface

        <Runtime.InteropServices.DllImport("ole32.dll")>
        Private Shared Function CoCreateInstance(ByRef clsid As Guid, ByVal outer As IntPtr, ByVal context As Integer, ByRef iid As Guid, ByRef instance As IntPtr) As Integer
        End Function

        Private Const CLSCTX_INPROC_SERVER As Integer = 1
        ''' <summary>
        ''' Created on the first successful call and then reused for every window handle passed in.
        ''' </summary>
        Private Shared _taskbar As ITaskbarList3

        Public Shared Sub SetProgressState(ByVal handle As IntPtr, ByVal state As ProgressState)
            Try
                If _taskbar Is Nothing Then
                    Dim clsid As New Guid("56FDF344-FD6D-11d0-958A-006097C9A090")
                    Dim iid As Guid = GetType(ITaskbarList3).GUID
                    Dim instance As IntPtr
                    ' On a failing HRESULT, _taskbar stays Nothing, so the next call tries to
                    ' create the object again.
                    If CoCreateInstance(clsid, IntPtr.Zero, CLSCTX_INPROC_SERVER, iid, instance) <> 0 Then
                        Return
                    End If
                    _taskbar = CType(Runtime.InteropServices.Marshal.GetObjectForIUnknown(instance), ITaskbarList3)
                    ' HrInit must run once before any other method of the object is used.
                    _taskbar.HrInit()
                End If
                ' Any exception, from creation or from this call, is caught below and dropped. A
                ' failure therefore only means no progress is shown.
                _taskbar.SetProgressState(handle, state)
            Catch
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Hands the selected results to a drag as a file drop.
    ''' </summary>
    Public NotInheritable Class ResultDragSource
        Implements IDragSource

        Public Function StartDrag(ByVal olv As ObjectListView, ByVal button As MouseButtons, ByVal item As OLVListItem) As Object Implements IDragSource.StartDrag
            Dim paths As New List(Of String)()
            ' Each selected object is cast to CSearcher.ResultInfo; an object of another type
            ' would throw here.
            For Each result As CSearcher.ResultInfo In olv.SelectedObjects
                paths.Add(result.Path)
            Next
            ' With nothing selected there are no paths, so no data object is offered.
            If paths.Count = 0 Then
                Return Nothing
            End If
            Dim data As New DataObject()
            ' A String() under FileDrop, as SetFileDropList stores it on .NET; Mono's stores the
            ' StringCollection itself, which drop targets cannot read.
            data.SetData(DataFormats.FileDrop, paths.ToArray())
            Return data
        End Function
    End Class

    Public Module ShellPath
        Public Function FileExists(ByVal path As String) As Boolean
            ' The path is wrapped in a StringBuilder for the native call, and its result is
            ' returned unchanged.
            Return NativeMethods.PathFileExists(New Text.StringBuilder(path))
        End Function
    End Module

    ''' <summary>
    ''' Appends error entries to errors.log beside the configuration file.
    ''' </summary>
    Public Module ErrorLogger
        Public Sub WriteEntry(ByVal time As Date, ByVal title As String, ByVal message As String, ByVal kind As String, ByVal source As String)
            Try
                ' CreateDirectory does nothing when the folder already exists. It makes sure the
                ' append below has a folder to write into.
                IO.Directory.CreateDirectory(CSearcher.SettingsStore.SettingsFolder)
                ' Each entry is one line of tab-separated fields in the order time, kind, source,
                ' title, message. The time uses the sortable "s" pattern, year first down to
                ' seconds, with no time zone. Any failure to write is silently dropped by the
                ' Catch.
                IO.File.AppendAllText(IO.Path.Combine(CSearcher.SettingsStore.SettingsFolder, "errors.log"),
                    String.Join(vbTab, time.ToString("s"), kind, source, title, message) & Environment.NewLine)
            Catch
            End Try
        End Sub
    End Module

    ''' <summary>
    ''' Sends a file or folder to the recycle bin through the shell's file operation.
    ''' </summary>
    Public NotInheritable Class ShellFileOperation
        <Flags()>
        Public Enum FileOperationFlags As UShort
            FOF_SILENT = &H4
            FOF_NOCONFIRMATION = &H10
            FOF_ALLOWUNDO = &H40
            FOF_NOERRORUI = &H400
        End Enum

        ''' <summary>
        ''' CharSet Auto matches the DllImport below, so the string fields are marshalled in the
        ''' same character width that SHFileOperation expects.
        ''' </summary>
        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Auto)>
        Private Structure SHFILEOPSTRUCT
            Public hwnd As IntPtr
            Public wFunc As UInteger
            Public pFrom As String
            Public pTo As String
            Public fFlags As UShort
            Public fAnyOperationsAborted As Boolean
            Public hNameMappings As IntPtr
            Public lpszProgressTitle As String
        End Structure

        <Runtime.InteropServices.DllImport("shell32.dll", CharSet:=Runtime.InteropServices.CharSet.Auto)>
        Private Shared Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
        End Function

        Private Const FO_DELETE As UInteger = 3

        Public Shared Function DeleteObject(ByVal path As String, ByVal flags As FileOperationFlags) As Boolean
            ' hwnd stays zero, so any shell dialog has no owner window.
            Dim op As New SHFILEOPSTRUCT()
            op.wFunc = FO_DELETE
            ' pFrom is a list of names, each ending in a null, with one more null closing the
            ' list. Appending two nulls therefore names exactly one item.
            op.pFrom = path & vbNullChar & vbNullChar
            ' FOF_ALLOWUNDO is always added, so the item goes to the recycle bin whatever flags
            ' are passed. Example: FOF_SILENT Or FOF_NOCONFIRMATION = &H14 becomes &H54.
            op.fFlags = CUShort(flags Or FileOperationFlags.FOF_ALLOWUNDO)
            ' True needs both a zero return and no cancellation by the user.
            Return SHFileOperation(op) = 0 AndAlso Not op.fAnyOperationsAborted
        End Function
    End Class

    Public NotInheritable Class FileDeleter
        ''' <summary>
        ''' Deletes the file for good, read-only or not; False when it could not.
        ''' </summary>
        Public Shared Function DeleteFile(ByVal path As String) As Boolean
            Try
                ' Clearing the attributes removes read-only, which would otherwise make Delete
                ' fail. A missing file throws here, so it returns False.
                IO.File.SetAttributes(path, IO.FileAttributes.Normal)
                IO.File.Delete(path)
                ' The result is taken from whether the file still exists after Delete, not from
                ' Delete completing without error.
                Return Not IO.File.Exists(path)
            Catch
                Return False
            End Try
        End Function
    End Class
End Namespace
