''' <summary>
''' Runs a one-shot flow from the form's Load event. If the all-files context-menu entry is absent,
''' it registers the entry and exits. If the entry exists and a path was passed, as the menu's
''' quoted "%1" supplies, it hands the full path to the GeTT uploader; with no path, it offers to
''' remove the entry and its icon file. GeTT reports back through four events, which the handlers
''' below turn into label text, progress-bar value, clipboard contents and the link label.
''' </summary>
Public Class Form1

    Private WithEvents GeTT As GeTT = New GeTT

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            If WindowsContextMenu.IsItemRegistered("*", "Upload sur Ge.tt") = False Then
                WindowsContextMenu.Register("*", "Upload sur Ge.tt", "Upload sur Ge.tt", """" + Application.ExecutablePath + """ ""%1""")
                MessageBox.Show("L'application a été ajouté au menu contextuel." + Environment.NewLine + "Clique droit sur un fichier & sur ""Upload sur Ge.tt""", "Ge.tt Quick Uploader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Exits right after registering, so the first run never uploads; later runs are
                ' started from the context menu.
                Application.Exit()
            Else
                If My.Application.CommandLineArgs.Count > 0 Then
                    ' GetFullPath resolves a relative argument against the current directory
                    ' before the upload starts.
                    GeTT.UploadFile(IO.Path.GetFullPath(My.Application.CommandLineArgs(0)))
                Else
                    If MessageBox.Show("Es tu sur de vouloir retirer l'application du menu contextuel ?", "Ge.tt Quick Uploader", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        WindowsContextMenu.Unregister("*", "Upload sur Ge.tt")
                        ' The icon file that Register wrote is removed too, so nothing is left in
                        ' application data.
                        If System.IO.File.Exists(WindowsContextMenu.IconPath) Then System.IO.File.Delete(WindowsContextMenu.IconPath)
                        MessageBox.Show("Succés.", "Ge.tt Quick Uploader")
                        Application.Exit()
                    Else
                        Application.Exit()
                    End If
                End If
            End If
        Catch ex As Exception When TypeOf ex Is System.UnauthorizedAccessException OrElse TypeOf ex Is System.Security.SecurityException
            ' Windows denies a registry write with the first, Mono with the second.
            MessageBox.Show("Redemarrer l'application en administrateur.", "Ge.tt Quick Uploader")
            Application.Exit()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Application.Exit()
        End Try

    End Sub

    Private Sub GeTT_Notify(ByVal message As String) Handles GeTT.Notify
        Label1.Text = String.Format("Statut: {0}", message)
    End Sub

    Private Sub GeTT_UploadFailed(ByVal ErrorMessage As String) Handles GeTT.UploadFailed
        Label1.Text = String.Format("Erreur: {0}", ErrorMessage)
    End Sub

    Private Sub GeTT_UploadCompleted(ByVal URL As String) Handles GeTT.UploadCompleted
        My.Computer.Clipboard.SetText(URL)
        LinkLabel1.Text = URL
        MessageBox.Show("Upload terminé. Récupération du lien et copie dans le presse papier.", "Ge.tt Quick Uploader")
    End Sub

    Private Sub GeTT_UploadProgressChanged(ByVal TimeRemaining As String, ByVal UploadSpeed As String, ByVal Progress As Integer) Handles GeTT.UploadProgressChanged
        ' A value above the bar's Maximum, 100 unless changed, is ignored by its Value setter, and
        ' the previous percentage stays shown.
        GeTTProgressBar1.Value = Progress
        Label2.Text = TimeRemaining
        Label3.Text = UploadSpeed
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' A text of "/" is treated as no link yet; once UploadCompleted has set the URL, a click
        ' opens it through the shell.
        If Not LinkLabel1.Text = "/" Then
            Process.Start(LinkLabel1.Text)
        End If
    End Sub

End Class
