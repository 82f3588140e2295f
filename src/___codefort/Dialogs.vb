' Two dialogs report the user's choice back to the caller. The delete confirmation turns a radio
' choice into DialogResult Yes or No. The regex form tests a pattern against sample text as either
' box changes, colors each match and lists where it was found. Its Add and Replace buttons both
' return OK, so the caller tells them apart through ReplaceRequested.
Namespace ___codefort
    Public NotInheritable Class DeleteConfirmDialog

    	Public Sub New()
    		InitializeComponent()
    	End Sub

    	Private Sub DeleteConfirmDialog_Load(ByVal sender As Object, ByVal e As EventArgs)
    		Icon = CSearcher.Properties.Resources.MainIcon
    		'File label fix for long names
    		Height = Height + _fileNameLabel.Height - 13
    	End Sub

    	''' <summary>
    	''' Yes stands for permanent deletion and No for the recycle bin. The caller has to read
    	''' this result, because both choices return from the dialog.
    	''' </summary>
    	Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    		If _deletePermanentlyRadio.Checked Then
    			DialogResult = DialogResult.Yes
    		Else
    			DialogResult = DialogResult.No
    		End If
    	End Sub

    	''' <summary>
    	''' Clicking either note label selects the radio button it describes.
    	''' </summary>
    	Private Sub PermanentNoteLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
    		_deletePermanentlyRadio.Checked = True
    	End Sub

    	Private Sub NetworkNoteLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
    		_recycleBinRadio.Checked = True
    	End Sub
    End Class

    Public NotInheritable Class RegexPatternsForm
    	''' <summary>
    	''' Index of the current highlight color, which wraps back to 0 after the last color.
    	''' </summary>
    	Private _colorIndex As Integer
    	''' <summary>
    	''' Set only by the Replace button. Because Add also returns OK, this flag is the only way
    	''' to tell the two apart.
    	''' </summary>
    	Public ReplaceRequested As Boolean
    	Private _highlightColors As List(Of Color) = New List(Of Color)()

    	Public Sub New()
    		InitializeComponent()
    	End Sub

    	''' <summary>
    	''' Fills the ten highlight colors. The regex test indexes this list, so it needs these
    	''' colors before it can run.
    	''' </summary>
    	Private Sub RegexPatternsForm_Load(ByVal sender As Object, ByVal e As EventArgs)
    		Icon = CSearcher.Properties.Resources.MainIcon
    		_highlightColors.Add(Color.Aqua)
    		_highlightColors.Add(Color.Aquamarine)
    		_highlightColors.Add(Color.Beige)
    		_highlightColors.Add(Color.CadetBlue)
    		_highlightColors.Add(Color.Crimson)
    		_highlightColors.Add(Color.Pink)
    		_highlightColors.Add(Color.Orange)
    		_highlightColors.Add(Color.Tomato)
    		_highlightColors.Add(Color.SkyBlue)
    		_highlightColors.Add(Color.PaleGreen)
    	End Sub

    	Private Sub TestRegex_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
    		' An empty pattern keeps whatever highlighting is already shown.
    		If _regexTextBox.Text = "" Then
    			Return
    		End If
    		_testStringRichTextBox.SuspendLayout()
    		' Resetting the test text below raises TextChanged, which would re-enter this method.
    		' The handlers are therefore detached here and reattached after the Try.
    		RemoveHandler _regexTextBox.TextChanged, AddressOf TestRegex_TextChanged
    		RemoveHandler _testStringRichTextBox.TextChanged, AddressOf TestRegex_TextChanged
    		Try
    			Dim regex As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(_regexTextBox.Text.ToString, System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Compiled)
    			Dim testText As String = _testStringRichTextBox.Text
    			Dim matches As System.Text.RegularExpressions.MatchCollection = regex.Matches(testText)
    			Dim selectionStart As Integer = _testStringRichTextBox.SelectionStart
    			Dim text As String = _testStringRichTextBox.Text
    			' Clearing the box and assigning the text again wipes the old background colors
    			' before the new matches are painted.
    			_testStringRichTextBox.Clear()
    			_testStringRichTextBox.Text = text
    			_resultsRichTextBox.Clear()
    			_resultsRichTextBox.Text = ""
    			_colorIndex = 0
    			For Each match As System.Text.RegularExpressions.Match In matches
    				Dim groups As System.Text.RegularExpressions.GroupCollection = match.Groups
    				_testStringRichTextBox.Select(match.Index, match.Length)
    				_testStringRichTextBox.SelectionBackColor = _highlightColors(_colorIndex)
    				_testStringRichTextBox.SelectionLength = 0
    				Dim resultStart As Integer = _resultsRichTextBox.SelectionStart
    				Dim line As String = String.Concat(match.Value, " found at positions ", groups(0).Index.ToString(), Environment.NewLine)
    				_resultsRichTextBox.AppendText(line)
    				_resultsRichTextBox.Select(resultStart, line.Length - 1)
    				_resultsRichTextBox.SelectionBackColor = _highlightColors(_colorIndex)
    				_resultsRichTextBox.SelectionLength = 0
    				_resultsRichTextBox.SelectionStart = resultStart + line.Length
    				' The colors cycle through the list, so the 11th match gets Aqua again.
    				If _colorIndex + 1 < _highlightColors.Count Then
    					_colorIndex += 1
    				Else
    					_colorIndex = 0
    				End If
    			Next
    			' Puts the caret back where the user was typing.
    			_testStringRichTextBox.SelectionStart = selectionStart
    		Catch
    		End Try
    		' Runs even when the Catch above has swallowed a parse error from an invalid pattern,
    		' so live testing keeps working.
    		AddHandler _regexTextBox.TextChanged, AddressOf TestRegex_TextChanged
    		AddHandler _testStringRichTextBox.TextChanged, AddressOf TestRegex_TextChanged
    		_testStringRichTextBox.ResumeLayout()
    	End Sub

    	Private Sub AddButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    		DialogResult = DialogResult.OK
    	End Sub

    	Private Sub ReplaceButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    		ReplaceRequested = True
    		DialogResult = DialogResult.OK
    	End Sub

    	Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    		Close()
    	End Sub
    End Class
End Namespace
