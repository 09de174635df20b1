' Draws an arrow in ForeColor as three pen strokes. A shaft runs along the control's centre line
' from one edge to the other, and two head strokes meet at the edge the arrow points to. Setting
' ArrowDirection, ArrowHeadSize or LineWidth, or changing ForeColor, invalidates the control so
' OnPaint redraws it. All geometry is recomputed from Width and Height on each paint.
Namespace Forms
   
   Public Class ArrowShape
      Inherits Control
      ''' <summary>
      ''' Pixels each head stroke reaches back along the shaft and out to the side.
      ''' </summary>
      Private _ArrowHeadSize As Integer = 10
      Private _ArrowDirection As ArrowDirection = System.Windows.Forms.ArrowDirection.Down 'The arrow direction
      Private _LineWidth As Integer = 5 ' the arrow line width
      Public Property ArrowDirection As ArrowDirection
         Get
            Return _ArrowDirection
         End Get
         Set(ByVal value As ArrowDirection)
            _ArrowDirection = value
            Invalidate()
         End Set
      End Property
      Public Property ArrowHeadSize As Integer
         Get
            Return _ArrowHeadSize
         End Get
         Set(ByVal value As Integer)
            _ArrowHeadSize = value
            Invalidate()
         End Set
      End Property
      Public Property LineWidth As Integer
         Get
            Return _LineWidth
         End Get
         Set(ByVal value As Integer)
            _LineWidth = value
            Invalidate()
         End Set
      End Property
      Sub New()
         ' Allows BackColor to be set to Transparent, so only the strokes cover what lies behind
         ' the control.
         SetStyle(ControlStyles.SupportsTransparentBackColor, True)
      End Sub
      Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
         MyBase.OnSizeChanged(e)
      End Sub
      Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
         MyBase.OnForeColorChanged(e)
         Invalidate()
      End Sub
      Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
         MyBase.OnPaint(e)
         Dim ArrowPen = New Pen(ForeColor, LineWidth)
         ' VB's / yields a Double that is rounded to even when stored in an Integer: with
         ' LineWidth 5, 2.5 - 1 = 1.5 becomes 2 and 2.5 + 1 = 3.5 becomes 4.
         Dim lftnearest As Integer = LineWidth / 2 - 1
         ' The shaft stops rhtnearest pixels short of the tip edge while the head strokes reach to
         ' lftnearest from it, so the shaft end sits inside the head.
         Dim rhtnearest As Integer = LineWidth / 2 + 1
         e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
         Dim x1, y1, x2, y2 As Integer
         ' Each head stroke ends lftnearest past the centre line, so the two strokes overlap at
         ' the tip.
         Select Case _ArrowDirection
            Case System.Windows.Forms.ArrowDirection.Left
               x1 = rhtnearest : x2 = Width
               y1 = Height / 2 : y2 = Height / 2
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)

               x1 = _ArrowHeadSize + lftnearest : x2 = lftnearest
               y1 = Height / 2 - _ArrowHeadSize : y2 = Height / 2 + lftnearest
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)

               x1 = _ArrowHeadSize + lftnearest : x2 = lftnearest
               y1 = Height / 2 + _ArrowHeadSize : y2 = Height / 2 - lftnearest
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)
            Case System.Windows.Forms.ArrowDirection.Right

               x1 = 0 : x2 = Width - rhtnearest
               y1 = Height / 2 : y2 = Height / 2
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)

               x1 = Width - _ArrowHeadSize - lftnearest : x2 = Width - lftnearest
               y1 = Height / 2 - _ArrowHeadSize : y2 = Height / 2 + lftnearest
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)

               x1 = Width - _ArrowHeadSize - lftnearest : x2 = Width - lftnearest
               y1 = Height / 2 + _ArrowHeadSize : y2 = Height / 2 - lftnearest
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)
            Case System.Windows.Forms.ArrowDirection.Up
               x1 = Width / 2 : x2 = Width / 2
               y1 = rhtnearest : y2 = Height
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)

               x1 = Width / 2 + lftnearest : x2 = Width / 2 - _ArrowHeadSize
               y1 = lftnearest : y2 = lftnearest + _ArrowHeadSize
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)
               x1 = Width / 2 - lftnearest : x2 = Width / 2 + _ArrowHeadSize
               y1 = lftnearest : y2 = lftnearest + _ArrowHeadSize

               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)
            ' Example: a 40x40 control with head 10 and LineWidth 5 (lft 2, rht 4) draws the shaft
            ' (20,0)-(20,36) and the strokes (10,30)-(22,38) and (30,30)-(18,38).
            Case System.Windows.Forms.ArrowDirection.Down
               x1 = Width / 2 : x2 = Width / 2
               y1 = 0 : y2 = Height - rhtnearest
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)

               x1 = Width / 2 - _ArrowHeadSize : x2 = Width / 2 + lftnearest
               y1 = Height - _ArrowHeadSize : y2 = Height - lftnearest
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)

               x1 = Width / 2 + _ArrowHeadSize : x2 = Width / 2 - lftnearest
               y1 = Height - _ArrowHeadSize : y2 = Height - lftnearest
               e.Graphics.DrawLine(ArrowPen, x1, y1, x2, y2)
         End Select
         ' Releases the pen's GDI+ handle created for this paint.
         ArrowPen.Dispose()
      End Sub
   End Class
End Namespace
