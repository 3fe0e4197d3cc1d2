' Stand-in for Guna.UI2.WinForms (not served by NuGet): the pieces the Guna controls share, that
' is the rounded-box drawing, Suite.CustomizableEdges, ShadowDecoration and the state objects
' (HoverState, CheckedState, UncheckedState, TabButton...State).
Imports System.Drawing.Drawing2D

Namespace Guna.UI2.WinForms.Suite

    ''' <summary>Which corners of a control are rounded. The stand-ins round all four.</summary>
    Public Class CustomizableEdges
    End Class

End Namespace

Namespace Guna.UI2.WinForms

    ''' <summary>The drop shadow of a control. Not drawn: every form keeps it switched off.</summary>
    Public Class ShadowDecoration
        Public Property Enabled As Boolean
        Public Property CustomizableEdges As New Suite.CustomizableEdges()
    End Class

    ''' <summary>
    ''' The look of a control in one state (hover, checked, unchecked, a tab button state).
    ''' Color.Empty and Nothing mean "as in the normal state".
    ''' </summary>
    Public Class Guna2StateStyle
        Public Property FillColor As Color
        Public Property BorderColor As Color
        Public Property ForeColor As Color
        Public Property Font As Font
        Public Property BorderRadius As Integer
        Public Property BorderThickness As Integer
    End Class

    Friend Module Guna2Drawing

        ''' <summary>The control styles of a control that draws itself, also on a see-through BackColor.</summary>
        Public Const OwnDrawn As ControlStyles = ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or
            ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw

        ''' <summary>The given colour, or the fallback when it is Color.Empty.</summary>
        Public Function Pick(color As Color, fallback As Color) As Color
            Return If(color.IsEmpty, fallback, color)
        End Function

        Public Function RoundedPath(r As RectangleF, radius As Single) As GraphicsPath
            Dim path As New GraphicsPath()
            Dim d = Math.Min(radius * 2, Math.Min(r.Width, r.Height))
            If d < 1 Then
                path.AddRectangle(r)
                Return path
            End If
            path.AddArc(r.X, r.Y, d, d, 180, 90)
            path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
            path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
            path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
            path.CloseFigure()
            Return path
        End Function

        ''' <summary>
        ''' Fills a rounded box with the brush (or the fill colour) and draws its border inside the
        ''' bounds.
        ''' </summary>
        Public Sub DrawBox(g As Graphics, bounds As RectangleF, radius As Single, fill As Color,
                           border As Color, thickness As Integer, Optional brush As Brush = Nothing)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim inset = thickness / 2.0F
            Dim r As New RectangleF(bounds.X + inset, bounds.Y + inset,
                                    bounds.Width - thickness - 1, bounds.Height - thickness - 1)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Using path = RoundedPath(r, radius)
                If brush IsNot Nothing Then
                    g.FillPath(brush, path)
                ElseIf fill.A > 0 Then
                    Using b As New SolidBrush(fill)
                        g.FillPath(b, path)
                    End Using
                End If
                If thickness > 0 AndAlso border.A > 0 Then
                    Using pen As New Pen(border, thickness)
                        g.DrawPath(pen, path)
                    End Using
                End If
            End Using
        End Sub

    End Module

End Namespace
