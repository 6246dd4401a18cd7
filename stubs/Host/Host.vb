' Stand-in for the sidebar program: it creates the tile and shows the two elements
' that the tile hands over in one window.
Public Module Host
    <STAThread()>
    Public Sub Main()
        Dim app As New Application()
        Dim tile As New ShortcutListTile.Tile()
        Dim panel As New StackPanel()
        panel.Children.Add(tile.SidebarContent)
        panel.Children.Add(tile.FlyoutContent)
        app.Run(New Window With {.Content = panel, .SizeToContent = SizeToContent.WidthAndHeight})
    End Sub
End Module
