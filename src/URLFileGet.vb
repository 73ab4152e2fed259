' Downloads a remote resource to a file or as a string through WebClient, and extracts a zip
' archive into a folder. Each call builds its own client and keeps no state.
Imports System.Net

Module URLFileGet
    Public Sub getFile(remoteUri As String, filename As String, Optional username As String = "", Optional password As String = "")

        Dim myWebClient As New WebClient()

        ' Credentials are always set; they are empty strings unless supplied.
        myWebClient.Credentials = New NetworkCredential(username, password)
        myWebClient.DownloadFile(remoteUri, filename)
    End Sub
    Function getString(remoteUri As String) As String

        Dim myWebClient As New WebClient()

        myWebClient.Credentials = New NetworkCredential()
        Return myWebClient.DownloadString(remoteUri)
    End Function
    Sub vbUnZip(aZipFile As String, destPath As String)
        System.IO.Compression.ZipFile.ExtractToDirectory(aZipFile, destPath)
    End Sub


End Module
