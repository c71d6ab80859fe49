''' <summary>
''' UpdateInfo holds a version, a download URL and note lines; UpdateResult reports whether an
''' update is available, both versions, that URL, the notes and an error message.
''' </summary>
Public Class UpdateInfo
    Public Property version As String
    Public Property downloadUrl As String
    Public Property notes As List(Of String)
End Class
'Return Info
Public Class UpdateResult
    Public Property UpdateAvailable As Boolean
    Public Property CurrentVersion As String
    Public Property LatestVersion As String
    Public Property DownloadUrl As String
    Public Property Notes As List(Of String)
    Public Property ErrorMessage As String
End Class
