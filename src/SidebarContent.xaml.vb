' Holds a vertical stack of Shortcut controls and saves their paths, one per line, to a file in
' the machine's common application data folder. Dropping and loading both build Shortcuts, hook
' KillObject to Suicide, and at once remove any that failed to construct. Each add or removal
' resizes the panel and calls Save, which rewrites the whole file, so the file follows the stack
' order.
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Public Class SidebarContent


    Private Sub SidebarContent_Drop(sender As System.Object, e As System.Windows.DragEventArgs) Handles MyBase.Drop, rrec.Drop, stkShortcuts.Drop
        ' FileDrop data is an array of paths; other data gives Nothing and is skipped, but the
        ' event is still marked handled.
        Dim files() As String = TryCast(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop, True), String())

        If files IsNot Nothing Then
            For Each s As String In files
                ' Add the shortcut to the list
                ' Do it for each file
                Dim NewShortcut As New Shortcut(s)
                stkShortcuts.Children.Add(NewShortcut)
                AddHandler NewShortcut.Suicide, AddressOf KillObject
                If Not NewShortcut.Working Then
                    ' The control is added before removal so KillObject's IndexOf finds it; failed
                    ' paths never reach the saved file.
                    KillObject(NewShortcut)
                End If
            Next
        End If
        e.Handled = True

        AdjustHeight()
        Save()
    End Sub

    Public Sub KillObject(Shortct As Shortcut)
        stkShortcuts.Children.RemoveAt(stkShortcuts.Children.IndexOf(Shortct))
        AdjustHeight()
        Save()
    End Sub

    Private Sub AdjustHeight()
        ' Each row takes 48 units plus 24 for the control: three shortcuts give a 144 stack and a
        ' 168 control.
        stkShortcuts.Height = stkShortcuts.Children.Count * 48
        Me.Height = stkShortcuts.Height + 24
    End Sub

    Public Sub Save()
        ' The third argument is the fallback used when the registry value is missing.
        Dim saveFileLocation As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\explorer\Shell Folders", "Common AppData", "nuffing"))

        ' Opening the writer truncates the file, so only the current children are kept.
        Dim w As New StreamWriter(saveFileLocation & "\SidebarListTileShortcuts.ini")
        ' Every child of stkShortcuts is expected to be a Shortcut.
        For Each button As Shortcut In stkShortcuts.Children
            w.WriteLine(button.MyFile)
        Next
        w.Close()
    End Sub

    Private Sub SidebarContent_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Dim saveFileLocation As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\explorer\Shell Folders", "Common AppData", "nuffing"))

        If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(saveFileLocation & "\SidebarListTileShortcuts.ini") Then
            ' Read from a copy in memory: dropping an entry saves, and Save rewrites this file.
            Dim r As New StreamReader(New MemoryStream(File.ReadAllBytes(saveFileLocation & "\SidebarListTileShortcuts.ini")))

            While Not r.EndOfStream
                Dim CurrentShortcutFile As String = r.ReadLine
                Dim NewShortcut As New Shortcut(CurrentShortcutFile)
                stkShortcuts.Children.Add(NewShortcut)
                AddHandler NewShortcut.Suicide, AddressOf KillObject
                If Not NewShortcut.Working Then
                    KillObject(NewShortcut)
                End If
            End While
            r.Close()
        End If

        ' Height is set once after all lines are read; Save runs here only through KillObject for
        ' failed entries.
        AdjustHeight()
    End Sub
End Class
