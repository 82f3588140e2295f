' Gives a tree view or an object list view image lists, and lazily fills the list view's small and
' large lists with shell icons for search results. Each constructor creates missing image lists
' only: 16-pixel for the tree, and 16-pixel and 32-pixel 32-bit lists for the list view. It then
' stores the control. GetImageIndex caches icons under a lowercase extension key, or one shared
' key for folders, and adds each key to both lists together.
Option Explicit On
Option Infer Off
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports BrightIdeasSoftware

Namespace ___codefort
    Public NotInheritable Class ImageListBinder
        ''' <summary>
        ''' The private parameterless constructor stops a binder being created without a target
        ''' control.
        ''' </summary>
        Private Sub New()
            MyBase.New()
        End Sub
        Protected TargetTree As TreeView
        Protected TargetList As ObjectListView
        Public Sub New(ByVal treeView As TreeView)
            If treeView.ImageList Is Nothing Then
                treeView.ImageList = New ImageList
                treeView.ImageList.ImageSize = New Size(16, 16)
            End If
            Me.TargetTree = treeView
        End Sub
        Public Sub New(ByVal listView As ObjectListView)
            If listView.SmallImageList Is Nothing Then
                listView.SmallImageList = New ImageList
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

        ''' <summary>
        ''' The index of the result's icon in the list's image lists, adding it on first use.
        ''' Files share one icon per extension; folders share one. Where the shell gives no icon,
        ''' the placeholder file icon stands in. No icons at all gives -1.
        ''' </summary>
        Public Function GetImageIndex(ByVal result As CSearcher.ResultInfo, ByVal noIcons As Boolean) As Integer
            If noIcons Then
                Return -1
            End If
            ' An Ext of TXT and one of txt both map to the key txt, so they reuse one cached icon.
            Dim key As String = If(result.isfile, result.Ext.ToLower(), "<folder>")
            Dim index As Integer = TargetList.SmallImageList.Images.IndexOfKey(key)
            If index >= 0 Then
                Return index
            End If
            Dim small As Icon = FileIconProvider.GetFileIcon(result.Path, True, Not result.isfile)
            Dim large As Icon = FileIconProvider.GetFileIcon(result.Path, False, Not result.isfile)
            ' Both lists get the same key in the same order, so an index from the small list also
            ' points to the matching large image.
            TargetList.SmallImageList.Images.Add(key, If(small, CSearcher.Properties.Resources.file16x16))
            TargetList.LargeImageList.Images.Add(key, If(large, CSearcher.Properties.Resources.file32x32))
            Return TargetList.SmallImageList.Images.IndexOfKey(key)
        End Function

    End Class

End Namespace
