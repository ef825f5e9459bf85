''' <summary>
''' The first run with no argument registers the Explorer entry, a later one removes it; both as
''' Form1 calls WindowsContextMenu. Run these against a scratch registry and application-data
''' folder (MONO_REGISTRY_PATH, XDG_CONFIG_HOME), as the README's test command does.
''' </summary>
Public Class WindowsContextMenuTests

    Private Const Command As String = """/opt/app/GettQuickUploader.exe"" ""%1"""

    <Fact>
    Public Sub RegisterWritesTheEntryItsCommandAndTheIcon()
        Try
            WindowsContextMenu.Register("*", "Upload sur Ge.tt", "Upload sur Ge.tt", Command)
            Assert.True(WindowsContextMenu.IsItemRegistered("*", "Upload sur Ge.tt"))
            Using key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("*\shell\Upload sur Ge.tt")
                Assert.Equal("Upload sur Ge.tt", key.GetValue(Nothing))
                Assert.Equal(WindowsContextMenu.IconPath, key.GetValue("icon"))
                Assert.Equal(Command, key.OpenSubKey("command").GetValue(Nothing))
            End Using
            Using icon As New System.Drawing.Icon(WindowsContextMenu.IconPath)
                Assert.Equal(16, icon.Width)
            End Using
        Finally
            ' Unregister shows a message box when the key is missing, which would hold the run.
            If WindowsContextMenu.IsItemRegistered("*", "Upload sur Ge.tt") Then WindowsContextMenu.Unregister("*", "Upload sur Ge.tt")
            IO.File.Delete(WindowsContextMenu.IconPath)
        End Try
    End Sub

    <Fact>
    Public Sub UnregisterRemovesTheEntryAndItsCommand()
        WindowsContextMenu.Register("*", "Upload sur Ge.tt", "Upload sur Ge.tt", Command)
        WindowsContextMenu.Unregister("*", "Upload sur Ge.tt")
        IO.File.Delete(WindowsContextMenu.IconPath)
        Assert.False(WindowsContextMenu.IsItemRegistered("*", "Upload sur Ge.tt"))
        Assert.Null(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("*\shell\Upload sur Ge.tt\command"))
    End Sub

End Class
