Namespace ___codefort
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileInfoForm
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
        Me.buttonClose = New System.Windows.Forms.Button()
        Me._pathTextBox = New System.Windows.Forms.TextBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'buttonClose
        '
        Me.buttonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonClose.Location = New System.Drawing.Point(391, 87)
        Me.buttonClose.Name = "buttonClose"
        Me.buttonClose.Size = New System.Drawing.Size(75, 23)
        Me.buttonClose.TabIndex = 4
        Me.buttonClose.Text = "Close"
        Me.buttonClose.UseVisualStyleBackColor = True
        AddHandler Me.buttonClose.Click, AddressOf Me.buttonClose_Click
        '
        '_pathTextBox
        '
        Me._pathTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._pathTextBox.Location = New System.Drawing.Point(12, 12)
        Me._pathTextBox.Multiline = True
        Me._pathTextBox.Name = "textBox1"
        Me._pathTextBox.ReadOnly = True
        Me._pathTextBox.Size = New System.Drawing.Size(454, 64)
        Me._pathTextBox.TabIndex = 1
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.button1.Location = New System.Drawing.Point(287, 87)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(98, 23)
        Me.button1.TabIndex = 3
        Me.button1.Text = "Copy to clipboard"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.button1_Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.button2.Location = New System.Drawing.Point(183, 87)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(98, 23)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Open Path"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.buttonOpenPath_Click
        '
        'FileInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 122)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me._pathTextBox)
        Me.Controls.Add(Me.buttonClose)
        Me.MinimumSize = New System.Drawing.Size(400, 140)
        Me.Name = "FormShowAndCopy"
        Me.Text = "File information"
        AddHandler Me.Load, AddressOf Me.FormShowAndCopy_Load
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private buttonClose As System.Windows.Forms.Button
    Public _pathTextBox As System.Windows.Forms.TextBox
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
End Namespace
