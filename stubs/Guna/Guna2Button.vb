' Stand-in for Guna.UI2.WinForms (not served by NuGet): Guna2Button, a button drawn as a rounded
' box that takes the HoverState colours under the mouse and PressedColor while pressed, and
' Guna2CheckBox, a check box whose box takes the CheckedState or UncheckedState look.
Namespace Guna.UI2.WinForms

    Public Class Guna2Button
        Inherits Button

        Private _fillColor As Color = Color.FromArgb(94, 148, 255)
        Private _borderColor As Color = Color.DarkGray

        Public Property BorderThickness As Integer
        Public Property BorderRadius As Integer
        Public Property PressedColor As Color
        ''' <summary>
        ''' Animated is stored but never read, so colour changes happen at once in this stub, while
        ''' the real Guna2Button fades between states when it is set.
        ''' </summary>
        Public Property Animated As Boolean
        Public ReadOnly Property HoverState As New Guna2StateStyle()

        Public Sub New()
            SetStyle(OwnDrawn, True)
            BackColor = Color.Transparent
            ForeColor = Color.White
        End Sub

        Public Property FillColor As Color
            Get
                Return _fillColor
            End Get
            Set(value As Color)
                _fillColor = value
                Invalidate()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The button repaints itself when the mouse enters, leaves, presses or releases it.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim hover = Enabled AndAlso ClientRectangle.Contains(PointToClient(MousePosition))
            Dim fill = If(hover, Pick(HoverState.FillColor, FillColor), FillColor)
            If hover AndAlso MouseButtons = Windows.Forms.MouseButtons.Left AndAlso Not PressedColor.IsEmpty Then fill = PressedColor
            Dim border = If(hover, Pick(HoverState.BorderColor, BorderColor), BorderColor)
            Dim fore = If(Not Enabled, SystemColors.GrayText, If(hover, Pick(HoverState.ForeColor, ForeColor), ForeColor))

            DrawBox(e.Graphics, ClientRectangle, BorderRadius, fill, border, BorderThickness)
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, fore,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or
                                  TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
        End Sub
    End Class

    Public Class Guna2CheckBox
        Inherits CheckBox

        Private Const BoxSize As Integer = 15

        Public ReadOnly Property CheckedState As New Guna2StateStyle() With {
            .FillColor = Color.FromArgb(94, 148, 255), .BorderColor = Color.FromArgb(94, 148, 255), .BorderRadius = 2}
        Public ReadOnly Property UncheckedState As New Guna2StateStyle() With {
            .FillColor = Color.White, .BorderColor = Color.FromArgb(125, 137, 149), .BorderRadius = 2, .BorderThickness = 1}

        Public Sub New()
            SetStyle(OwnDrawn, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            Dim state = If(Checked, CheckedState, UncheckedState)
            Dim box As New Rectangle(0, (Height - BoxSize) \ 2, BoxSize, BoxSize)
            DrawBox(g, box, state.BorderRadius, state.FillColor, state.BorderColor, state.BorderThickness)

            If Checked Then
                Using pen As New Pen(Color.White, 2)
                    g.DrawLines(pen, {New Point(box.X + 3, box.Y + 7), New Point(box.X + 6, box.Y + 10),
                                      New Point(box.X + 11, box.Y + 4)})
                End Using
            End If

            Dim textBounds As New Rectangle(BoxSize + 4, 0, Math.Max(0, Width - BoxSize - 4), Height)
            TextRenderer.DrawText(g, Text, Font, textBounds, If(Enabled, ForeColor, SystemColors.GrayText),
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub
    End Class

End Namespace
