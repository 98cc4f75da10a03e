' Stand-in for the third-party Dotnetrix tab control used by the main window's designer.
' The real control is not served by any registry; this one keeps only the members the designer
' sets and draws its tabs in TabColor / SelectedTabColor with SelectedTabFontStyle.
Namespace Dotnetrix.Controls

    Public Enum TabAppearanceEX
        Normal
        Buttons
        FlatButtons
        Bevel
        Flat
    End Enum

    Public Class TabControlEX
        Inherits TabControl

        Private _appearance As TabAppearanceEX = TabAppearanceEX.Normal
        Private _tabColor As Color = SystemColors.Control
        Private _selectedTabColor As Color = SystemColors.Window
        Private _selectedTabFontStyle As FontStyle = FontStyle.Regular

        Public Sub New()
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        Public Shadows Property Appearance As TabAppearanceEX
            Get
                Return _appearance
            End Get
            Set(value As TabAppearanceEX)
                _appearance = value
                MyBase.Appearance = If(value = TabAppearanceEX.FlatButtons, TabAppearance.FlatButtons,
                                    If(value = TabAppearanceEX.Buttons, TabAppearance.Buttons, TabAppearance.Normal))
            End Set
        End Property

        Public Property TabColor As Color
            Get
                Return _tabColor
            End Get
            Set(value As Color)
                _tabColor = value
                Invalidate()
            End Set
        End Property

        Public Property SelectedTabColor As Color
            Get
                Return _selectedTabColor
            End Get
            Set(value As Color)
                _selectedTabColor = value
                Invalidate()
            End Set
        End Property

        Public Property SelectedTabFontStyle As FontStyle
            Get
                Return _selectedTabFontStyle
            End Get
            Set(value As FontStyle)
                _selectedTabFontStyle = value
                Invalidate()
            End Set
        End Property

        Public Property UseVisualStyles As Boolean

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            Dim selected As Boolean = (e.Index = SelectedIndex)
            Using back As New SolidBrush(If(selected, _selectedTabColor, _tabColor)),
                  f As New Font(Font, If(selected, _selectedTabFontStyle, Font.Style))
                e.Graphics.FillRectangle(back, e.Bounds)
                TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, f, e.Bounds, ForeColor,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    Public Class TabPageEX
        Inherits TabPage
    End Class

End Namespace
