' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's copy throws
' NotImplementedException at ChartAreas.Add): the enums the forms name.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Line
        Pie
    End Enum

    Public Enum ChartValueType
        Auto
        [Double]
        Int32
        DateTime
    End Enum

    Public Enum AxisType
        Primary
        Secondary
    End Enum

    Public Enum AxisEnabled
        Auto
        [True]
    End Enum

    Public Enum Docking
        Top
        Right
        Bottom
        Left
    End Enum

    ''' <summary>NotSet leaves a chart area's border undrawn.</summary>
    Public Enum ChartDashStyle
        NotSet
        Solid
    End Enum

    Public Enum MarkerStyle
        None
    End Enum

    Public Enum IntervalAutoMode
        FixedCount
        VariableCount
    End Enum

    Public Enum AntiAliasingStyles
        All
    End Enum

    Public Enum TextAntiAliasingQuality
        High
    End Enum

End Namespace
