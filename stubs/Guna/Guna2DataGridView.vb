' Stand-in for Guna.UI2.WinForms (not served by NuGet): Guna2DataGridView, a DataGridView with a
' ThemeStyle whose header, row, alternating row and grid colours are the grid's own cell styles.
Namespace Guna.UI2.WinForms

    Public Class Guna2DataGridView
        Inherits DataGridView

        Public ReadOnly Property ThemeStyle As DataGridViewThemeStyle

        Public Sub New()
            ThemeStyle = New DataGridViewThemeStyle(Me)
        End Sub
    End Class

    ''' <summary>The grid's look, passed straight on to the grid's cell styles and grid colour.</summary>
    Public Class DataGridViewThemeStyle
        Private ReadOnly _grid As DataGridView

        Friend Sub New(grid As DataGridView)
            _grid = grid
        End Sub

        Public ReadOnly Property HeaderStyle As DataGridViewCellStyle
            Get
                Return _grid.ColumnHeadersDefaultCellStyle
            End Get
        End Property

        Public ReadOnly Property RowsStyle As DataGridViewCellStyle
            Get
                Return _grid.DefaultCellStyle
            End Get
        End Property

        Public ReadOnly Property AlternatingRowsStyle As DataGridViewCellStyle
            Get
                Return _grid.AlternatingRowsDefaultCellStyle
            End Get
        End Property

        Public Property GridColor As Color
            Get
                Return _grid.GridColor
            End Get
            Set(value As Color)
                _grid.GridColor = value
            End Set
        End Property
    End Class

End Namespace
