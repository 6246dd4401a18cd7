''' <summary>
''' Interaction logic for FlyoutContent.xaml
''' </summary>
Public Class FlyoutContent

End Class
