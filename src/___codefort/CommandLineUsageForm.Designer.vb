Namespace ___codefort
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class CommandLineUsageForm
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.button_Close = New System.Windows.Forms.Button()
            Me._logoPictureBox = New System.Windows.Forms.PictureBox()
            Me.panel2 = New System.Windows.Forms.Panel()
            Me.listBox1 = New System.Windows.Forms.ListBox()
            Me.label31 = New System.Windows.Forms.Label()
            CType(Me._logoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.panel2.SuspendLayout()
            Me.SuspendLayout()
            '
            'button_Close
            '
            Me.button_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.button_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.button_Close.Location = New System.Drawing.Point(385, 612)
            Me.button_Close.Name = "button_Close"
            Me.button_Close.Size = New System.Drawing.Size(75, 23)
            Me.button_Close.TabIndex = 40
            Me.button_Close.Text = "Close"
            Me.button_Close.UseVisualStyleBackColor = True
            '
            '_logoPictureBox
            '
            Me._logoPictureBox.Location = New System.Drawing.Point(12, 12)
            Me._logoPictureBox.Name = "pictureBox3"
            Me._logoPictureBox.Size = New System.Drawing.Size(32, 32)
            Me._logoPictureBox.TabIndex = 43
            Me._logoPictureBox.TabStop = False
            '
            'panel2
            '
            Me.panel2.BackColor = System.Drawing.SystemColors.Window
            Me.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.panel2.Controls.Add(Me.listBox1)
            Me.panel2.Controls.Add(Me.label31)
            Me.panel2.Location = New System.Drawing.Point(50, 12)
            Me.panel2.Name = "panel2"
            Me.panel2.Size = New System.Drawing.Size(410, 590)
            Me.panel2.TabIndex = 44
            '
            'listBox1
            '
            Me.listBox1.FormattingEnabled = True
            Me.listBox1.Items.AddRange(New Object() { _
                "CSearcher can be run from the command prompt with some arguments:", _
                "", _
                "CSearcher [Folder1] [Folder2] [FolderN] [/Parameter1] [/Parameter2] [/ParameterN]", _
                "", _
                "Folder:", _
                "Any argument that does not start with / will be assumed as a search folder.", _
                "", _
                "Parameters:", _
                "/register - Add item ""Search with CSearcher"" to context menu of Explorer", _
                "/unregister - Remove item ""Search with CSearcher"" from context menu of Explorer", _
                "", _
                "/alldrivers - Add all local drives to search folders", _
                "/startnow - Automatically starts searching after CSearcher opens", _
                "", _
                "/namepattern: - Fill in the name pattern option to search.", _
                Chr(9) & "Example: CSearcher c:\ /namepattern:*.exe|*.dll", _
                "/searchmode: - Sets the search mode", _
                Chr(9) & "Allowed modes: " & Chr(9) & "/searchmode:simple", _
                Chr(9) & Chr(9) & Chr(9) & "/searchmode:exact", _
                Chr(9) & Chr(9) & Chr(9) & "/searchmode:regex", _
                Chr(9) & "Example: CSearcher c:\ /namepattern:*.exe|*.dll /searchmode:exact", _
                "/searchfolders: - Enables or Disables search for folders", _
                Chr(9) & "Allowed modes: " & Chr(9) & "/searchfolders:off", _
                Chr(9) & Chr(9) & " " & Chr(9) & "/searchfolders:on", _
                Chr(9) & "Example: CSearcher c:\ /namepattern:*.exe|*.dll /searchfolders:off", _
                "/searchfiles: - Enables or Disables search for files", _
                Chr(9) & "Allowed modes: " & Chr(9) & "/searchfiles: off", _
                Chr(9) & Chr(9) & " " & Chr(9) & "/searchfiles: on", _
                Chr(9) & "Example: CSearcher c:\ /namepattern:*.exe|*.dll /searchfiles: on", _
                "/insubfolders: - Enables or Disables search in subfolders", _
                Chr(9) & "Allowed modes: " & Chr(9) & "/insubfolders: off", _
                Chr(9) & Chr(9) & " " & Chr(9) & "/insubfolders: on", _
                Chr(9) & "Example: CSearcher c:\ /namepattern:*.exe|*.dll /insubfolders: on", _
                "/loadsearchcriteria: - Loads a search criteria XML file saved in the UI", _
                Chr(9) & "Example: CSearcher c:\ /loadsearchcriteria:c:\s1.xml", _
                "/loadrestrictions: - Loads a restrictions XML file saved in the UI", _
                Chr(9) & "Example: CSearcher c:\ /loadrestrictions:c:\r1.xml", _
                "", _
                "Note 1: The order is not important, all options can be in any position.", _
                "Note 2: Parameter register or unregister should be run with no other parameters", _
                "Note 3: Arguments are case insensitive.", _
                "Note 4: Complex strings for example ""my car file"" should be encloused in """""" like:", _
                "CSearcher ""c:\program files"" ""/namepattern:my car files"" /searchmode:simple"})
            Me.listBox1.Location = New System.Drawing.Point(3, 20)
            Me.listBox1.Name = "listBox1"
            Me.listBox1.Size = New System.Drawing.Size(402, 563)
            Me.listBox1.TabIndex = 3
            '
            'label31
            '
            Me.label31.AutoSize = True
            Me.label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.label31.Location = New System.Drawing.Point(3, 4)
            Me.label31.Name = "label31"
            Me.label31.Size = New System.Drawing.Size(127, 13)
            Me.label31.TabIndex = 2
            Me.label31.Text = "Command line usage:"
            '
            'CommandLineUsageForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(469, 647)
            Me.Controls.Add(Me.panel2)
            Me.Controls.Add(Me._logoPictureBox)
            Me.Controls.Add(Me.button_Close)
            Me.MaximizeBox = False
            Me.MaximumSize = New System.Drawing.Size(485, 685)
            Me.MinimumSize = New System.Drawing.Size(485, 685)
            Me.Name = "FormCommandLine"
            Me.Text = "Command Line Usage"
            CType(Me._logoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
            Me.panel2.ResumeLayout(False)
            Me.panel2.PerformLayout()
            Me.ResumeLayout(False)

        End Sub

        Private button_Close As System.Windows.Forms.Button
        Public _logoPictureBox As System.Windows.Forms.PictureBox
        Private panel2 As System.Windows.Forms.Panel
        Private listBox1 As System.Windows.Forms.ListBox
        Private label31 As System.Windows.Forms.Label

    End Class
End Namespace
