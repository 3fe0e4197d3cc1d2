' Stand-in for Guna.UI2.WinForms (not served by NuGet): Guna2ProgressBar, a rounded bar whose
' filled part runs from ProgressColor to ProgressColor2 over the FillColor track, and
' Guna2CircleProgressBar, the same as a ring (FillThickness, ProgressThickness).
Imports System.Drawing.Drawing2D

Namespace Guna.UI2.WinForms

    Public Class Guna2ProgressBar
        Inherits ProgressBar

        Public Property FillColor As Color = Color.FromArgb(200, 213, 218)
        Public Property ProgressColor As Color = Color.FromArgb(94, 148, 255)
        Public Property ProgressColor2 As Color = Color.FromArgb(255, 77, 165)
        Public Property BorderRadius As Integer
        ''' <summary>
        ''' CustomizableEdges, ShadowDecoration and TextRenderingHint are stored but never read, so
        ''' all corners round alike and no shadow is drawn, unlike Guna's bar.
        ''' </summary>
        Public Property CustomizableEdges As New Suite.CustomizableEdges()
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property TextRenderingHint As System.Drawing.Text.TextRenderingHint

        Public Sub New()
            SetStyle(OwnDrawn, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            OnPaintBackground(e) ' covers the bar Mono's ProgressBar has already drawn
            DrawBox(g, ClientRectangle, BorderRadius, FillColor, Color.Empty, 0)
            Dim share = (Value - Minimum) / Math.Max(1.0, Maximum - Minimum)
            Dim bar As New Rectangle(0, 0, CInt(Width * share), Height)
            If bar.Width < 2 Then Return
            Using brush As New LinearGradientBrush(bar, ProgressColor, ProgressColor2, LinearGradientMode.Horizontal)
                DrawBox(g, bar, BorderRadius, Color.Empty, Color.Empty, 0, brush)
            End Using
        End Sub
    End Class

    Public Class Guna2CircleProgressBar
        Inherits ProgressBar

        Public Property FillColor As Color = Color.FromArgb(200, 213, 218)
        Public Property FillThickness As Integer = 5
        Public Property ProgressColor As Color = Color.FromArgb(94, 148, 255)
        Public Property ProgressColor2 As Color = Color.FromArgb(255, 77, 165)
        Public Property ProgressThickness As Integer = 5
        ''' <summary>
        ''' Animated and AnimationSpeed are stored but never read; the ring is drawn once per paint,
        ''' with no animation.
        ''' </summary>
        Public Property Animated As Boolean
        Public Property AnimationSpeed As Single

        Public Sub New()
            SetStyle(OwnDrawn, True)
            Size = New Size(130, 130)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            OnPaintBackground(e) ' covers the bar Mono's ProgressBar has already drawn
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim inset = Math.Max(FillThickness, ProgressThickness) / 2.0F + 1
            Dim side = Math.Min(Width, Height) - 2 * inset
            If side <= 0 Then Return
            Dim ring As New RectangleF((Width - side) / 2, (Height - side) / 2, side, side)

            Using pen As New Pen(FillColor, FillThickness)
                g.DrawEllipse(pen, ring)
            End Using
            Dim sweep = 360.0F * (Value - Minimum) / Math.Max(1, Maximum - Minimum)
            If sweep <= 0 Then Return
            Using brush As New LinearGradientBrush(ring, ProgressColor, ProgressColor2, LinearGradientMode.ForwardDiagonal),
                  pen As New Pen(brush, ProgressThickness)
                g.DrawArc(pen, ring, -90, sweep)
            End Using
        End Sub
    End Class

End Namespace
