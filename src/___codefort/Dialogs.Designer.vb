Namespace ___codefort
    Partial Class DeleteConfirmDialog
    	Inherits Form

    	Private components As System.ComponentModel.IContainer
    	Private _iconPictureBox As PictureBox
    	Private _promptLabel As Label
    	Private _cancelButton As Button
    	Private _okButton As Button
    	Public _fileNameLabel As Label
    	Public _skipErrorsCheckBox As CheckBox
    	Public _recycleBinRadio As RadioButton
    	Public _deletePermanentlyRadio As RadioButton
    	Private _permanentNoteLabel As Label
    	Private _networkNoteLabel As Label

    	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    		If disposing AndAlso components IsNot Nothing Then
    			components.Dispose()
    		End If
    		MyBase.Dispose(disposing)
    	End Sub

    	Private Sub InitializeComponent()
    		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeleteConfirmDialog))
    		Me._iconPictureBox = New System.Windows.Forms.PictureBox()
    		Me._promptLabel = New System.Windows.Forms.Label()
    		Me._fileNameLabel = New System.Windows.Forms.Label()
    		Me._deletePermanentlyRadio = New System.Windows.Forms.RadioButton()
    		Me._recycleBinRadio = New System.Windows.Forms.RadioButton()
    		Me._cancelButton = New System.Windows.Forms.Button()
    		Me._okButton = New System.Windows.Forms.Button()
    		Me._skipErrorsCheckBox = New System.Windows.Forms.CheckBox()
    		Me._permanentNoteLabel = New System.Windows.Forms.Label()
    		Me._networkNoteLabel = New System.Windows.Forms.Label()
    		CType(Me._iconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    		Me.SuspendLayout()
    		' 
    		' pictureBox1
    		' 
    		Me._iconPictureBox.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
    		Me._iconPictureBox.Location = New System.Drawing.Point(22, 22)
    		Me._iconPictureBox.Name = "pictureBox1"
    		Me._iconPictureBox.Size = New System.Drawing.Size(32, 32)
    		Me._iconPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    		Me._iconPictureBox.TabIndex = 0
    		Me._iconPictureBox.TabStop = False
    		' 
    		' label1
    		' 
    		Me._promptLabel.AutoSize = True
    		Me._promptLabel.Location = New System.Drawing.Point(60, 22)
    		Me._promptLabel.Name = "label1"
    		Me._promptLabel.Size = New System.Drawing.Size(124, 13)
    		Me._promptLabel.TabIndex = 1
    		Me._promptLabel.Text = "You are about to delete: "
    		' 
    		' label_filename
    		' 
    		Me._fileNameLabel.AutoSize = True
    		Me._fileNameLabel.Location = New System.Drawing.Point(179, 22)
    		Me._fileNameLabel.MaximumSize = New System.Drawing.Size(281, 0)
    		Me._fileNameLabel.Name = "label_filename"
    		Me._fileNameLabel.Size = New System.Drawing.Size(66, 13)
    		Me._fileNameLabel.TabIndex = 2
    		Me._fileNameLabel.Text = "Something..."
    		' 
    		' radioButton1
    		' 
    		Me._deletePermanentlyRadio.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    		Me._deletePermanentlyRadio.AutoSize = True
    		Me._deletePermanentlyRadio.Location = New System.Drawing.Point(63, 53)
    		Me._deletePermanentlyRadio.Name = "radioButton1"
    		Me._deletePermanentlyRadio.Size = New System.Drawing.Size(116, 17)
    		Me._deletePermanentlyRadio.TabIndex = 3
    		Me._deletePermanentlyRadio.Text = "Delete permanently"
    		Me._deletePermanentlyRadio.UseVisualStyleBackColor = True
    		' 
    		' radioButton2
    		' 
    		Me._recycleBinRadio.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    		Me._recycleBinRadio.AutoSize = True
    		Me._recycleBinRadio.Checked = True
    		Me._recycleBinRadio.Location = New System.Drawing.Point(63, 76)
    		Me._recycleBinRadio.Name = "radioButton2"
    		Me._recycleBinRadio.Size = New System.Drawing.Size(118, 17)
    		Me._recycleBinRadio.TabIndex = 4
    		Me._recycleBinRadio.TabStop = True
    		Me._recycleBinRadio.Text = "Move to recycle bin"
    		Me._recycleBinRadio.UseVisualStyleBackColor = True
    		' 
    		' buttonClose
    		' 
    		Me._cancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    		Me._cancelButton.Location = New System.Drawing.Point(388, 105)
    		Me._cancelButton.Name = "buttonClose"
    		Me._cancelButton.Size = New System.Drawing.Size(75, 23)
    		Me._cancelButton.TabIndex = 8
    		Me._cancelButton.Text = "Cancel"
    		Me._cancelButton.UseVisualStyleBackColor = True
    		' 
    		' button_OK
    		' 
    		Me._okButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._okButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    		Me._okButton.Location = New System.Drawing.Point(307, 105)
    		Me._okButton.Name = "button_OK"
    		Me._okButton.Size = New System.Drawing.Size(75, 23)
    		Me._okButton.TabIndex = 9
    		Me._okButton.Text = "OK"
    		Me._okButton.UseVisualStyleBackColor = True
    		AddHandler Me._okButton.Click, AddressOf OkButton_Click
    		' 
    		' checkBox_SkipErrors
    		' 
    		Me._skipErrorsCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    		Me._skipErrorsCheckBox.AutoSize = True
    		Me._skipErrorsCheckBox.Checked = True
    		Me._skipErrorsCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
    		Me._skipErrorsCheckBox.Location = New System.Drawing.Point(63, 109)
    		Me._skipErrorsCheckBox.Name = "checkBox_SkipErrors"
    		Me._skipErrorsCheckBox.Size = New System.Drawing.Size(128, 17)
    		Me._skipErrorsCheckBox.TabIndex = 10
    		Me._skipErrorsCheckBox.Text = "Ignore and skip errors"
    		Me._skipErrorsCheckBox.UseVisualStyleBackColor = True
    		' 
    		' label2
    		' 
    		Me._permanentNoteLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    		Me._permanentNoteLabel.AutoSize = True
    		Me._permanentNoteLabel.Location = New System.Drawing.Point(185, 55)
    		Me._permanentNoteLabel.Name = "label2"
    		Me._permanentNoteLabel.Size = New System.Drawing.Size(170, 13)
    		Me._permanentNoteLabel.TabIndex = 11
    		Me._permanentNoteLabel.Text = "(This operation cannot be undone)"
    		AddHandler Me._permanentNoteLabel.Click, AddressOf PermanentNoteLabel_Click
    		' 
    		' label3
    		' 
    		Me._networkNoteLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    		Me._networkNoteLabel.AutoSize = True
    		Me._networkNoteLabel.Location = New System.Drawing.Point(185, 78)
    		Me._networkNoteLabel.Name = "label3"
    		Me._networkNoteLabel.Size = New System.Drawing.Size(220, 13)
    		Me._networkNoteLabel.TabIndex = 12
    		Me._networkNoteLabel.Text = "(Network objects will be permanently deleted)"
    		AddHandler Me._networkNoteLabel.Click, AddressOf NetworkNoteLabel_Click
    		' 
    		' FormDeleteDialog
    		' 
    		Me.AcceptButton = Me._okButton
    		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0F, 13.0F)
    		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    		Me.CancelButton = Me._cancelButton
    		Me.ClientSize = New System.Drawing.Size(475, 140)
    		Me.Controls.Add(Me._networkNoteLabel)
    		Me.Controls.Add(Me._permanentNoteLabel)
    		Me.Controls.Add(Me._skipErrorsCheckBox)
    		Me.Controls.Add(Me._okButton)
    		Me.Controls.Add(Me._cancelButton)
    		Me.Controls.Add(Me._recycleBinRadio)
    		Me.Controls.Add(Me._deletePermanentlyRadio)
    		Me.Controls.Add(Me._fileNameLabel)
    		Me.Controls.Add(Me._promptLabel)
    		Me.Controls.Add(Me._iconPictureBox)
    		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    		Me.MaximizeBox = False
    		Me.MinimizeBox = False
    		Me.Name = "FormDeleteDialog"
    		Me.Text = "Delete permanently?"
    		AddHandler Me.Load, AddressOf DeleteConfirmDialog_Load
    		CType(Me._iconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    		Me.ResumeLayout(False)
    		Me.PerformLayout()
    	End Sub
    End Class

    Partial Class RegexPatternsForm
    	Inherits Form

    	Private components As System.ComponentModel.IContainer
    	Private _metacharListView As ListView
    	Private _metacharColumn As ColumnHeader
    	Private _descriptionColumn As ColumnHeader
    	Private _exampleRegexColumn As ColumnHeader
    	Private _exampleResultsColumn As ColumnHeader
    	Private _escapeListView As ListView
    	Private _charColumn As ColumnHeader
    	Private _escapeDescriptionColumn As ColumnHeader
    	Private _classListView As ListView
    	Private _classMetacharColumn As ColumnHeader
    	Private _classDescriptionColumn As ColumnHeader
    	Private _regexLabel As Label
    	Private _testStringLabel As Label
    	Private _testGroupBox As GroupBox
    	Private _replaceButton As Button
    	Private _addButton As Button
    	Private _closeButton As Button
    	Private _helpTextBox As TextBox
    	Private _resultsLabel As Label
    	Private _testStringRichTextBox As RichTextBox
    	Private _resultsRichTextBox As RichTextBox
    	Public _regexTextBox As TextBox

    	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    		If disposing AndAlso components IsNot Nothing Then
    			components.Dispose()
    		End If
    		MyBase.Dispose(disposing)
    	End Sub

    	Private Sub InitializeComponent()
    		Dim listViewItem1 As ListViewItem = New ListViewItem(New String() {"^", "Start of a string.", "^abc", "abc, abcdefg, abc123, ..."}, -1)
    		Dim listViewItem2 As ListViewItem = New ListViewItem(New String() {"$", "End of a string.", "abc$", "abc, endsinabc, 123abc, ..."}, -1)
    		Dim listViewItem3 As ListViewItem = New ListViewItem(New String() {".", "Any character (except " & ChrW(10) & " newline)", "a.c", "abc, aac, acc, adc, aec, ..."}, -1)
    		Dim listViewItem4 As ListViewItem = New ListViewItem(New String() {"|", "Alternation.", "bill|ted", "ted, bill"}, -1)
    		Dim listViewItem5 As ListViewItem = New ListViewItem(New String() {"{...}", "Explicit quantifier notation. Matches the specified quantity of the previous token.", "ab{2}c", "abbc"}, -1)
    		Dim listViewItem6 As ListViewItem = New ListViewItem(New String() {"[...]", "Explicit set of characters to match. Match any character in the set.", "a[bB]c", "abc, aBc"}, -1)
    		Dim listViewItem7 As ListViewItem = New ListViewItem(New String() {"(...)", "Groups multiple tokens and creates a capture group for extracting a substring or using a backreference.", "(abc){2}", "abcabc"}, -1)
    		Dim listViewItem8 As ListViewItem = New ListViewItem(New String() {"*", "Matches 0 or more of previous expression.", "ab*c", "ac, abc, abbc, abbbc, ..."}, -1)
    		Dim listViewItem9 As ListViewItem = New ListViewItem(New String() {"+", "Matches 0 or more of previous expression.", "ab+c", "abc, abbc, abbbc, ..."}, -1)
    		Dim listViewItem10 As ListViewItem = New ListViewItem(New String() {"?", "Matches 0 or 1 of the preceding token, effectively making it optional.", "ab?c", "ac, abc"}, -1)
    		Dim listViewItem11 As ListViewItem = New ListViewItem(New String() {"\", "Preceding one of the above, it is a literal instead of a special character. Preceding a special matching character, see below.", "a\sc", "a c"}, -1)
    		Dim listViewItem12 As ListViewItem = New ListViewItem(New String() {"All", "Characters other than . $ ^ { [ ( | ) ] } * + ? \ match themselves."}, -1)
    		Dim listViewItem13 As ListViewItem = New ListViewItem(New String() {"\a", "Matches a bell (alarm) \u0007."}, -1)
    		Dim listViewItem14 As ListViewItem = New ListViewItem(New String() {"\b", "Matches a backspace \u0008 if in a []; otherwise matches a word boundary (between \w and \W characters)."}, -1)
    		Dim listViewItem15 As ListViewItem = New ListViewItem(New String() {"\t", "Matches a tab \u0009."}, -1)
    		Dim listViewItem16 As ListViewItem = New ListViewItem(New String() {"\r", "Matches a carriage return \u000D."}, -1)
    		Dim listViewItem17 As ListViewItem = New ListViewItem(New String() {"\v", "Matches a vertical tab \u000B."}, -1)
    		Dim listViewItem18 As ListViewItem = New ListViewItem(New String() {"\f", "Matches a form feed \u000C."}, -1)
    		Dim listViewItem19 As ListViewItem = New ListViewItem(New String() {"\n", "Matches a new line \u000A."}, -1)
    		Dim listViewItem20 As ListViewItem = New ListViewItem(New String() {"\e", "Matches an escape \u001B."}, -1)
    		Dim listViewItem21 As ListViewItem = New ListViewItem(New String() {"\040", "Matches an ASCII character as octal (up to three digits); numbers with no leading zero are backreferences if they have only one digit. 040 is an example"}, -1)
    		Dim listViewItem22 As ListViewItem = New ListViewItem(New String() {"\x20", "Matches an ASCII character using hexadecimal representation (exactly two digits). x20 is an example."}, -1)
    		Dim listViewItem23 As ListViewItem = New ListViewItem(New String() {".", "Matches any character except " & ChrW(10) & ". If modified by the Singleline option, a period character matches any character."}, -1)
    		Dim listViewItem24 As ListViewItem = New ListViewItem(New String() {"[^aeiou]", "Matches any single character not in the specified set of characters."}, -1)
    		Dim listViewItem25 As ListViewItem = New ListViewItem(New String() {"[0-9a-fA-F]", "Use of a hyphen (–) allows specification of contiguous character ranges."}, -1)
    		Dim listViewItem26 As ListViewItem = New ListViewItem(New String() {"\w", "Matches any word character (alphanumeric & underscore). Only matches low-ascii characters (no accented or non-roman characters). Equivalent to [A-Za-z0-9_]"}, -1)
    		Dim listViewItem27 As ListViewItem = New ListViewItem(New String() {"\W", "Matches any character that is not a word character (alphanumeric & underscore). Equivalent to [^A-Za-z0-9_]"}, -1)
    		Dim listViewItem28 As ListViewItem = New ListViewItem(New String() {"\s", "Matches any whitespace character (spaces, tabs, line breaks)."}, -1)
    		Dim listViewItem29 As ListViewItem = New ListViewItem(New String() {"\S", "Matches any character that is not a whitespace character (spaces, tabs, line breaks)."}, -1)
    		Dim listViewItem30 As ListViewItem = New ListViewItem(New String() {"\d", "Matches any digit character (0-9). Equivalent to [0-9]."}, -1)
    		Dim listViewItem31 As ListViewItem = New ListViewItem(New String() {"\D", "Matches any character that is not a digit character (0-9). Equivalent to [^0-9]."}, -1)
    		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegexPatternsForm))
    		Me._metacharListView = New System.Windows.Forms.ListView()
    		Me._metacharColumn = New System.Windows.Forms.ColumnHeader()
    		Me._descriptionColumn = New System.Windows.Forms.ColumnHeader()
    		Me._exampleRegexColumn = New System.Windows.Forms.ColumnHeader()
    		Me._exampleResultsColumn = New System.Windows.Forms.ColumnHeader()
    		Me._escapeListView = New System.Windows.Forms.ListView()
    		Me._charColumn = New System.Windows.Forms.ColumnHeader()
    		Me._escapeDescriptionColumn = New System.Windows.Forms.ColumnHeader()
    		Me._classListView = New System.Windows.Forms.ListView()
    		Me._classMetacharColumn = New System.Windows.Forms.ColumnHeader()
    		Me._classDescriptionColumn = New System.Windows.Forms.ColumnHeader()
    		Me._regexTextBox = New System.Windows.Forms.TextBox()
    		Me._regexLabel = New System.Windows.Forms.Label()
    		Me._testStringLabel = New System.Windows.Forms.Label()
    		Me._testGroupBox = New System.Windows.Forms.GroupBox()
    		Me._replaceButton = New System.Windows.Forms.Button()
    		Me._addButton = New System.Windows.Forms.Button()
    		Me._closeButton = New System.Windows.Forms.Button()
    		Me._helpTextBox = New System.Windows.Forms.TextBox()
    		Me._resultsLabel = New System.Windows.Forms.Label()
    		Me._testStringRichTextBox = New System.Windows.Forms.RichTextBox()
    		Me._resultsRichTextBox = New System.Windows.Forms.RichTextBox()
    		Me._testGroupBox.SuspendLayout()
    		Me.SuspendLayout()
    		' 
    		' listView1
    		' 
    		Me._metacharListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._metacharListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader(3) {Me._metacharColumn, Me._descriptionColumn, Me._exampleRegexColumn, Me._exampleResultsColumn})
    		Me._metacharListView.FullRowSelect = True
    		Me._metacharListView.Items.AddRange(New System.Windows.Forms.ListViewItem(10) {listViewItem1, listViewItem2, listViewItem3, listViewItem4, listViewItem5, listViewItem6, listViewItem7, listViewItem8, listViewItem9, listViewItem10, listViewItem11})
    		Me._metacharListView.Location = New System.Drawing.Point(12, 15)
    		Me._metacharListView.Name = "listView1"
    		Me._metacharListView.Size = New System.Drawing.Size(880, 217)
    		Me._metacharListView.TabIndex = 1
    		Me._metacharListView.UseCompatibleStateImageBehavior = False
    		Me._metacharListView.View = System.Windows.Forms.View.Details
    		' 
    		' Metachar
    		' 
    		Me._metacharColumn.Text = "Metachar"
    		Me._metacharColumn.Width = 57
    		' 
    		' Description
    		' 
    		Me._descriptionColumn.Text = "Description"
    		Me._descriptionColumn.Width = 593
    		' 
    		' Example regex
    		' 
    		Me._exampleRegexColumn.Text = "Example regex"
    		Me._exampleRegexColumn.Width = 81
    		' 
    		' Example results
    		' 
    		Me._exampleResultsColumn.Text = "Example results"
    		Me._exampleResultsColumn.Width = 140
    		' 
    		' listView2
    		' 
    		Me._escapeListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._escapeListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader(1) {Me._charColumn, Me._escapeDescriptionColumn})
    		Me._escapeListView.FullRowSelect = True
    		Me._escapeListView.Items.AddRange(New System.Windows.Forms.ListViewItem(10) {listViewItem12, listViewItem13, listViewItem14, listViewItem15, listViewItem16, listViewItem17, listViewItem18, listViewItem19, listViewItem20, listViewItem21, listViewItem22})
    		Me._escapeListView.Location = New System.Drawing.Point(12, 238)
    		Me._escapeListView.Name = "listView2"
    		Me._escapeListView.Size = New System.Drawing.Size(880, 217)
    		Me._escapeListView.TabIndex = 2
    		Me._escapeListView.UseCompatibleStateImageBehavior = False
    		Me._escapeListView.View = System.Windows.Forms.View.Details
    		' 
    		' Char
    		' 
    		Me._charColumn.Text = "Char"
    		Me._charColumn.Width = 58
    		' 
    		' others
    		' 
    		Me._escapeDescriptionColumn.Text = "Description"
    		Me._escapeDescriptionColumn.Width = 810
    		' 
    		' listView3
    		' 
    		Me._classListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._classListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader(1) {Me._classMetacharColumn, Me._classDescriptionColumn})
    		Me._classListView.FullRowSelect = True
    		Me._classListView.Items.AddRange(New System.Windows.Forms.ListViewItem(8) {listViewItem23, listViewItem24, listViewItem25, listViewItem26, listViewItem27, listViewItem28, listViewItem29, listViewItem30, listViewItem31})
    		Me._classListView.Location = New System.Drawing.Point(12, 461)
    		Me._classListView.Name = "listView3"
    		Me._classListView.Size = New System.Drawing.Size(880, 184)
    		Me._classListView.TabIndex = 3
    		Me._classListView.UseCompatibleStateImageBehavior = False
    		Me._classListView.View = System.Windows.Forms.View.Details
    		' 
    		' Metachar
    		' 
    		Me._classMetacharColumn.Text = "Metachar"
    		Me._classMetacharColumn.Width = 57
    		' 
    		' Description
    		' 
    		Me._classDescriptionColumn.Text = "Description"
    		Me._classDescriptionColumn.Width = 810
    		' 
    		' textBox_regex
    		' 
    		Me._regexTextBox.Location = New System.Drawing.Point(9, 41)
    		Me._regexTextBox.Name = "textBox_regex"
    		Me._regexTextBox.Size = New System.Drawing.Size(205, 20)
    		Me._regexTextBox.TabIndex = 4
    		AddHandler Me._regexTextBox.TextChanged, AddressOf TestRegex_TextChanged
    		' 
    		' label1
    		' 
    		Me._regexLabel.AutoSize = True
    		Me._regexLabel.Location = New System.Drawing.Point(6, 25)
    		Me._regexLabel.Name = "label1"
    		Me._regexLabel.Size = New System.Drawing.Size(94, 13)
    		Me._regexLabel.TabIndex = 5
    		Me._regexLabel.Text = "Regex expression:"
    		' 
    		' label2
    		' 
    		Me._testStringLabel.AutoSize = True
    		Me._testStringLabel.Location = New System.Drawing.Point(6, 67)
    		Me._testStringLabel.Name = "label2"
    		Me._testStringLabel.Size = New System.Drawing.Size(59, 13)
    		Me._testStringLabel.TabIndex = 7
    		Me._testStringLabel.Text = "Test string:"
    		' 
    		' groupBox3
    		' 
    		Me._testGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._testGroupBox.Controls.Add(Me._resultsRichTextBox)
    		Me._testGroupBox.Controls.Add(Me._testStringRichTextBox)
    		Me._testGroupBox.Controls.Add(Me._resultsLabel)
    		Me._testGroupBox.Controls.Add(Me._regexLabel)
    		Me._testGroupBox.Controls.Add(Me._regexTextBox)
    		Me._testGroupBox.Controls.Add(Me._testStringLabel)
    		Me._testGroupBox.Location = New System.Drawing.Point(898, 345)
    		Me._testGroupBox.Name = "groupBox3"
    		Me._testGroupBox.Size = New System.Drawing.Size(225, 271)
    		Me._testGroupBox.TabIndex = 10
    		Me._testGroupBox.TabStop = False
    		Me._testGroupBox.Text = "Test string (filenames) here:"
    		' 
    		' button_replace
    		' 
    		Me._replaceButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._replaceButton.Location = New System.Drawing.Point(900, 622)
    		Me._replaceButton.Name = "button_replace"
    		Me._replaceButton.Size = New System.Drawing.Size(70, 23)
    		Me._replaceButton.TabIndex = 11
    		Me._replaceButton.Text = "Replace"
    		Me._replaceButton.UseVisualStyleBackColor = True
    		AddHandler Me._replaceButton.Click, AddressOf ReplaceButton_Click
    		' 
    		' buttonOK
    		' 
    		Me._addButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._addButton.Location = New System.Drawing.Point(976, 622)
    		Me._addButton.Name = "buttonOK"
    		Me._addButton.Size = New System.Drawing.Size(70, 23)
    		Me._addButton.TabIndex = 12
    		Me._addButton.Text = "Add"
    		Me._addButton.UseVisualStyleBackColor = True
    		AddHandler Me._addButton.Click, AddressOf AddButton_Click
    		' 
    		' buttonClose
    		' 
    		Me._closeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._closeButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    		Me._closeButton.Location = New System.Drawing.Point(1052, 622)
    		Me._closeButton.Name = "buttonClose"
    		Me._closeButton.Size = New System.Drawing.Size(70, 23)
    		Me._closeButton.TabIndex = 13
    		Me._closeButton.Text = "Close"
    		Me._closeButton.UseVisualStyleBackColor = True
    		AddHandler Me._closeButton.Click, AddressOf CloseButton_Click
    		' 
    		' textBox3
    		' 
    		Me._helpTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    		Me._helpTextBox.Location = New System.Drawing.Point(900, 15)
    		Me._helpTextBox.Multiline = True
    		Me._helpTextBox.Name = "textBox3"
    		Me._helpTextBox.ReadOnly = True
    		Me._helpTextBox.Size = New System.Drawing.Size(222, 324)
    		Me._helpTextBox.TabIndex = 14
    		Me._helpTextBox.Text = resources.GetString("textBox3.Text")
    		' 
    		' label3
    		' 
    		Me._resultsLabel.AutoSize = True
    		Me._resultsLabel.Location = New System.Drawing.Point(6, 157)
    		Me._resultsLabel.Name = "label3"
    		Me._resultsLabel.Size = New System.Drawing.Size(64, 13)
    		Me._resultsLabel.TabIndex = 9
    		Me._resultsLabel.Text = "Test results:"
    		' 
    		' richTextBox_teststring
    		' 
    		Me._testStringRichTextBox.Location = New System.Drawing.Point(9, 84)
    		Me._testStringRichTextBox.Name = "richTextBox_teststring"
    		Me._testStringRichTextBox.Size = New System.Drawing.Size(205, 70)
    		Me._testStringRichTextBox.TabIndex = 6
    		Me._testStringRichTextBox.Text = ""
    		AddHandler Me._testStringRichTextBox.TextChanged, AddressOf TestRegex_TextChanged
    		' 
    		' richTextBox_results
    		' 
    		Me._resultsRichTextBox.Location = New System.Drawing.Point(9, 173)
    		Me._resultsRichTextBox.Name = "richTextBox_results"
    		Me._resultsRichTextBox.ReadOnly = True
    		Me._resultsRichTextBox.Size = New System.Drawing.Size(205, 92)
    		Me._resultsRichTextBox.TabIndex = 10
    		Me._resultsRichTextBox.Text = ""
    		' 
    		' FormRegexPatterns
    		' 
    		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0F, 13.0F)
    		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    		Me.CancelButton = Me._closeButton
    		Me.ClientSize = New System.Drawing.Size(1134, 660)
    		Me.Controls.Add(Me._replaceButton)
    		Me.Controls.Add(Me._addButton)
    		Me.Controls.Add(Me._closeButton)
    		Me.Controls.Add(Me._testGroupBox)
    		Me.Controls.Add(Me._classListView)
    		Me.Controls.Add(Me._escapeListView)
    		Me.Controls.Add(Me._metacharListView)
    		Me.Controls.Add(Me._helpTextBox)
    		Me.Name = "FormRegexPatterns"
    		Me.Text = "Regex Patterns"
    		AddHandler Me.Load, AddressOf RegexPatternsForm_Load
    		Me._testGroupBox.ResumeLayout(False)
    		Me._testGroupBox.PerformLayout()
    		Me.ResumeLayout(False)
    		Me.PerformLayout()
    	End Sub
    End Class
End Namespace
