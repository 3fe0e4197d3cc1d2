' Stand-in for Guna.UI2.WinForms (not served by NuGet): Guna2HtmlLabel, a label whose Text is a
' small piece of HTML. It draws the markup the power test writes as formatted text: <div style>
' (font-family, font-size in pt, color), <b>, <font color>, <br> and entities such as &amp;. Words
' wrap at the label's width; other tags are left out.
Imports System.Text.RegularExpressions

Namespace Guna.UI2.WinForms

    Public Class Guna2HtmlLabel
        Inherits Label

        Private Shared ReadOnly Token As New Regex("<(/?)(\w+)([^>]*)>|[^<]+")
        Private Shared ReadOnly StyleRule As New Regex("([\w-]+)\s*:\s*([^;'""]+)")
        Private Shared ReadOnly ColorAttribute As New Regex("color\s*=\s*['""]?([#\w]+)")

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>One open tag's look: the font and colour its text is drawn with.</summary>
        Private Class TextStyle
            Public Font As Font
            Public Color As Color
        End Class

        ''' <summary>
        ''' Unlike a WinForms Label, this paint does not call MyBase.OnPaint, so Paint handlers are
        ''' not raised, and TextAlign has no effect: text always starts at the top-left padding
        ''' corner.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            Dim fonts As New List(Of Font)
            Dim styles As New Stack(Of TextStyle)
            styles.Push(New TextStyle With {.Font = Font, .Color = ForeColor})
            Dim x As Single = Padding.Left, y As Single = Padding.Top, lineHeight As Single = Font.Height
            Dim format = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

            For Each m As Match In Token.Matches(If(Text, ""))
                Dim current = styles.Peek()
                Dim tag = m.Groups(2).Value.ToLowerInvariant()
                If m.Value.StartsWith("<") Then
                    If tag = "br" OrElse (tag = "div" AndAlso m.Groups(1).Value = "/") Then
                        x = Padding.Left
                        y += lineHeight
                        lineHeight = current.Font.Height
                    End If
                    If m.Groups(1).Value = "/" Then
                        If styles.Count > 1 AndAlso (tag = "b" OrElse tag = "font" OrElse tag = "div") Then styles.Pop()
                    ElseIf tag = "b" OrElse tag = "font" OrElse tag = "div" Then
                        Dim style = OpenTag(tag, m.Groups(3).Value, current)
                        If style.Font IsNot current.Font Then fonts.Add(style.Font)
                        styles.Push(style)
                    End If
                    Continue For
                End If

                For Each word As Match In Regex.Matches(Net.WebUtility.HtmlDecode(m.Value), "\S*\s*")
                    If word.Length = 0 Then Continue For
                    Dim wordWidth = g.MeasureString(word.Value, current.Font, PointF.Empty, format).Width
                    If x > Padding.Left AndAlso x + wordWidth > Width - Padding.Right Then
                        x = Padding.Left
                        y += lineHeight
                        lineHeight = current.Font.Height
                    End If
                    Using brush As New SolidBrush(current.Color)
                        g.DrawString(word.Value, current.Font, brush, x, y, format)
                    End Using
                    x += wordWidth
                    lineHeight = Math.Max(lineHeight, current.Font.Height)
                Next
            Next

            format.Dispose()
            For Each f In fonts
                f.Dispose()
            Next
        End Sub

        ''' <summary>The look inside a &lt;b&gt;, &lt;font color&gt; or &lt;div style&gt; tag.</summary>
        Private Shared Function OpenTag(tag As String, attributes As String, outer As TextStyle) As TextStyle
            Dim style As New TextStyle With {.Font = outer.Font, .Color = outer.Color}
            If tag = "b" Then
                style.Font = New Font(outer.Font, outer.Font.Style Or FontStyle.Bold)
            ElseIf tag = "font" Then
                Dim colorMatch = ColorAttribute.Match(attributes)
                If colorMatch.Success Then style.Color = ColorTranslator.FromHtml(colorMatch.Groups(1).Value)
            Else
                Dim family = outer.Font.FontFamily.Name, points = outer.Font.SizeInPoints
                For Each rule As Match In StyleRule.Matches(attributes)
                    Dim value = rule.Groups(2).Value.Trim()
                    Select Case rule.Groups(1).Value.ToLowerInvariant()
                        Case "font-family" : family = value
                        Case "font-size" : Single.TryParse(value.Replace("pt", ""), Globalization.NumberStyles.Float,
                                                           Globalization.CultureInfo.InvariantCulture, points)
                        Case "color" : style.Color = ColorTranslator.FromHtml(value)
                    End Select
                Next
                style.Font = New Font(family, points, outer.Font.Style)
            End If
            Return style
        End Function

    End Class

End Namespace
