Imports System.Windows.Forms.DataVisualization.Charting

Namespace ___codefort
    Partial Class ResultsChartsForm
        Inherits System.Windows.Forms.Form

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub
        Private components As System.ComponentModel.IContainer
        Private Sub InitializeComponent()
            Dim ChartArea2 As ChartArea = New ChartArea()
            Dim Legend2 As Legend = New Legend()
            Dim Series2 As Series = New Series()
            Dim ChartArea1 As ChartArea = New ChartArea()
            Dim Legend1 As Legend = New Legend()
            Dim Series1 As Series = New Series()
            Dim ChartArea3 As ChartArea = New ChartArea()
            Dim Legend3 As Legend = New Legend()
            Dim Series3 As Series = New Series()
            Me.groupBox1 = New System.Windows.Forms.GroupBox()
            Me.label_LongPaths = New System.Windows.Forms.Label()
            Me.label_TotalSize = New System.Windows.Forms.Label()
            Me.label_Folders = New System.Windows.Forms.Label()
            Me.label1_Files = New System.Windows.Forms.Label()
            Me.tabControl1 = New System.Windows.Forms.TabControl()
            Me.tabPage1 = New System.Windows.Forms.TabPage()
            Me.textBox_showingTopFiles = New System.Windows.Forms.TextBox()
            Me.label1 = New System.Windows.Forms.Label()
            Me.trackBar1 = New System.Windows.Forms.TrackBar()
            Me.chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
            Me.tabPage2 = New System.Windows.Forms.TabPage()
            Me.textBox1 = New System.Windows.Forms.TextBox()
            Me.label2 = New System.Windows.Forms.Label()
            Me.trackBar2 = New System.Windows.Forms.TrackBar()
            Me.chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
            Me.tabPage3 = New System.Windows.Forms.TabPage()
            Me.textBox2 = New System.Windows.Forms.TextBox()
            Me.label3 = New System.Windows.Forms.Label()
            Me.trackBar3 = New System.Windows.Forms.TrackBar()
            Me.chart3 = New System.Windows.Forms.DataVisualization.Charting.Chart()
            Me.groupBox1.SuspendLayout()
            Me.tabControl1.SuspendLayout()
            Me.tabPage1.SuspendLayout()
            CType(Me.trackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.chart1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.tabPage2.SuspendLayout()
            CType(Me.trackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.chart2, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.tabPage3.SuspendLayout()
            CType(Me.trackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.chart3, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'groupBox1
            '
            Me.groupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.groupBox1.Controls.Add(Me.label_LongPaths)
            Me.groupBox1.Controls.Add(Me.label_TotalSize)
            Me.groupBox1.Controls.Add(Me.label_Folders)
            Me.groupBox1.Controls.Add(Me.label1_Files)
            Me.groupBox1.Location = New System.Drawing.Point(12, 12)
            Me.groupBox1.Name = "groupBox1"
            Me.groupBox1.Size = New System.Drawing.Size(1053, 48)
            Me.groupBox1.TabIndex = 1
            Me.groupBox1.TabStop = False
            Me.groupBox1.Text = "Informations:"
            '
            'label_LongPaths
            '
            Me.label_LongPaths.AutoSize = True
            Me.label_LongPaths.Location = New System.Drawing.Point(179, 22)
            Me.label_LongPaths.Name = "label_LongPaths"
            Me.label_LongPaths.Size = New System.Drawing.Size(137, 13)
            Me.label_LongPaths.TabIndex = 3
            Me.label_LongPaths.Text = "Long path names: 1000000"
            '
            'label_TotalSize
            '
            Me.label_TotalSize.AutoSize = True
            Me.label_TotalSize.Location = New System.Drawing.Point(623, 22)
            Me.label_TotalSize.Name = "label_TotalSize"
            Me.label_TotalSize.Size = New System.Drawing.Size(102, 13)
            Me.label_TotalSize.TabIndex = 2
            Me.label_TotalSize.Text = "Total Size: 1000000"
            '
            'label_Folders
            '
            Me.label_Folders.AutoSize = True
            Me.label_Folders.Location = New System.Drawing.Point(419, 22)
            Me.label_Folders.Name = "label_Folders"
            Me.label_Folders.Size = New System.Drawing.Size(89, 13)
            Me.label_Folders.TabIndex = 1
            Me.label_Folders.Text = "Folders: 1000000"
            '
            'label1_Files
            '
            Me.label1_Files.AutoSize = True
            Me.label1_Files.Location = New System.Drawing.Point(23, 22)
            Me.label1_Files.Name = "label1_Files"
            Me.label1_Files.Size = New System.Drawing.Size(76, 13)
            Me.label1_Files.TabIndex = 0
            Me.label1_Files.Text = "Files: 1000000"
            '
            'tabControl1
            '
            Me.tabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.tabControl1.Controls.Add(Me.tabPage1)
            Me.tabControl1.Controls.Add(Me.tabPage2)
            Me.tabControl1.Controls.Add(Me.tabPage3)
            Me.tabControl1.Location = New System.Drawing.Point(12, 66)
            Me.tabControl1.Name = "tabControl1"
            Me.tabControl1.SelectedIndex = 0
            Me.tabControl1.Size = New System.Drawing.Size(1053, 511)
            Me.tabControl1.TabIndex = 3
            '
            'tabPage1
            '
            Me.tabPage1.BackColor = System.Drawing.SystemColors.Control
            Me.tabPage1.Controls.Add(Me.textBox_showingTopFiles)
            Me.tabPage1.Controls.Add(Me.label1)
            Me.tabPage1.Controls.Add(Me.trackBar1)
            Me.tabPage1.Controls.Add(Me.chart1)
            Me.tabPage1.Location = New System.Drawing.Point(4, 22)
            Me.tabPage1.Name = "tabPage1"
            Me.tabPage1.Padding = New System.Windows.Forms.Padding(3)
            Me.tabPage1.Size = New System.Drawing.Size(1045, 485)
            Me.tabPage1.TabIndex = 0
            Me.tabPage1.Text = "Top largest files (by size)"
            '
            'textBox_showingTopFiles
            '
            Me.textBox_showingTopFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.textBox_showingTopFiles.Location = New System.Drawing.Point(921, 440)
            Me.textBox_showingTopFiles.Name = "textBox_showingTopFiles"
            Me.textBox_showingTopFiles.ReadOnly = True
            Me.textBox_showingTopFiles.Size = New System.Drawing.Size(100, 20)
            Me.textBox_showingTopFiles.TabIndex = 6
            '
            'label1
            '
            Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.label1.AutoSize = True
            Me.label1.Location = New System.Drawing.Point(918, 386)
            Me.label1.Name = "label1"
            Me.label1.Size = New System.Drawing.Size(90, 13)
            Me.label1.TabIndex = 5
            Me.label1.Text = "# of files to show:"
            '
            'trackBar1
            '
            Me.trackBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.trackBar1.Location = New System.Drawing.Point(921, 402)
            Me.trackBar1.Maximum = 30
            Me.trackBar1.Minimum = 10
            Me.trackBar1.Name = "trackBar1"
            Me.trackBar1.Size = New System.Drawing.Size(104, 45)
            Me.trackBar1.TabIndex = 4
            Me.trackBar1.TickFrequency = 2
            Me.trackBar1.Value = 10
            AddHandler Me.trackBar1.Scroll, AddressOf Me.trackBar1_Scroll
            '
            'chart1
            '
            Me.chart1.BackColor = System.Drawing.SystemColors.Control
            ChartArea2.Name = "ChartArea1"
            Me.chart1.ChartAreas.Add(ChartArea2)
            Me.chart1.Dock = System.Windows.Forms.DockStyle.Fill
            Legend2.Name = "Legend1"
            Me.chart1.Legends.Add(Legend2)
            Me.chart1.Location = New System.Drawing.Point(3, 3)
            Me.chart1.Name = "chart1"
            Series2.ChartArea = "ChartArea1"
            Series2.Legend = "Legend1"
            Series2.Name = "Series1"
            Series2.YValuesPerPoint = 4
            Me.chart1.Series.Add(Series2)
            Me.chart1.Size = New System.Drawing.Size(1039, 479)
            Me.chart1.TabIndex = 3
            Me.chart1.Text = "chart1"
            AddHandler Me.chart1.MouseDown, AddressOf Me.chart1_MouseDown
            '
            'tabPage2
            '
            Me.tabPage2.BackColor = System.Drawing.SystemColors.Control
            Me.tabPage2.Controls.Add(Me.textBox1)
            Me.tabPage2.Controls.Add(Me.label2)
            Me.tabPage2.Controls.Add(Me.trackBar2)
            Me.tabPage2.Controls.Add(Me.chart2)
            Me.tabPage2.Location = New System.Drawing.Point(4, 22)
            Me.tabPage2.Name = "tabPage2"
            Me.tabPage2.Padding = New System.Windows.Forms.Padding(3)
            Me.tabPage2.Size = New System.Drawing.Size(1045, 485)
            Me.tabPage2.TabIndex = 1
            Me.tabPage2.Text = "Top largest extensions (by size)"
            '
            'textBox1
            '
            Me.textBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.textBox1.Location = New System.Drawing.Point(921, 440)
            Me.textBox1.Name = "textBox1"
            Me.textBox1.ReadOnly = True
            Me.textBox1.Size = New System.Drawing.Size(100, 20)
            Me.textBox1.TabIndex = 9
            '
            'label2
            '
            Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.label2.AutoSize = True
            Me.label2.Location = New System.Drawing.Point(918, 386)
            Me.label2.Name = "label2"
            Me.label2.Size = New System.Drawing.Size(122, 13)
            Me.label2.TabIndex = 8
            Me.label2.Text = "# of extensions to show:"
            '
            'trackBar2
            '
            Me.trackBar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.trackBar2.Location = New System.Drawing.Point(921, 402)
            Me.trackBar2.Maximum = 30
            Me.trackBar2.Minimum = 10
            Me.trackBar2.Name = "trackBar2"
            Me.trackBar2.Size = New System.Drawing.Size(104, 45)
            Me.trackBar2.TabIndex = 7
            Me.trackBar2.TickFrequency = 2
            Me.trackBar2.Value = 10
            AddHandler Me.trackBar2.Scroll, AddressOf Me.trackBar2_Scroll
            '
            'chart2
            '
            Me.chart2.BackColor = System.Drawing.SystemColors.Control
            ChartArea1.Name = "ChartArea1"
            Me.chart2.ChartAreas.Add(ChartArea1)
            Me.chart2.Dock = System.Windows.Forms.DockStyle.Fill
            Legend1.Name = "Legend1"
            Me.chart2.Legends.Add(Legend1)
            Me.chart2.Location = New System.Drawing.Point(3, 3)
            Me.chart2.Name = "chart2"
            Series1.ChartArea = "ChartArea1"
            Series1.Legend = "Legend1"
            Series1.Name = "Series1"
            Series1.YValuesPerPoint = 4
            Me.chart2.Series.Add(Series1)
            Me.chart2.Size = New System.Drawing.Size(1039, 479)
            Me.chart2.TabIndex = 6
            Me.chart2.Text = "chart2"
            '
            'tabPage3
            '
            Me.tabPage3.BackColor = System.Drawing.SystemColors.Control
            Me.tabPage3.Controls.Add(Me.textBox2)
            Me.tabPage3.Controls.Add(Me.label3)
            Me.tabPage3.Controls.Add(Me.trackBar3)
            Me.tabPage3.Controls.Add(Me.chart3)
            Me.tabPage3.Location = New System.Drawing.Point(4, 22)
            Me.tabPage3.Name = "tabPage3"
            Me.tabPage3.Padding = New System.Windows.Forms.Padding(3)
            Me.tabPage3.Size = New System.Drawing.Size(1045, 485)
            Me.tabPage3.TabIndex = 2
            Me.tabPage3.Text = "Top largest extensions (by quantity)"
            '
            'textBox2
            '
            Me.textBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.textBox2.Location = New System.Drawing.Point(921, 440)
            Me.textBox2.Name = "textBox2"
            Me.textBox2.ReadOnly = True
            Me.textBox2.Size = New System.Drawing.Size(100, 20)
            Me.textBox2.TabIndex = 9
            '
            'label3
            '
            Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.label3.AutoSize = True
            Me.label3.Location = New System.Drawing.Point(918, 386)
            Me.label3.Name = "label3"
            Me.label3.Size = New System.Drawing.Size(119, 13)
            Me.label3.TabIndex = 8
            Me.label3.Text = "# of extensions to show"
            '
            'trackBar3
            '
            Me.trackBar3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.trackBar3.Location = New System.Drawing.Point(921, 402)
            Me.trackBar3.Maximum = 30
            Me.trackBar3.Minimum = 10
            Me.trackBar3.Name = "trackBar3"
            Me.trackBar3.Size = New System.Drawing.Size(104, 45)
            Me.trackBar3.TabIndex = 7
            Me.trackBar3.TickFrequency = 2
            Me.trackBar3.Value = 10
            AddHandler Me.trackBar3.Scroll, AddressOf Me.trackBar3_Scroll
            '
            'chart3
            '
            Me.chart3.BackColor = System.Drawing.SystemColors.Control
            ChartArea3.Name = "ChartArea1"
            Me.chart3.ChartAreas.Add(ChartArea3)
            Me.chart3.Dock = System.Windows.Forms.DockStyle.Fill
            Legend3.Name = "Legend1"
            Me.chart3.Legends.Add(Legend3)
            Me.chart3.Location = New System.Drawing.Point(3, 3)
            Me.chart3.Name = "chart3"
            Series3.ChartArea = "ChartArea1"
            Series3.Legend = "Legend1"
            Series3.Name = "Series1"
            Series3.YValuesPerPoint = 4
            Me.chart3.Series.Add(Series3)
            Me.chart3.Size = New System.Drawing.Size(1039, 479)
            Me.chart3.TabIndex = 6
            Me.chart3.Text = "chart3"
            '
            'FormCharts
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(1077, 589)
            Me.Controls.Add(Me.tabControl1)
            Me.Controls.Add(Me.groupBox1)
            Me.MinimumSize = New System.Drawing.Size(650, 400)
            Me.Name = "FormCharts"
            Me.Text = "Results charts"
            AddHandler Me.Load, AddressOf Me.ResultsChartsForm_Load
            Me.groupBox1.ResumeLayout(False)
            Me.groupBox1.PerformLayout()
            Me.tabControl1.ResumeLayout(False)
            Me.tabPage1.ResumeLayout(False)
            Me.tabPage1.PerformLayout()
            CType(Me.trackBar1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.chart1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.tabPage2.ResumeLayout(False)
            Me.tabPage2.PerformLayout()
            CType(Me.trackBar2, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.chart2, System.ComponentModel.ISupportInitialize).EndInit()
            Me.tabPage3.ResumeLayout(False)
            Me.tabPage3.PerformLayout()
            CType(Me.trackBar3, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.chart3, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub
        Private groupBox1 As GroupBox
        Private label1_Files As Label
        Private label_Folders As Label
        Private label_TotalSize As Label
        Private label_LongPaths As Label
        Private tabControl1 As TabControl
        Private tabPage1 As TabPage
        Private label1 As Label
        Private trackBar1 As TrackBar
        Private chart1 As Chart
        Private tabPage2 As TabPage
        Private tabPage3 As TabPage
        Private label2 As Label
        Private trackBar2 As TrackBar
        Private chart2 As Chart
        Private label3 As Label
        Private trackBar3 As TrackBar
        Private chart3 As Chart
        Private textBox_showingTopFiles As TextBox
        Private textBox1 As TextBox
        Private textBox2 As TextBox

    End Class
End Namespace
