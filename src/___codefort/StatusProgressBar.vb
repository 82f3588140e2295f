Namespace ___codefort
    ''' <summary>
    ''' A progress bar that draws its own text over the bar. Marquee style fills the whole bar with
    ''' the progress color; an aborted bar is drawn in a light red.
    ''' </summary>
    Public NotInheritable Class StatusProgressBar
        Inherits Control

        Private _maximum As Integer = 100
        Private _value As Integer
        Private _textColor As Color = Color.Black
        Private _progressColor As Color = Color.LightGreen
        Private _style As ProgressBarStyle = ProgressBarStyle.Blocks
        Private _aborted As Boolean
        Private _showbarBorder As Boolean = True

        Public Sub New()
            ' UserPaint hands all drawing to OnPaint, and AllPaintingInWmPaint with
            ' OptimizedDoubleBuffer keeps the bar from flickering. ResizeRedraw repaints on any
            ' resize, which the fill needs because its width is computed from Width.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        ''' <summary>
        ''' Neither Maximum nor Value is range-checked. Out-of-range values are clamped only when
        ''' painting, and a Maximum of zero or less leaves a Blocks bar unfilled. Each setter
        ''' invalidates, so a change shows on the next paint.
        ''' </summary>
        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(value As Integer)
                _maximum = value
                Invalidate()
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                _value = value
                Invalidate()
            End Set
        End Property

        Public Property TextColor As Color
            Get
                Return _textColor
            End Get
            Set(value As Color)
                _textColor = value
                Invalidate()
            End Set
        End Property

        Public Property ProgressColor As Color
            Get
                Return _progressColor
            End Get
            Set(value As Color)
                _progressColor = value
                Invalidate()
            End Set
        End Property

        Public Property Style As ProgressBarStyle
            Get
                Return _style
            End Get
            Set(value As ProgressBarStyle)
                _style = value
                Invalidate()
            End Set
        End Property

        Public Property Aborted As Boolean
            Get
                Return _aborted
            End Get
            Set(value As Boolean)
                _aborted = value
                Invalidate()
            End Set
        End Property

        Public Property ShowbarBorder As Boolean
            Get
                Return _showbarBorder
            End Get
            Set(value As Boolean)
                _showbarBorder = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            ' The text is drawn by OnPaint rather than by the base control, so a text change must
            ' force a repaint.
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(BackColor)
            Dim filled As Integer = 0
            If _style = ProgressBarStyle.Marquee Then
                filled = Width
            ElseIf _maximum > 0 Then
                ' CLng keeps Width times Value from overflowing Integer, and the clamp keeps the
                ' fill inside the bar; integer division truncates. Example: Width 200, Value 30
                ' and Maximum 120 give 200 * 30 \ 120 = 50 pixels; Value 150 clamps to 120 and
                ' fills all 200; Value -5 clamps to 0.
                filled = CInt(CLng(Width) * Math.Min(Math.Max(_value, 0), _maximum) \ _maximum)
            End If
            ' Aborted overrides ProgressColor in either style, so an aborted marquee bar is filled
            ' entirely in light red.
            Dim barColor As Color = If(_aborted, Color.MistyRose, _progressColor)
            Using brush As New SolidBrush(barColor)
                e.Graphics.FillRectangle(brush, 0, 0, filled, Height)
            End Using
            If _showbarBorder Then
                ' The border is drawn after the fill so the fill cannot cover it. The text is
                ' drawn last so it sits on top of both, centred in the client area.
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.Gray, ButtonBorderStyle.Solid)
            End If
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, _textColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class
End Namespace
