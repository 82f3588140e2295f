' Declares Win32 entry points with the constants, flags and structures passed to them: one class
' for window messages, hot keys, shell file info and path checks, one for network server
' enumeration, and a structure that receives shell file information. Callers fill or read these
' structures and release any native handle or buffer the functions hand back.
Imports System.Runtime.InteropServices
Imports System.Security

Friend NotInheritable Class NativeMethods
    Public Const ScrollHorizontalMessage As Integer = &H114
    Public Const ScrollVerticalMessage As Integer = &H115
    ''' <summary>
    ''' Each Alt constant carries the same value as its counterpart without the suffix, so either
    ''' name yields the same message or scroll code.
    ''' </summary>
    Public Const ScrollHorizontalMessageAlt As Integer = &H114
    Public Const ScrollVerticalMessageAlt As Integer = &H115
    Public Const ScrollLineLeft As Integer = 0
    Public Const ScrollLineLeftAlt As Integer = 0
    Public Const ScrollLineRight As Integer = 1
    Public Const ScrollLineRightAlt As Integer = 1
    Public Const ScrollPageLeft As Integer = 2
    Public Const ScrollPageLeftAlt As Integer = 2
    Public Const ScrollPageRight As Integer = 3
    Public Const ScrollPageRightAlt As Integer = 3
    Public Const ScrollThumbTrack As Integer = 5
    Public Const ScrollThumbTrackAlt As Integer = 5
    Public Const ScrollEnd As Integer = 7
    Public Const ScrollEndAlt As Integer = 7
    Public Const ScrollEndMarker As Integer = 8
    Public Const KeyDownMessage As UInteger = &H100UI
    Public Const NoFlags As UInteger = &H0UI
    Public Const FlagOne As UInteger = &H1UI

    ''' <summary>
    ''' wParam and lParam are declared as UInteger, so callers pass 32-bit unsigned values.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(
            hwnd As IntPtr,
            msg As UInteger,
            wParam As UInteger,
            lParam As UInteger) As Boolean
    End Function

    ''' <summary>
    ''' psfi is passed by reference so the call fills hIcon, iIcon and the name strings;
    ''' cbSizeFileInfo is the byte size of ShellFileInfo, and an icon placed in hIcon belongs to the
    ''' caller until freed with DestroyIcon.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="SHGetFileInfo")>
    Public Shared Function SHGetFileInfo(pszPath As String, dwFileAttributes As UInteger,
                                   ByRef psfi As ShellFileInfo, cbSizeFileInfo As UInteger, uFlags As UInteger) As IntPtr
    End Function

    ''' <summary>
    ''' SetLastError lets Marshal.GetLastWin32Error report why the call failed after it returns
    ''' False.
    ''' </summary>
    <DllImport("Shlwapi.dll", EntryPoint:="PathFileExists", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function PathFileExists(path As System.Text.StringBuilder) As Boolean
    End Function

    <DllImport("user32", EntryPoint:="SetWindowPos")>
    Public Shared Function SetWindowPos(hwnd As IntPtr,
             hwnd2 As IntPtr, x As Integer,
             y As Integer, cx As Integer,
             cy As Integer, flags As Integer) As Boolean
    End Function

    <DllImport("user32", EntryPoint:="SetForegroundWindow")>
    Public Shared Function SetForegroundWindow(hwnd As IntPtr) As Boolean
    End Function

    <DllImport("User32.dll", EntryPoint:="RegisterHotKey")>
    Public Shared Function RegisterHotKey(hWnd As IntPtr, id As Integer, fsModifiers As Integer, vk As Integer) As Boolean
    End Function

    <DllImport("User32.dll", EntryPoint:="DestroyIcon")>
    Public Shared Function DestroyIcon(hIcon As IntPtr) As Boolean
    End Function

    <DllImport("User32.dll", EntryPoint:="UnregisterHotKey")>
    Public Shared Function UnregisterHotKey(hWnd As IntPtr, id As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Bit flags meant to be combined with Or, e.g. Control Or Shift gives 2 + 4 = 6 as fsModifiers
    ''' for RegisterHotKey.
    ''' </summary>
    Public Enum HotKeyModifiers As Integer
        None = 0
        Alt = 1
        Control = 2
        Shift = 4
        Win = 8
    End Enum
End Class

Public NotInheritable Class NetApi
    ''' <summary>
    ''' The API allocates the buffer returned in pBuf, which must be released with NetApiBufferFree;
    ''' a non-zero return value reports failure.
    ''' </summary>
    <DllImport("Netapi32", EntryPoint:="NetServerEnum", CharSet:=CharSet.Auto, SetLastError:=True),
     SuppressUnmanagedCodeSecurity()>
    Public Shared Function NetServerEnum(serverName As String, dwLevel As Integer, ByRef pBuf As IntPtr,
                                         dwPrefMaxLen As Integer, <Out()> ByRef dwEntriesRead As Integer,
                                         <Out()> ByRef dwTotalEntries As Integer, dwServerType As Integer,
                                         domain As String, <Out()> ByRef dwResumeHandle As Integer) As Integer
    End Function

    <DllImport("Netapi32", EntryPoint:="NetApiBufferFree", SetLastError:=True),
     SuppressUnmanagedCodeSecurity()>
    Public Shared Function NetApiBufferFree(pBuf As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The field order and LPWStr marshaling give each entry the layout of an integer followed by a
    ''' wide-string pointer.
    ''' </summary>
    Public Structure ServerInfo
        Friend PlatformId As Integer
        <MarshalAs(UnmanagedType.LPWStr)>
        Friend ServerName As String
    End Structure
End Class

<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
Public Structure ShellFileInfo
    Public hIcon As IntPtr
    Public iIcon As Integer
    Public dwAttributes As UInteger
    ''' <summary>
    ''' ByValTStr embeds fixed 260- and 80-character arrays inline, so the marshaled size, and the
    ''' value for cbSizeFileInfo, depend on the character width CharSet.Auto picks.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
    Public szDisplayName As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
    Public szTypeName As String
End Structure
