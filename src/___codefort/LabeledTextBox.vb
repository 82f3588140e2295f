' A user control pairing an auto-sized caption with a numeric text box placed just to its right,
' both sharing one tooltip; a KeyPress filter keeps non-digits out.
Namespace ___codefort
Partial Public NotInheritable Class LabeledTextBox
    Inherits UserControl

    Public TitleLabel As Label
    Public ValueTextBox As TextBox

    Public Sub New(label_text As [String], Tooltiptext As [String])

        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        BackColor = Color.Transparent
        TitleLabel = New Label()
        TitleLabel.Text = label_text
        TitleLabel.TextAlign = ContentAlignment.MiddleLeft
        TitleLabel.AutoSize = True
        TitleLabel.Location = New Point(0, 0)
        Controls.Add(TitleLabel)
        ValueTextBox = New TextBox()
        ' The gap is 14% of the label width by integer math: a 100 px label puts the box at x =
        ' 114.
        ValueTextBox.Location = New Point(TitleLabel.Size.Width + TitleLabel.Size.Width * 140 \ 1000, 0)
        ValueTextBox.Size = New Size(65, 20)

        ' Nine digits cap the value at 999999999, within Integer range.
        ValueTextBox.MaxLength = 9
        AddHandler ValueTextBox.KeyPress, AddressOf TextBox_KeyPress

        Dim toolTip As New ToolTip()
        toolTip.SetToolTip(TitleLabel, Tooltiptext)
        toolTip.SetToolTip(ValueTextBox, Tooltiptext)
        ' The tooltip stays up for 20 seconds.
        toolTip.AutoPopDelay = 20000
        Controls.Add(ValueTextBox)

    End Sub

    ''' <summary>
    ''' Only digits and control keys such as Backspace are typed into the box.
    ''' </summary>
    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            ' Marking the key handled drops it; Char.IsDigit also accepts non-ASCII Unicode
            ' decimal digits.
            e.Handled = True
        End If
    End Sub
End Class
End Namespace
