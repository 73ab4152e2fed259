Public Class FormProgress

    ''' <summary>
    ''' Shows the form and downloads the file while showing its progress; hides the form when the download ends.
    ''' </summary>
    Public Sub getFile(remoteUri As String, fileName As String, userName As String, password As String)
        Dim myWebClient As New System.Net.WebClient()

        myWebClient.Credentials = New System.Net.NetworkCredential(userName, password)
        AddHandler myWebClient.DownloadProgressChanged, Sub(sender, e) ProgressBar1.Value = e.ProgressPercentage
        AddHandler myWebClient.DownloadFileCompleted, Sub(sender, e) Me.Hide()
        LblFile.Text = System.IO.Path.GetFileName(fileName)
        Me.Show()
        myWebClient.DownloadFileAsync(New Uri(remoteUri), fileName)
    End Sub
End Class
