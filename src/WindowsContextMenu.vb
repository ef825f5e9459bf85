''' <summary>
''' Provides shared helpers that add, detect and remove a shell context-menu entry at
''' HKEY_CLASSES_ROOT\fileType\shell\shellKeyName, with the command line stored in a command subkey.
''' Register also writes the embedded icon to a file in roaming application data and points the
''' entry's icon value at it. The caller deletes that file separately after Unregister.
''' </summary>
Public NotInheritable Class WindowsContextMenu

    Private Shared ReadOnly _ICOPATH As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "context.ico")

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property IconPath() As String
        Get
            Return _ICOPATH
        End Get
    End Property

    Public Shared Sub Register(fileType As String, shellKeyName As String, menuText As String, menuCommand As String)
        Debug.Assert(Not String.IsNullOrEmpty(fileType) AndAlso Not String.IsNullOrEmpty(shellKeyName) AndAlso Not String.IsNullOrEmpty(menuText) AndAlso Not String.IsNullOrEmpty(menuCommand))
        ' The icon is written before any key is created, so a failed file write leaves the
        ' registry untouched.
        System.IO.File.WriteAllBytes(_ICOPATH, IconToBytes(My.Resources.context))
        Dim keyPath = String.Format("{0}\shell\{1}", fileType, shellKeyName)
        Using menuKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(keyPath)
            ' Nothing names the key's default value, which the shell shows as the menu text.
            menuKey.SetValue(Nothing, menuText)
            ' Because _ICOPATH is rooted, Path.Combine returns it unchanged, so the icon value is
            ' the application-data path.
            menuKey.SetValue("icon", System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), _ICOPATH))
        End Using
        Using menuCommandKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(String.Format("{0}\command", keyPath))
            menuCommandKey.SetValue(Nothing, menuCommand)
        End Using
    End Sub

    Public Shared Sub Unregister(fileType As String, shellKeyName As String)
        Try
            Debug.Assert(Not String.IsNullOrEmpty(fileType) AndAlso Not String.IsNullOrEmpty(shellKeyName))
            Dim keyPath = String.Format("{0}\shell\{1}", fileType, shellKeyName)
            ' DeleteSubKeyTree also removes the command subkey; any exception, including a missing
            ' key, leads to the administrator message and exit.
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(keyPath)
        Catch ex As Exception
            MessageBox.Show("Redemarrer l'application en administrateur.", "Ge.tt Quick Uploader")
            Application.Exit()
        End Try
    End Sub

    Public Shared Function IsItemRegistered(fileType As String, shellKeyName As String) As Boolean
        Dim keyPath = String.Format("{0}\shell\{1}", fileType, shellKeyName)
        ' The key is opened read-only; OpenSubKey returns Nothing when the key is absent, and
        ' Using skips disposal for Nothing.
        Using menuKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(keyPath, False)
            If menuKey IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Shared Function IconToBytes(icon As System.Drawing.Icon) As Byte()
        Using iconStream = New System.IO.MemoryStream
            icon.Save(iconStream)
            Return iconStream.ToArray
        End Using
    End Function

End Class
