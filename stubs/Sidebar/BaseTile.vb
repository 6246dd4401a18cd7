' Stand-in for the sidebar program's base class of tiles: the host creates a tile
' and shows the two elements that it hands over.
Namespace Applications.Sidebar
    Public MustInherit Class BaseTile
        Public MustOverride ReadOnly Property FlyoutContent() As System.Windows.FrameworkElement
        Public MustOverride ReadOnly Property SidebarContent() As System.Windows.FrameworkElement
    End Class
End Namespace
