''' <summary>
''' Uploads one file: creates a share, adds the file to it, then posts the bytes to the address the
''' service gives. Each step runs asynchronously and reports through the events only.
''' </summary>
Public Class GeTT

    Public Event Notify(ByVal message As String)
    Public Event UploadFailed(ByVal ErrorMessage As String)
    Public Event UploadCompleted(ByVal URL As String)
    Public Event UploadProgressChanged(ByVal TimeRemaining As String, ByVal UploadSpeed As String, ByVal Progress As Integer)

    Private WithEvents Client As New System.Net.WebClient With {.Encoding = System.Text.Encoding.UTF8}
    Private ReadOnly JSON As New System.Web.Script.Serialization.JavaScriptSerializer
    Private _Path As String
    Private _Size As Long
    Private _URL As String
    Private _Start As Date

    Public Sub UploadFile(ByVal path As String)
        Try
            _Path = path
            ' Under Mono TotalBytesToSend stays -1 during the upload, so progress is measured
            ' against the file's own length.
            _Size = New System.IO.FileInfo(path).Length
            RaiseEvent Notify("Création du partage...")
            Client.UploadStringAsync(New Uri(My.Settings.APIUrl + "shares/create"), "")
        Catch ex As Exception
            RaiseEvent UploadFailed(ex.Message)
        End Try
    End Sub

    ' The share reply comes with no UserState; the file reply carries the FileToUpload sent.
    Private Sub Client_UploadStringCompleted(ByVal sender As Object, ByVal e As System.Net.UploadStringCompletedEventArgs) Handles Client.UploadStringCompleted
        Try
            If e.Error IsNot Nothing Then Throw e.Error
            If e.UserState Is Nothing Then
                Dim share = JSON.Deserialize(Of JSONCreateShare)(e.Result)
                Dim file As New FileToUpload With {.filename = System.IO.Path.GetFileName(_Path), .session = Guid.NewGuid.ToString}
                RaiseEvent Notify("Ajout du fichier...")
                Client.UploadStringAsync(New Uri(String.Format("{0}files/{1}/create", My.Settings.APIUrl, share.sharename)), "POST", JSON.Serialize(file), file)
            Else
                Dim reply = JSON.Deserialize(Of JSONGetPOSTURL)(e.Result)
                If reply Is Nothing OrElse reply.upload Is Nothing OrElse String.IsNullOrEmpty(reply.upload.posturl) OrElse String.IsNullOrEmpty(reply.getturl) Then
                    Throw New System.Net.WebException("Réponse du serveur incomplète.")
                End If
                _URL = reply.getturl
                _Start = Now
                RaiseEvent Notify("Envoi du fichier...")
                Client.UploadFileAsync(New Uri(reply.upload.posturl), "POST", _Path, _Path)
            End If
        Catch ex As Exception
            RaiseEvent UploadFailed(ex.Message)
        End Try
    End Sub

    Private Sub Client_UploadProgressChanged(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs) Handles Client.UploadProgressChanged
        ' The JSON requests report progress too; only the file upload, whose token is its path, counts.
        If e.UserState IsNot _Path Then Exit Sub
        ' BytesSent includes the multipart headers, so it can pass the file's length.
        Dim sent = Math.Min(e.BytesSent, _Size)
        Dim speed = sent / Math.Max((Now - _Start).TotalSeconds, 0.001)
        Dim remaining = TimeSpan.FromSeconds(Math.Ceiling((_Size - sent) / Math.Max(speed, 1)))
        RaiseEvent UploadProgressChanged(String.Format("Temps restant: {0:hh\:mm\:ss}", remaining), String.Format("Vitesse: {0} KB/s", CLng(speed / 1024)), CInt(sent * 100 \ Math.Max(_Size, 1)))
    End Sub

    Private Sub Client_UploadFileCompleted(ByVal sender As Object, ByVal e As System.Net.UploadFileCompletedEventArgs) Handles Client.UploadFileCompleted
        If e.Error IsNot Nothing Then
            RaiseEvent UploadFailed(e.Error.Message)
        Else
            RaiseEvent Notify("Terminé.")
            RaiseEvent UploadCompleted(_URL)
        End If
    End Sub

End Class
