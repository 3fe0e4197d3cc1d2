' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's copy throws
' NotImplementedException at ChartAreas.Add): ChartArea with its axes (AxisX, AxisY, AxisY2),
' their labels and grids, and ElementPosition. CreatePane turns an area into a ZedGraph GraphPane.
Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>A place in the chart, in percent of its size; Auto uses the whole chart.</summary>
    Public Class ElementPosition
        Public Property Auto As Boolean = True
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single
        Public Property Height As Single
    End Class

    Public Class LabelStyle
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Black
        Public Property Format As String = ""
        Public Property Angle As Integer
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    End Class

    ''' <summary>An axis; NaN for Minimum or Maximum and 0 for Interval mean "from the data".</summary>
    Public Class Axis
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Interval As Double
        Public Property Enabled As AxisEnabled
        Public Property Title As String = ""
        Public Property TitleForeColor As Color = Color.Black
        Public Property LineColor As Color = Color.Black
        Public Property IntervalAutoMode As IntervalAutoMode
        ''' <summary>
        ''' IsMarginVisible and IntervalAutoMode are kept but ApplyTo never reads them, so they
        ''' change nothing in this stub, unlike the real chart, where a visible margin widens the
        ''' scale around the data.
        ''' </summary>
        Public Property IsMarginVisible As Boolean = True
        Public ReadOnly Property LabelStyle As New LabelStyle()
        Public ReadOnly Property MajorGrid As New Grid()

        Friend Sub ApplyTo(target As ZedGraph.Axis, chartFont As Font)
            Dim font = If(LabelStyle.Font, chartFont)
            target.Color = LineColor
            target.Title.Text = Title
            target.Title.IsVisible = Title <> ""
            Chart.SetFont(target.Title.FontSpec, font, TitleForeColor)
            target.Title.FontSpec.IsBold = True
            target.MajorTic.IsOpposite = False
            target.MinorTic.IsAllTics = False
            target.MajorGrid.IsVisible = MajorGrid.Enabled
            target.MajorGrid.Color = MajorGrid.LineColor
            If MajorGrid.LineDashStyle = ChartDashStyle.Solid Then target.MajorGrid.DashOff = 0

            Dim scale = target.Scale
            Chart.SetFont(scale.FontSpec, font, LabelStyle.ForeColor)
            scale.FontSpec.Angle -= LabelStyle.Angle
            If LabelStyle.Format <> "" Then scale.Format = LabelStyle.Format
            If Not Double.IsNaN(Minimum) Then scale.Min = Minimum
            If Not Double.IsNaN(Maximum) Then scale.Max = Maximum
            If Interval > 0 Then scale.MajorStep = Interval
        End Sub
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement

        Public Property BackColor As Color = Color.Transparent
        Public Property BorderColor As Color = Color.Black
        Public Property BorderDashStyle As ChartDashStyle
        Public ReadOnly Property AxisX As New Axis()
        Public ReadOnly Property AxisY As New Axis()
        Public ReadOnly Property AxisY2 As New Axis()
        Public ReadOnly Property Position As New ElementPosition()
        ''' <summary>
        ''' InnerPlotPosition is never read, so the plot rectangle is left to ZedGraph or to the pie
        ''' layout below, unlike the real chart, which places the plot area inside the chart area by
        ''' it.
        ''' </summary>
        Public ReadOnly Property InnerPlotPosition As New ElementPosition()

        Public Sub New(Optional name As String = "")
            Me.Name = name
        End Sub

        ''' <summary>The scales follow the data on every paint, so there is nothing to recalculate.</summary>
        Public Sub RecalculateAxesScale()
        End Sub

        ''' <summary>This area as a ZedGraph pane: axes, the series placed in it, legend, titles.</summary>
        Friend Function CreatePane(chart As Chart, g As Graphics) As ZedGraph.GraphPane
            Dim bounds As RectangleF = chart.ClientRectangle
            If Not Position.Auto Then
                bounds = New RectangleF(bounds.Width * Position.X / 100, bounds.Height * Position.Y / 100,
                                        bounds.Width * Position.Width / 100, bounds.Height * Position.Height / 100)
            End If
            Dim pane As New ZedGraph.GraphPane(bounds, "", "", "") With {.IsFontsScaled = False, .IsPenWidthScaled = False}
            pane.Border.IsVisible = False
            pane.Fill = New ZedGraph.Fill(chart.BackColor)
            pane.Chart.Fill = New ZedGraph.Fill(BackColor)
            pane.Chart.Border.IsVisible = BorderDashStyle <> ChartDashStyle.NotSet
            pane.Chart.Border.Color = BorderColor

            Dim series = chart.Series.Where(Function(s) s.Enabled AndAlso
                (s.ChartArea = Name OrElse (s.ChartArea = "" AndAlso chart.ChartAreas.IndexOf(Me) = 0))).ToList()
            If series.Any(Function(s) s.XValueType = ChartValueType.DateTime) Then pane.XAxis.Type = ZedGraph.AxisType.Date
            AxisX.ApplyTo(pane.XAxis, chart.Font)
            AxisY.ApplyTo(pane.YAxis, chart.Font)
            AxisY2.ApplyTo(pane.Y2Axis, chart.Font)
            pane.Y2Axis.IsVisible = AxisY2.Enabled = AxisEnabled.True OrElse
                series.Any(Function(s) s.YAxisType = AxisType.Secondary)

            Dim legend = chart.Legends.FirstOrDefault(Function(l) series.Any(Function(s) s.IsVisibleInLegend AndAlso
                (s.Legend = l.Name OrElse s.Legend = "")))
            pane.Legend.IsVisible = legend IsNot Nothing
            If legend IsNot Nothing Then legend.ApplyTo(pane.Legend, chart.Font)
            For Each s In series
                s.AddTo(pane, legend IsNot Nothing AndAlso s.IsVisibleInLegend)
            Next

            ' Only the chart's first title is drawn, and only above the first area, with its
            ' Docking dropped, whereas the real chart draws every title where its Docking puts it.
            Dim title = If(chart.ChartAreas.IndexOf(Me) = 0, chart.Titles.FirstOrDefault(), Nothing)
            pane.Title.IsVisible = title IsNot Nothing
            If title IsNot Nothing Then
                pane.Title.Text = title.Text
                Chart.SetFont(pane.Title.FontSpec, title.Font, title.ForeColor)
            End If
            pane.AxisChange(g)
            If series.Count > 0 AndAlso series.All(Function(s) s.ChartType = SeriesChartType.Pie) Then
                ' ZedGraph draws a pie small in a wide plot rectangle; one twice as wide as high lets
                ' the pie fill most of the height and leaves room for the labels at its sides.
                Dim plot = pane.CalcChartRect(g)
                Dim width = Math.Min(plot.Width, 2 * plot.Height)
                pane.Chart.Rect = New RectangleF(plot.X + (plot.Width - width) / 2, plot.Y, width, plot.Height)
                pane.Chart.IsRectAuto = False
            End If
            Return pane
        End Function
    End Class

End Namespace
