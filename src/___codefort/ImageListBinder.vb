Option Explicit On
Option Infer Off
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports BrightIdeasSoftware

Namespace ___codefort
    Public NotInheritable Class ImageListBinder
        ''' <summary>
        ''' Being private, this constructor forces callers to pass a tree or list view.
        ''' </summary>
        Private Sub New()
            MyBase.New()
        End Sub
        Protected TargetTree As TreeView
        Protected TargetList As ObjectListView
        Public Sub New(ByVal treeView As TreeView)
            ' An existing image list and its size are kept. Only a missing one is created, at
            ' 16x16, and a Nothing treeView throws here.
            If treeView.ImageList Is Nothing Then
                treeView.ImageList = New ImageList
                treeView.ImageList.ImageSize = New Size(16, 16)
            End If
            Me.TargetTree = treeView
        End Sub
        Public Sub New(ByVal listView As ObjectListView)
            If listView.SmallImageList Is Nothing Then
                listView.SmallImageList = New ImageList
                ' 32-bit colour keeps icon alpha channels; the large list matches it at 32x32.
                listView.SmallImageList.ColorDepth = ColorDepth.Depth32Bit
                listView.SmallImageList.ImageSize = New Size(16, 16)
            End If

            If listView.LargeImageList Is Nothing Then
                listView.LargeImageList = New ImageList
                listView.LargeImageList.ColorDepth = ColorDepth.Depth32Bit
                listView.LargeImageList.ImageSize = New Size(32, 32)
            End If

            Me.TargetList = listView
        End Sub

    End Class

End Namespace
