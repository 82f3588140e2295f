' A panel that paints a vertical gradient from PaintGradientColor to white, an optional border and
' a left-side icon as its background, then draws centered text over it. Every Paint* setter
' invalidates the control, and ResizeRedraw repaints on resize so the gradient stretches.
Namespace ___codefort

Partial Public NotInheritable Class CenteredTextPanel
  Inherits Panel

  Public Sub New()
    InitializeComponent()
  End Sub

  Private m_gradientColor As Color
  Private m_borderColor As Color
  Private m_borderWidth As Single
  Private drawFoot As Font = New Font("Arial", 10)
  Private drawBrush As SolidBrush = New SolidBrush(Color.Black)
  Private footText As String
  Dim sf As StringFormat = New StringFormat
  Private m_icon As Image

  Private Sub InitializeComponent()
    DoubleBuffered = True
    ResizeRedraw = True
  End Sub

  ''' <summary>
  ''' The background runs from this color at the top to white at the bottom.
  ''' </summary>
  Public Property PaintGradientColor As Color
    Get
      Return m_gradientColor
    End Get
    Set(value As Color)
      m_gradientColor = value
      Invalidate()
    End Set
  End Property

  Public Property PaintBorderColor As Color
    Get
      Return m_borderColor
    End Get
    Set(value As Color)
      m_borderColor = value
      Invalidate()
    End Set
  End Property

  ''' <summary>
  ''' Width of the border line; 0 draws none.
  ''' </summary>
  Public Property PaintBorder As Single
    Get
      Return m_borderWidth
    End Get
    Set(value As Single)
      m_borderWidth = value
      Invalidate()
    End Set
  End Property

  Public Property PaintIcon As Image
    Get
      Return m_icon
    End Get
    Set(value As Image)
      m_icon = value
      Invalidate()
    End Set
  End Property

  Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
    MyBase.OnPaintBackground(e)
    ' A zero-sized rectangle would make LinearGradientBrush throw, e.g. while the panel is
    ' collapsed.
    If Width <= 0 OrElse Height <= 0 Then Return
    Using brush As New Drawing2D.LinearGradientBrush(ClientRectangle, m_gradientColor, Color.White, Drawing2D.LinearGradientMode.Vertical)
      e.Graphics.FillRectangle(brush, ClientRectangle)
    End Using
    If m_borderWidth > 0 Then
      Using pen As New Pen(m_borderColor, m_borderWidth)
        ' Width - 1 and Height - 1 keep the right and bottom edges inside the client area.
        e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
      End Using
    End If
    If m_icon IsNot Nothing Then
      ' The icon sits 4 px from the left, vertically centered: Height 40 and a 16 px icon give y =
      ' 12.
      e.Graphics.DrawImage(m_icon, 4, (Height - m_icon.Height) \ 2)
    End If
  End Sub

  Protected Overrides Sub OnPaint(pe As PaintEventArgs)

    ' Only horizontal centering is set; vertical alignment stays at the top.
    sf.Alignment = StringAlignment.Center
    Dim r As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)

    pe.Graphics.DrawString(footText, Font, drawBrush, r, sf)
    ' Called after drawing so handlers of the Paint event draw over the text.
    MyBase.OnPaint(pe)

  End Sub


End Class
End Namespace
