' Event data holding a window message's identifier and its two pointer-sized parameters as public
' fields that are set after construction.
Option Explicit On
Option Infer Off
Imports System
Imports System.Windows.Forms
Imports BrightIdeasSoftware

Namespace ___codefort
    Public NotInheritable Class WindowMessageEventArgs
        Inherits EventArgs
        Public MessageId As Integer
        Public WParam As IntPtr
        Public LParam As IntPtr

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
