' Plugs into the sidebar host by exposing one SidebarContent and one FlyoutContent. Both are
' created with the tile, and every property read returns the same instance.
Imports Applications

Public Class Tile
    Inherits Applications.Sidebar.BaseTile

    Dim _sidebarContent As New SidebarContent
    Dim _flyoutContent As New FlyoutContent

    Public Overrides ReadOnly Property FlyoutContent() As System.Windows.FrameworkElement
        Get
            Return _flyoutContent
        End Get
    End Property
    Public Overrides ReadOnly Property SidebarContent() As System.Windows.FrameworkElement
        Get
            Return _sidebarContent
        End Get
    End Property
End Class
