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
