' Stand-in for FontAwesome.Sharp (not served by NuGet): IconButton, IconPictureBox, IconChar and
' IconFont. The icon font is not available here, so every glyph is a blank placeholder (missing
' art) of IconSize pixels; text, colours and sizes behave as set.
Namespace FontAwesome.Sharp

    ''' <summary>The icons the forms name.</summary>
    Public Enum IconChar
        None
        BatteryEmpty
        BatteryQuarter
        BatteryHalf
        BatteryThreeQuarters
        BatteryFull
        Bolt
        Buffer
        ChartLine
        CircleQuestion
        Clock
        ClockRotateLeft
        Computer
        FloppyDisk
        FolderClosed
        FolderOpen
        Microchip
        Play
        Plug
        Print
        SquareUpRight
        [Stop]
    End Enum

    Public Enum IconFont
        Auto
    End Enum

    ''' <summary>
    ''' A button with an icon. The blank glyph is a transparent Image of IconSize pixels, so the
    ''' text keeps its place beside it (TextImageRelation, AutoSize).
    ''' </summary>
    Public Class IconButton
        Inherits Button

        Private _iconSize As Integer

        Public Property IconChar As IconChar
        Public Property IconColor As Color = Color.Black
        Public Property IconFont As IconFont

        Public Sub New()
            IconSize = 48
        End Sub

        Public Property IconSize As Integer
            Get
                Return _iconSize
            End Get
            Set(value As Integer)
                _iconSize = value
                Image = New Bitmap(Math.Max(1, value), Math.Max(1, value))
            End Set
        End Property
    End Class

    ''' <summary>A picture box with an icon; the blank glyph leaves only its BackColor.</summary>
    Public Class IconPictureBox
        Inherits PictureBox

        Public Property IconChar As IconChar
        Public Property IconColor As Color = Color.Black
        Public Property IconFont As IconFont
        Public Property IconSize As Integer = 32
    End Class

End Namespace
