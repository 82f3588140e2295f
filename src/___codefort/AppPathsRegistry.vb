' Finds executables registered under the Windows App Paths key and turns byte counts into readable
' text. FindAppPath checks the current user before the machine, so a per-user entry wins;
' SizeFormatter holds no state.
Namespace ___codefort
Public Module AppPathsRegistry

    Public Const AppPathsKeyPath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths"

    ''' <summary>
    ''' The program registered for exeName under App Paths (current user first, then the machine),
    ''' or Nothing when none is.
    ''' </summary>
    Public Function FindAppPath(ByVal exeName As String) As String
        For Each root As Microsoft.Win32.RegistryKey In New Microsoft.Win32.RegistryKey() {Microsoft.Win32.Registry.CurrentUser, Microsoft.Win32.Registry.LocalMachine}
            Try
                ' OpenSubKey gives Nothing for an unregistered exeName; exceptions are swallowed
                ' so the machine hive is still tried.
                Using key As Microsoft.Win32.RegistryKey = root.OpenSubKey(AppPathsKeyPath & "\" & exeName)
                    If key IsNot Nothing AndAlso key.GetValue("") IsNot Nothing Then
                        ' Reads the unnamed default value and strips quote characters from its
                        ' ends only, so a quoted path with spaces comes back bare.
                        Return key.GetValue("").ToString().Trim(""""c)
                    End If
                End Using
            Catch
            End Try
        Next
        Return Nothing
    End Function

    Public Function GetExtension(ByVal fileName As String) As String
        Return System.IO.Path.GetExtension(fileName)
    End Function

    Public NotInheritable Class SizeFormatter
        ''' <summary>
        ''' The size in the largest unit that keeps it at 1 or more, e.g. 1536 gives "1.50 KB".
        ''' </summary>
        Public Shared Function SizeToText(ByVal size As Long) As String
            Dim units As String() = {"bytes", "KB", "MB", "GB", "TB"}
            Dim value As Double = size
            Dim unit As Integer = 0
            ' E.g. 3221225472 is divided three times to give 3.00 GB; anything from 1024 TB up
            ' stays in TB.
            While value >= 1024 AndAlso unit < units.Length - 1
                value /= 1024
                unit += 1
            End While
            ' Sizes below 1024, negatives included, print exactly, e.g. 1023 gives "1023 bytes".
            If unit = 0 Then Return size & " bytes"
            Return value.ToString("0.00") & " " & units(unit)
        End Function

        Public Shared Function MegabytesToText(ByVal size As Long) As String
            ' Always MB whatever the size: 524288 gives "0.50 MB".
            Return (size / 1048576.0).ToString("0.00") & " MB"
        End Function

        Public Shared Function GigabytesToText(ByVal size As Long) As String
            Return (size / 1073741824.0).ToString("0.00") & " GB"
        End Function
    End Class

    Public NotInheritable Class AppPathsEntry
        Private _exists As Boolean

        Public Sub New()
        End Sub
    End Class
End Module
End Namespace
