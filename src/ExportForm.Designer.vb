Partial Public NotInheritable Class ExportForm
    Inherits Form

    ''' <summary>
    '''     Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If (disposing AndAlso (Not components Is Nothing)) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Windows Form Designer generated code"
    Private Sub InitializeComponent()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me._tsvRadio = New System.Windows.Forms.RadioButton()
        Me._xmlRadio = New System.Windows.Forms.RadioButton()
        Me._htmlRadio = New System.Windows.Forms.RadioButton()
        Me._csvRadio = New System.Windows.Forms.RadioButton()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me._selectedResultsRadio = New System.Windows.Forms.RadioButton()
        Me._allResultsRadio = New System.Windows.Forms.RadioButton()
        Me.groupBox3 = New System.Windows.Forms.GroupBox()
        Me._pathTextBox = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.buttonClose = New System.Windows.Forms.Button()
        Me.groupBox4 = New System.Windows.Forms.GroupBox()
        Me._includeHeadersCheck = New System.Windows.Forms.CheckBox()
        Me._includeHiddenCheck = New System.Windows.Forms.CheckBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.groupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        Me.groupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me._tsvRadio)
        Me.groupBox1.Controls.Add(Me._xmlRadio)
        Me.groupBox1.Controls.Add(Me._htmlRadio)
        Me.groupBox1.Controls.Add(Me._csvRadio)
        Me.groupBox1.Location = New System.Drawing.Point(12, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(507, 68)
        Me.groupBox1.TabIndex = 0
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Choose file type:"
        '
        'radioButton_TSV
        '
        Me._tsvRadio.AutoSize = True
        Me._tsvRadio.Location = New System.Drawing.Point(267, 28)
        Me._tsvRadio.Name = "radioButton_TSV"
        Me._tsvRadio.Size = New System.Drawing.Size(120, 17)
        Me._tsvRadio.TabIndex = 3
        Me._tsvRadio.Text = "TSV (tab-separated)"
        Me._tsvRadio.UseVisualStyleBackColor = True
        AddHandler Me._tsvRadio.CheckedChanged, AddressOf Me.radioButton_TSV_CheckedChanged
        '
        'radioButton_XML
        '
        Me._xmlRadio.AutoSize = True
        Me._xmlRadio.Checked = True
        Me._xmlRadio.Location = New System.Drawing.Point(15, 28)
        Me._xmlRadio.Name = "radioButton_XML"
        Me._xmlRadio.Size = New System.Drawing.Size(47, 17)
        Me._xmlRadio.TabIndex = 2
        Me._xmlRadio.TabStop = True
        Me._xmlRadio.Text = "XML"
        Me._xmlRadio.UseVisualStyleBackColor = True
        AddHandler Me._xmlRadio.CheckedChanged, AddressOf Me.radioButton_XML_CheckedChanged
        '
        'radioButton_HTML
        '
        Me._htmlRadio.AutoSize = True
        Me._htmlRadio.Location = New System.Drawing.Point(414, 28)
        Me._htmlRadio.Name = "radioButton_HTML"
        Me._htmlRadio.Size = New System.Drawing.Size(55, 17)
        Me._htmlRadio.TabIndex = 1
        Me._htmlRadio.Text = "HTML"
        Me._htmlRadio.UseVisualStyleBackColor = True
        AddHandler Me._htmlRadio.CheckedChanged, AddressOf Me.radioButton_HTML_CheckedChanged
        '
        'radioButton_CSV
        '
        Me._csvRadio.AutoSize = True
        Me._csvRadio.Location = New System.Drawing.Point(101, 28)
        Me._csvRadio.Name = "radioButton_CSV"
        Me._csvRadio.Size = New System.Drawing.Size(139, 17)
        Me._csvRadio.TabIndex = 0
        Me._csvRadio.Text = "CSV (comma-separated)"
        Me._csvRadio.UseVisualStyleBackColor = True
        AddHandler Me._csvRadio.CheckedChanged, AddressOf Me.radioButton_CSV_CheckedChanged
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me._selectedResultsRadio)
        Me.groupBox2.Controls.Add(Me._allResultsRadio)
        Me.groupBox2.Location = New System.Drawing.Point(12, 86)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(195, 66)
        Me.groupBox2.TabIndex = 1
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Save content:"
        '
        'radioButton_SEL
        '
        Me._selectedResultsRadio.AutoSize = True
        Me._selectedResultsRadio.Location = New System.Drawing.Point(90, 28)
        Me._selectedResultsRadio.Name = "radioButton_SEL"
        Me._selectedResultsRadio.Size = New System.Drawing.Size(100, 17)
        Me._selectedResultsRadio.TabIndex = 3
        Me._selectedResultsRadio.Text = "Selected results"
        Me._selectedResultsRadio.UseVisualStyleBackColor = True
        '
        'radioButtonALL
        '
        Me._allResultsRadio.AutoSize = True
        Me._allResultsRadio.Checked = True
        Me._allResultsRadio.Location = New System.Drawing.Point(15, 28)
        Me._allResultsRadio.Name = "radioButtonALL"
        Me._allResultsRadio.Size = New System.Drawing.Size(69, 17)
        Me._allResultsRadio.TabIndex = 2
        Me._allResultsRadio.TabStop = True
        Me._allResultsRadio.Text = "All results"
        Me._allResultsRadio.UseVisualStyleBackColor = True
        '
        'groupBox3
        '
        Me.groupBox3.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.groupBox3.Controls.Add(Me._pathTextBox)
        Me.groupBox3.Controls.Add(Me.label7)
        Me.groupBox3.Controls.Add(Me.BrowseButton)
        Me.groupBox3.Location = New System.Drawing.Point(12, 158)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(510, 75)
        Me.groupBox3.TabIndex = 2
        Me.groupBox3.TabStop = False
        Me.groupBox3.Text = "Save path:"
        '
        'textBox1
        '
        Me._pathTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me._pathTextBox.Location = New System.Drawing.Point(122, 29)
        Me._pathTextBox.Name = "textBox1"
        Me._pathTextBox.Size = New System.Drawing.Size(307, 20)
        Me._pathTextBox.TabIndex = 3142
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(10, 32)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(91, 13)
        Me.label7.TabIndex = 3141
        Me.label7.Text = "Save file location:"
        '
        'BrowseButton
        '
        Me.BrowseButton.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.BrowseButton.Location = New System.Drawing.Point(435, 28)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(65, 22)
        Me.BrowseButton.TabIndex = 3139
        Me.BrowseButton.Text = "Browse"
        Me.BrowseButton.UseVisualStyleBackColor = True
        AddHandler Me.BrowseButton.Click, AddressOf Me.BrowseButton_Click
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.buttonOK.Location = New System.Drawing.Point(366, 242)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 23)
        Me.buttonOK.TabIndex = 4
        Me.buttonOK.Text = "Save"
        Me.buttonOK.UseVisualStyleBackColor = True
        AddHandler Me.buttonOK.Click, AddressOf Me.buttonOK_Click
        '
        'buttonClose
        '
        Me.buttonClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.buttonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonClose.Location = New System.Drawing.Point(447, 242)
        Me.buttonClose.Name = "buttonClose"
        Me.buttonClose.Size = New System.Drawing.Size(75, 23)
        Me.buttonClose.TabIndex = 3
        Me.buttonClose.Text = "Close"
        Me.buttonClose.UseVisualStyleBackColor = True
        '
        'groupBox4
        '
        Me.groupBox4.Controls.Add(Me._includeHeadersCheck)
        Me.groupBox4.Controls.Add(Me._includeHiddenCheck)
        Me.groupBox4.Location = New System.Drawing.Point(213, 86)
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.Size = New System.Drawing.Size(306, 66)
        Me.groupBox4.TabIndex = 5
        Me.groupBox4.TabStop = False
        Me.groupBox4.Text = "Options"
        '
        'checkBox_Includecolumn
        '
        Me._includeHeadersCheck.AutoSize = True
        Me._includeHeadersCheck.Checked = True
        Me._includeHeadersCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me._includeHeadersCheck.Enabled = False
        Me._includeHeadersCheck.Location = New System.Drawing.Point(157, 30)
        Me._includeHeadersCheck.Name = "checkBox_Includecolumn"
        Me._includeHeadersCheck.Size = New System.Drawing.Size(139, 17)
        Me._includeHeadersCheck.TabIndex = 5
        Me._includeHeadersCheck.Text = "Include column headers"
        Me._includeHeadersCheck.UseVisualStyleBackColor = True
        '
        'checkBox_Includehidden
        '
        Me._includeHiddenCheck.AutoSize = True
        Me._includeHiddenCheck.Checked = True
        Me._includeHiddenCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me._includeHiddenCheck.Enabled = False
        Me._includeHiddenCheck.Location = New System.Drawing.Point(13, 30)
        Me._includeHiddenCheck.Name = "checkBox_Includehidden"
        Me._includeHiddenCheck.Size = New System.Drawing.Size(138, 17)
        Me._includeHiddenCheck.TabIndex = 4
        Me._includeHiddenCheck.Text = "Include hidden columns"
        Me._includeHiddenCheck.UseVisualStyleBackColor = True
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.ForeColor = System.Drawing.Color.DarkRed
        Me.label1.Location = New System.Drawing.Point(22, 247)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(223, 13)
        Me.label1.TabIndex = 6
        Me.label1.Text = "Note: Only XML format is supported for import."
        '
        'FormExportResults
        '
        Me.AcceptButton = Me.buttonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonClose
        Me.ClientSize = New System.Drawing.Size(534, 277)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.groupBox4)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.buttonClose)
        Me.Controls.Add(Me.groupBox3)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(550, 315)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 315)
        Me.Name = "FormExportResults"
        Me.Text = "Export results"
        AddHandler Me.Load, AddressOf Me.ExportForm_Load
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.groupBox3.ResumeLayout(False)
        Me.groupBox3.PerformLayout()
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private groupBox1 As GroupBox
    Private groupBox2 As GroupBox
    Private groupBox3 As GroupBox
    Private label7 As Label
    Private BrowseButton As Button
    Private buttonOK As Button
    Private buttonClose As Button
    Public _xmlRadio As RadioButton
    Public _htmlRadio As RadioButton
    Public _csvRadio As RadioButton
    Public _tsvRadio As RadioButton
    Public _pathTextBox As TextBox
    Public _selectedResultsRadio As RadioButton
    Public _allResultsRadio As RadioButton
    Private groupBox4 As GroupBox
    Public _includeHeadersCheck As CheckBox
    Public _includeHiddenCheck As CheckBox
    Private label1 As Label
#End Region
End Class
