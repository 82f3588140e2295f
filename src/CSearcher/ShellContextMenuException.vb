' Declares a sealed exception type with a parameterless constructor and one that hands a message
' to the base Exception.
Option Explicit On
Option Infer Off
Imports System

Namespace CSearcher
    Public NotInheritable Class ShellContextMenuException
        Inherits Exception
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
