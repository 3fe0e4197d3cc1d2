' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's copy throws
' NotImplementedException at ChartAreas.Add): Chart, its named collections (Series, ChartAreas,
' Legends, Titles) and Title. Each paint hands the drawing to ZedGraph: every chart area becomes
' a ZedGraph GraphPane with its axes, series, legend and the chart's titles.
Imports System.Collections.ObjectModel

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>An element the chart's collections can find by name.</summary>
    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    ''' <summary>A list of chart elements, addressed by index or by name.</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                Dim found = Me.FirstOrDefault(Function(element) element.Name = name)
                If found Is Nothing Then Throw New ArgumentException("No chart element named '" & name & "'.")
                Return found
            End Get
        End Property
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property Series As New ChartNamedElementCollection(Of Series)
        Public ReadOnly Property ChartAreas As New ChartNamedElementCollection(Of ChartArea)
        Public ReadOnly Property Legends As New ChartNamedElementCollection(Of Legend)
        Public ReadOnly Property Titles As New ChartNamedElementCollection(Of Title)
        Public Property BorderlineColor As Color
        Public Property BorderlineWidth As Integer = 1
        Public Property AntiAliasing As AntiAliasingStyles
        Public Property TextAntiAliasingQuality As TextAntiAliasingQuality

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each area In ChartAreas
                area.CreatePane(Me, g).Draw(g)
            Next
            If BorderlineWidth > 0 AndAlso BorderlineColor.A > 0 Then
                Using pen As New Pen(BorderlineColor, BorderlineWidth)
                    g.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
                End Using
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>
        ''' Gives a ZedGraph text the font and colour, without frame or background (ZedGraph sizes
        ''' are pixels). Its angle stays.
        ''' </summary>
        Friend Shared Sub SetFont(spec As ZedGraph.FontSpec, font As Font, color As Color)
            spec.Family = font.FontFamily.Name
            spec.Size = font.SizeInPoints * 96 / 72
            spec.IsBold = font.Bold
            spec.IsItalic = font.Italic
            spec.FontColor = color
            spec.Border.IsVisible = False
            spec.Fill.IsVisible = False
        End Sub
    End Class

    ''' <summary>A chart title, drawn above the first chart area.</summary>
    Public Class Title
        Inherits ChartNamedElement

        Friend ReadOnly Text As String
        Friend ReadOnly Font As Font
        Friend ReadOnly ForeColor As Color

        Public Sub New(text As String, docking As Docking, font As Font, color As Color)
            Me.Text = text
            Me.Font = font
            ForeColor = color
        End Sub
    End Class

End Namespace
