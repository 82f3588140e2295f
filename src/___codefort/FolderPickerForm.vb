Namespace ___codefort
    ''' <summary>
    ''' The folder picker that the main form's "Add..." button opens: a tree of the user's home
    ''' folder and the machine's drives, with check boxes. OK puts each checked folder into
    ''' listIncludedFolders, or the selected one when none is checked. listExcludedFolders is
    ''' read by the caller but this picker has nothing to put in it.
    ''' </summary>
    Public NotInheritable Class FolderPickerForm
        Inherits Form

        Public listIncludedFolders As New List(Of String)
        Public listExcludedFolders As New List(Of String)

        Friend folderTree As TreeView
        Friend buttonOK As Button
        Friend buttonCancel As Button
        Private imageBinder As ImageListBinder

        Public Sub New()
            Me.folderTree = New TreeView()
            Me.buttonOK = New Button()
            Me.buttonCancel = New Button()
            Me.SuspendLayout()

            Me.folderTree.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Me.folderTree.CheckBoxes = True
            Me.folderTree.HideSelection = False
            Me.folderTree.Location = New Point(12, 12)
            Me.folderTree.Name = "folderTree"
            Me.folderTree.Size = New Size(376, 400)
            Me.folderTree.TabIndex = 0
            AddHandler Me.folderTree.BeforeExpand, AddressOf Me.OnBeforeExpand
            ' A 16x16 image list without art: the nodes keep their icon space blank.
            Me.imageBinder = New ImageListBinder(Me.folderTree)

            Me.buttonOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Me.buttonOK.Location = New Point(232, 422)
            Me.buttonOK.Name = "buttonOK"
            Me.buttonOK.Size = New Size(75, 23)
            Me.buttonOK.TabIndex = 1
            Me.buttonOK.Text = "OK"
            Me.buttonOK.UseVisualStyleBackColor = True
            AddHandler Me.buttonOK.Click, AddressOf Me.OnOkClick

            Me.buttonCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Me.buttonCancel.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.buttonCancel.Location = New Point(313, 422)
            Me.buttonCancel.Name = "buttonCancel"
            Me.buttonCancel.Size = New Size(75, 23)
            Me.buttonCancel.TabIndex = 2
            Me.buttonCancel.Text = "Cancel"
            Me.buttonCancel.UseVisualStyleBackColor = True

            Me.AcceptButton = Me.buttonOK
            Me.CancelButton = Me.buttonCancel
            Me.ClientSize = New Size(400, 457)
            Me.Controls.Add(Me.folderTree)
            Me.Controls.Add(Me.buttonOK)
            Me.Controls.Add(Me.buttonCancel)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.MinimumSize = New Size(250, 250)
            Me.Name = "FolderPickerForm"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.Text = "Select folders"
            Me.ResumeLayout(False)

            AddRoots()
        End Sub

        ''' <summary>
        ''' The home folder first, then each ready drive (under Mono: "/" and the mount points).
        ''' </summary>
        Private Sub AddRoots()
            Dim home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
            If home <> "" AndAlso System.IO.Directory.Exists(home) Then
                folderTree.Nodes.Add(NewFolderNode(home, home))
            End If
            Dim drives() As System.IO.DriveInfo = New System.IO.DriveInfo() {}
            Try
                drives = System.IO.DriveInfo.GetDrives()
            Catch
            End Try
            For Each drive As System.IO.DriveInfo In drives
                Try
                    If drive.IsReady Then
                        folderTree.Nodes.Add(NewFolderNode(drive.Name, drive.RootDirectory.FullName))
                    End If
                Catch
                    ' A drive that cannot be asked about is left out.
                End Try
            Next
        End Sub

        ''' <summary>
        ''' A folder node: Tag holds the full path; a dummy child (no Tag) makes it expandable
        ''' until its real children are read on the first expand.
        ''' </summary>
        Private Function NewFolderNode(ByVal text As String, ByVal path As String) As TreeNode
            Dim node As New TreeNode(text)
            node.Tag = path
            node.Nodes.Add(New TreeNode(""))
            Return node
        End Function

        Private Sub OnBeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs)
            Dim node As TreeNode = e.Node
            If node.Nodes.Count <> 1 OrElse node.Nodes(0).Tag IsNot Nothing Then
                Return
            End If
            Dim subDirs As New List(Of String)
            Try
                subDirs.AddRange(System.IO.Directory.GetDirectories(CStr(node.Tag)))
            Catch
                ' An unreadable folder just has no children.
            End Try
            subDirs.Sort(StringComparer.OrdinalIgnoreCase)
            folderTree.BeginUpdate()
            node.Nodes.Clear()
            For Each dir As String In subDirs
                node.Nodes.Add(NewFolderNode(System.IO.Path.GetFileName(dir), dir))
            Next
            folderTree.EndUpdate()
        End Sub

        Private Sub OnOkClick(ByVal sender As Object, ByVal e As EventArgs)
            listIncludedFolders.Clear()
            CollectChecked(folderTree.Nodes)
            ' Nothing checked: the selected folder is picked, as in a plain folder dialog.
            If listIncludedFolders.Count = 0 AndAlso folderTree.SelectedNode IsNot Nothing Then
                listIncludedFolders.Add(CStr(folderTree.SelectedNode.Tag))
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End Sub

        Private Sub CollectChecked(ByVal nodes As TreeNodeCollection)
            For Each node As TreeNode In nodes
                If node.Tag Is Nothing Then
                    Continue For
                End If
                If node.Checked Then
                    listIncludedFolders.Add(CStr(node.Tag))
                End If
                CollectChecked(node.Nodes)
            Next
        End Sub
    End Class
End Namespace
