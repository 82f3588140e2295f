Namespace ___codefort

Partial Public NotInheritable Class CenteredTextPanel
  Inherits Panel

  Public Sub New()
    InitializeComponent()
  End Sub

  Private m_color1 As Color
  Private m_color2 As Color
  Private m_gradient As Single
  Private drawFoot As Font = New Font("Arial", 10)
  Private drawBrush As SolidBrush = New SolidBrush(Color.Black)
  Private footText As String
  Dim sf As StringFormat = New StringFormat

  Protected Overrides Sub OnPaint(pe As PaintEventArgs)

    ' Only horizontal centering is set; the text stays at the top of the panel.
    sf.Alignment = StringAlignment.Center
    Dim r As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height) ' eoriskw to orio

    ' This uses the control's Font, not drawFoot.
    pe.Graphics.DrawString(footText, Font, drawBrush, r, sf)
    MyBase.OnPaint(pe)

  End Sub


End Class
End Namespace
