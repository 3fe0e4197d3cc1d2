' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's copy throws
' NotImplementedException at ChartAreas.Add): Legend, Series, DataPoint and DataPointCollection.
' A line series becomes a ZedGraph curve on the primary or secondary Y axis, a pie series one
' ZedGraph pie slice per point with the point's colour, label and legend text.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Legend
        Inherits ChartNamedElement

        Public Property Docking As Docking = Docking.Right
        Public Property Alignment As StringAlignment
        Public Property Font As Font
        Public Property BackColor As Color = Color.Transparent

        Public Sub New(Optional name As String = "")
            Me.Name = name
        End Sub

        Friend Sub ApplyTo(target As ZedGraph.Legend, chartFont As Font)
            Dim centered = Alignment = StringAlignment.Center
            Select Case Docking
                Case Docking.Top : target.Position = If(centered, ZedGraph.LegendPos.TopCenter, ZedGraph.LegendPos.Top)
                Case Docking.Bottom : target.Position = If(centered, ZedGraph.LegendPos.BottomCenter, ZedGraph.LegendPos.Bottom)
                Case Docking.Left : target.Position = ZedGraph.LegendPos.Left
                Case Else : target.Position = ZedGraph.LegendPos.Right
            End Select
            Chart.SetFont(target.FontSpec, If(Font, chartFont), Color.Black)
            target.Fill = New ZedGraph.Fill(BackColor)
            target.Border.IsVisible = False
        End Sub
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Friend Property YValue As Double
        Public Property Label As String = ""
        Public Property LegendText As String = ""
        Public Property Color As Color
    End Class

    Public Class DataPointCollection
        Inherits ObjectModel.Collection(Of DataPoint)

        ''' <summary>
        ''' Adds a point and returns its index. A DateTime X is stored as an OLE Automation date, a
        ''' number as it is, anything else (a text) as the point's position, counted from 1.
        ''' </summary>
        Public Function AddXY(xValue As Object, yValue As Object) As Integer
            Dim x As Double = Count + 1
            If TypeOf xValue Is DateTime Then
                x = CDate(xValue).ToOADate()
            ElseIf IsNumeric(xValue) Then
                x = CDbl(xValue)
            End If
            Add(New DataPoint With {.XValue = x, .YValue = CDbl(yValue)})
            Return Count - 1
        End Function

        Public Function AddY(yValue As Object) As Integer
            Return AddXY(Count + 1, yValue)
        End Function
    End Class

    Public Class Series
        Inherits ChartNamedElement

        Private ReadOnly _customProperties As New Dictionary(Of String, String)

        Public Property ChartType As SeriesChartType
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property YAxisType As AxisType
        Public Property XValueType As ChartValueType
        Public Property YValueType As ChartValueType
        Public Property Color As Color
        Public Property BorderColor As Color
        Public Property BorderWidth As Integer = 1
        Public Property MarkerStyle As MarkerStyle
        Public Property Font As Font
        Public Property IsValueShownAsLabel As Boolean
        Public Property IsVisibleInLegend As Boolean = True
        Public Property Enabled As Boolean = True
        Public ReadOnly Property Points As New DataPointCollection()

        Public Sub New(Optional name As String = "")
            Me.Name = name
        End Sub

        ''' <summary>A custom property such as "PieLabelStyle" ("Disabled" hides the pie labels).</summary>
        Default Public Property Item(name As String) As String
            Get
                Dim value As String = Nothing
                Return If(_customProperties.TryGetValue(name, value), value, "")
            End Get
            Set(value As String)
                _customProperties(name) = value
            End Set
        End Property

        Friend Sub AddTo(pane As ZedGraph.GraphPane, inLegend As Boolean)
            If ChartType = SeriesChartType.Pie Then
                AddPieTo(pane, inLegend)
                Return
            End If
            Dim line As New ZedGraph.PointPairList()
            For Each p In Points
                line.Add(p.XValue, p.YValue)
            Next
            Dim curve = pane.AddCurve(Name, line, If(Color.IsEmpty, Color.SteelBlue, Color), ZedGraph.SymbolType.None)
            curve.Line.Width = BorderWidth
            curve.IsY2Axis = YAxisType = AxisType.Secondary
            curve.Label.IsVisible = inLegend
        End Sub

        ''' <summary>
        ''' One slice per point, labelled with the point's Label (or its value). ZedGraph's legend
        ''' shows a slice's own label, so the legend texts come from extra slices of size 0.
        ''' </summary>
        Private Sub AddPieTo(pane As ZedGraph.GraphPane, inLegend As Boolean)
            Dim lineColor = If(Item("PieLineColor") = "", Color.Gray, Color.FromName(Item("PieLineColor")))
            Dim labelFont = If(Font, SystemFonts.DefaultFont)
            For Each p In Points
                Dim text = If(p.Label <> "" OrElse Not IsValueShownAsLabel, p.Label, p.YValue.ToString())
                Dim slice = pane.AddPieSlice(p.YValue, p.Color, 0, text)
                slice.Border.Color = lineColor
                slice.Label.IsVisible = False
                slice.LabelType = If(text = "" OrElse Item("PieLabelStyle") = "Disabled",
                                     ZedGraph.PieLabelType.None, ZedGraph.PieLabelType.Name)
                Chart.SetFont(slice.LabelDetail.FontSpec, labelFont, Color.Black)
            Next
            If Not inLegend Then Return
            For Each p In Points
                Dim key = pane.AddPieSlice(0, p.Color, 0, If(p.LegendText <> "", p.LegendText, Name))
                key.LabelType = ZedGraph.PieLabelType.None
                key.Border.IsVisible = False
            Next
        End Sub
    End Class

End Namespace
