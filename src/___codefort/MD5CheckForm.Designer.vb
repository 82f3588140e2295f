Namespace ___codefort
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class MD5CheckForm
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
            Me.components = New System.ComponentModel.Container()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MD5CheckForm))
            Me.label_objsDeleted = New System.Windows.Forms.Label()
            Me.label_objsRemaining = New System.Windows.Forms.Label()
            Me.label_Timeelapsed = New System.Windows.Forms.Label()
            Me.label_Timeremaining = New System.Windows.Forms.Label()
            Me.buttonClose = New System.Windows.Forms.Button()
            Me.timer1 = New System.Windows.Forms.Timer(Me.components)
            Me.label1 = New System.Windows.Forms.Label()
            Me.label2 = New System.Windows.Forms.Label()
            Me.statusProgressBarHN2 = New StatusProgressBar()
            Me.gradientPanel1 = New CenteredTextPanel()
            Me.label_BigDelete = New System.Windows.Forms.Label()
            Me.statusProgressBarHN1 = New StatusProgressBar()
            Me.label_CurrentFileSize = New System.Windows.Forms.Label()
            Me.gradientPanel1.SuspendLayout()
            Me.SuspendLayout()
            '
            'label_objsDeleted
            '
            Me.label_objsDeleted.AutoSize = True
            Me.label_objsDeleted.Location = New System.Drawing.Point(10, 56)
            Me.label_objsDeleted.Name = "label_objsDeleted"
            Me.label_objsDeleted.Size = New System.Drawing.Size(107, 13)
            Me.label_objsDeleted.TabIndex = 3
            Me.label_objsDeleted.Text = "Objects processed: 0"
            '
            'label_objsRemaining
            '
            Me.label_objsRemaining.AutoSize = True
            Me.label_objsRemaining.Location = New System.Drawing.Point(10, 73)
            Me.label_objsRemaining.Name = "label_objsRemaining"
            Me.label_objsRemaining.Size = New System.Drawing.Size(106, 13)
            Me.label_objsRemaining.TabIndex = 4
            Me.label_objsRemaining.Text = "Objects remaining:  0"
            '
            'label_Timeelapsed
            '
            Me.label_Timeelapsed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.label_Timeelapsed.AutoSize = True
            Me.label_Timeelapsed.Location = New System.Drawing.Point(9, 200)
            Me.label_Timeelapsed.Name = "label_Timeelapsed"
            Me.label_Timeelapsed.Size = New System.Drawing.Size(124, 13)
            Me.label_Timeelapsed.TabIndex = 5
            Me.label_Timeelapsed.Text = "Time elapsed:   00:00:00"
            '
            'label_Timeremaining
            '
            Me.label_Timeremaining.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.label_Timeremaining.AutoSize = True
            Me.label_Timeremaining.Location = New System.Drawing.Point(9, 215)
            Me.label_Timeremaining.Name = "label_Timeremaining"
            Me.label_Timeremaining.Size = New System.Drawing.Size(126, 13)
            Me.label_Timeremaining.TabIndex = 6
            Me.label_Timeremaining.Text = "Time remaining: 00:00:00"
            '
            'buttonClose
            '
            Me.buttonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.buttonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.buttonClose.Location = New System.Drawing.Point(280, 232)
            Me.buttonClose.Name = "buttonClose"
            Me.buttonClose.Size = New System.Drawing.Size(75, 23)
            Me.buttonClose.TabIndex = 7
            Me.buttonClose.Text = "Cancel"
            Me.buttonClose.UseVisualStyleBackColor = True
            '
            'timer1
            '
            Me.timer1.Interval = 300
            '
            'label1
            '
            Me.label1.AutoSize = True
            Me.label1.Location = New System.Drawing.Point(10, 90)
            Me.label1.Name = "label1"
            Me.label1.Size = New System.Drawing.Size(60, 13)
            Me.label1.TabIndex = 8
            Me.label1.Text = "Current file:"
            '
            'label2
            '
            Me.label2.AutoSize = True
            Me.label2.Location = New System.Drawing.Point(9, 153)
            Me.label2.Name = "label2"
            Me.label2.Size = New System.Drawing.Size(34, 13)
            Me.label2.TabIndex = 10
            Me.label2.Text = "Total:"
            '
            'statusProgressBarHN2
            '
            Me.statusProgressBarHN2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.statusProgressBarHN2.Location = New System.Drawing.Point(13, 169)
            Me.statusProgressBarHN2.Name = "statusProgressBarHN2"
            Me.statusProgressBarHN2.ShowbarBorder = False
            Me.statusProgressBarHN2.Size = New System.Drawing.Size(343, 23)
            Me.statusProgressBarHN2.TabIndex = 9
            Me.statusProgressBarHN2.TextColor = System.Drawing.Color.Black
            '
            'gradientPanel1
            '
            Me.gradientPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.gradientPanel1.BackgroundImage = CType(resources.GetObject("gradientPanel1.BackgroundImage"), System.Drawing.Image)
            Me.gradientPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.gradientPanel1.Controls.Add(Me.label_BigDelete)
            Me.gradientPanel1.Location = New System.Drawing.Point(0, 0)
            Me.gradientPanel1.Name = "gradientPanel1"
            Me.gradientPanel1.PaintBorder = 0!
            Me.gradientPanel1.PaintBorderColor = System.Drawing.Color.MidnightBlue
            Me.gradientPanel1.PaintGradientColor = System.Drawing.Color.LightSteelBlue
            Me.gradientPanel1.PaintIcon = Nothing
            Me.gradientPanel1.Size = New System.Drawing.Size(367, 47)
            Me.gradientPanel1.TabIndex = 2
            '
            'label_BigDelete
            '
            Me.label_BigDelete.AutoSize = True
            Me.label_BigDelete.BackColor = System.Drawing.Color.Transparent
            Me.label_BigDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.label_BigDelete.Location = New System.Drawing.Point(8, 13)
            Me.label_BigDelete.Name = "label_BigDelete"
            Me.label_BigDelete.Size = New System.Drawing.Size(175, 20)
            Me.label_BigDelete.TabIndex = 1
            Me.label_BigDelete.Text = "Processing 0 objects"
            '
            'statusProgressBarHN1
            '
            Me.statusProgressBarHN1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.statusProgressBarHN1.Location = New System.Drawing.Point(13, 123)
            Me.statusProgressBarHN1.Name = "statusProgressBarHN1"
            Me.statusProgressBarHN1.ShowbarBorder = False
            Me.statusProgressBarHN1.Size = New System.Drawing.Size(343, 23)
            Me.statusProgressBarHN1.TabIndex = 0
            Me.statusProgressBarHN1.TextColor = System.Drawing.Color.Black
            '
            'label_CurrentFileSize
            '
            Me.label_CurrentFileSize.AutoSize = True
            Me.label_CurrentFileSize.Location = New System.Drawing.Point(10, 105)
            Me.label_CurrentFileSize.Name = "label_CurrentFileSize"
            Me.label_CurrentFileSize.Size = New System.Drawing.Size(81, 13)
            Me.label_CurrentFileSize.TabIndex = 11
            Me.label_CurrentFileSize.Text = "Current file size:"
            '
            'MD5CheckForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.CancelButton = Me.buttonClose
            Me.ClientSize = New System.Drawing.Size(367, 267)
            Me.Controls.Add(Me.label_CurrentFileSize)
            Me.Controls.Add(Me.label2)
            Me.Controls.Add(Me.statusProgressBarHN2)
            Me.Controls.Add(Me.label1)
            Me.Controls.Add(Me.buttonClose)
            Me.Controls.Add(Me.label_Timeremaining)
            Me.Controls.Add(Me.label_Timeelapsed)
            Me.Controls.Add(Me.label_objsRemaining)
            Me.Controls.Add(Me.label_objsDeleted)
            Me.Controls.Add(Me.gradientPanel1)
            Me.Controls.Add(Me.statusProgressBarHN1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.Name = "FormMD5"
            Me.Text = "Checking MD5"
            Me.gradientPanel1.ResumeLayout(False)
            Me.gradientPanel1.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Private statusProgressBarHN1 As StatusProgressBar
        Private label_BigDelete As System.Windows.Forms.Label
        Private gradientPanel1 As CenteredTextPanel
        Private label_objsDeleted As System.Windows.Forms.Label
        Private label_objsRemaining As System.Windows.Forms.Label
        Private label_Timeelapsed As System.Windows.Forms.Label
        Private label_Timeremaining As System.Windows.Forms.Label
        Private WithEvents buttonClose As System.Windows.Forms.Button
        Private WithEvents timer1 As System.Windows.Forms.Timer
        Private label1 As System.Windows.Forms.Label
        Private statusProgressBarHN2 As StatusProgressBar
        Private label2 As System.Windows.Forms.Label
        Private label_CurrentFileSize As System.Windows.Forms.Label
    End Class
End Namespace
