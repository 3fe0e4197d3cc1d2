' Stand-in for Guna.UI2.WinForms (not served by NuGet): Guna2TabControl, a TabControl that keeps
' the tab strip looks (TabMenuBackColor, TabButtonIdleState, TabButtonHoverState,
' TabButtonSelectedState). It draws like a TabControl: the main window owner-draws the tab
' headers in its DrawItem handler (DrawMode OwnerDrawFixed) and shrinks them to 1x1 behind its
' own button row.
Namespace Guna.UI2.WinForms

    Public Class Guna2TabControl
        Inherits TabControl

        Public Property TabMenuBackColor As Color = Color.White
        Public ReadOnly Property TabButtonIdleState As New Guna2StateStyle()
        Public ReadOnly Property TabButtonHoverState As New Guna2StateStyle()
        Public ReadOnly Property TabButtonSelectedState As New Guna2StateStyle()
    End Class

End Namespace
