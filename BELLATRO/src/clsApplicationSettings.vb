''' <summary>
''' Serializable holder of update options, covering the download source, patch folders, user
''' identity and which software is listed, with empty strings and a DOWNLOAD update mode as
''' defaults.
''' </summary>
<Serializable()> _
Public Class ClsApplicationSettings
    Public Sub New()

    End Sub
    Public Property DownloadUrl As String = ""
    Public Property UpdateMode As String = "DOWNLOAD"
    Public Property AlternatePatchDir As String = ""
    Public Property DownloadPatchDir As String = ""
    Public Property ForceAsUser As Boolean
    Public Property UsrID As String = ""
    Public Property ShowAllSoftware As Boolean = False
    Public Property ShowOnlyInstalled As Boolean = False
End Class
