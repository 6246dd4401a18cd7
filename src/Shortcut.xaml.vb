' A WPF control that stands for one file or folder path. The constructor shows the path's name
' and, for files, turns the associated Windows icon into PNG bytes in memory and decodes them into
' a WPF image. Folders get no icon. Any exception sets Working to False so the owner can throw the
' control away. Clicking the remove label raises Suicide; clicking the name or icon opens the
' path.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Windows.Media.Imaging
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Input
Public Class Shortcut
    ''' <summary>
    ''' True when the path is not an existing file; OpenMe then uses Explorer.
    ''' </summary>
    Private ImaDir As Boolean
    Public MyFile As String
    ''' <summary>
    ''' Callers must check this after construction; on failure MyFile stays Nothing.
    ''' </summary>
    Public Working As Boolean = True
    Public Sub New(ByVal FileOrDirectory As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(FileOrDirectory) Then
                lblFilename.Content = Microsoft.VisualBasic.FileIO.FileSystem.GetFileInfo(FileOrDirectory).Name
                ' The GDI icon goes through PNG bytes because a WPF Image needs a BitmapSource.
                Dim i As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(FileOrDirectory)
                Dim bitmap As System.Drawing.Bitmap = i.ToBitmap()
                Dim ms As New MemoryStream()
                bitmap.Save(ms, ImageFormat.Png)
                bitmap.Dispose()
                i.Dispose()
                ' Rewinds the stream so the decoder reads from the first byte, not the end.
                ms.Seek(0, SeekOrigin.Begin)

                Dim myPngDecoder As New PngBitmapDecoder(ms, BitmapCreateOptions.None, BitmapCacheOption.Default)
                Me.imgIcon.Source = myPngDecoder.Frames(0)
                ImaDir = False
            Else
                lblFilename.Content = Microsoft.VisualBasic.FileIO.FileSystem.GetDirectoryInfo(FileOrDirectory).Name
                ImaDir = True
            End If
            MyFile = FileOrDirectory
        Catch ex As Exception
            Working = False
        End Try
    End Sub
    ''' <summary>
    ''' Passes itself so the owner knows which child to remove; the control never detaches itself.
    ''' </summary>
    Public Event Suicide(Emo As Shortcut)
    Private Sub CommitSuicide(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lblRemove.MouseUp
        RaiseEvent Suicide(Me)
    End Sub

    Private Sub OpenMe(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lblFilename.MouseUp, _
         imgIcon.MouseUp
        Try
            If ImaDir Then
                ' Folders open as an Explorer argument; files open through their shell
                ' association.
                Process.Start("explorer", MyFile)
            Else
                Process.Start(MyFile)
            End If
        Catch ex As Exception
            ' Launch errors become a message box, not an exception out of the mouse handler.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
