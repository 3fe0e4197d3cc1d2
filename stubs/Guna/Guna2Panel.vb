' Stand-in for Guna.UI2.WinForms (not served by NuGet): Guna2Panel, a panel drawn as a rounded
' box (FillColor, BorderColor, BorderThickness, BorderRadius), and Guna2VSeparator, a vertical
' line in FillColor.
Namespace Guna.UI2.WinForms

    Public Class Guna2Panel
        Inherits Panel

        Public Property FillColor As Color = Color.Transparent
        Public Property BorderColor As Color = Color.FromArgb(213, 218, 223)
        Public Property BorderThickness As Integer
        Public Property BorderRadius As Integer
        ''' <summary>
        ''' CustomizableEdges and ShadowDecoration are stored but never read here, so all four
        ''' corners round alike and no shadow is drawn, unlike Guna's panel.
        ''' </summary>
        Public Property CustomizableEdges As New Suite.CustomizableEdges()
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()

        Public Sub New()
            SetStyle(OwnDrawn, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            DrawBox(e.Graphics, ClientRectangle, BorderRadius, FillColor, BorderColor, BorderThickness)
            MyBase.OnPaint(e)
        End Sub
    End Class

    Public Class Guna2VSeparator
        Inherits Control

        Public Property FillColor As Color = Color.FromArgb(193, 200, 207)

        Public Sub New()
            SetStyle(OwnDrawn, True)
            BackColor = Color.Transparent
            Size = New Size(10, 200)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Using pen As New Pen(FillColor)
                e.Graphics.DrawLine(pen, Width \ 2, 0, Width \ 2, Height)
            End Using
        End Sub
    End Class

End Namespace
