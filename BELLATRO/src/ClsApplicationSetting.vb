''' <summary>
''' Holds the application's settings as plain properties, with defaults set in the constructor:
''' DOWNLOAD as the update mode, empty strings elsewhere and both display flags off.
''' </summary>
Public Class ClsApplicationSetting
    Public Property DownloadUrl As String
    Public Property UpdateMode As String
    Public Property AlternatePatchDir As String
    Public Property DownloadPatchDir As String
    Public Property ForceAsUser As Boolean
    Public Property UsrID As String

    Public Property ShowAllSoftware As Boolean
    Public Property ShowOnlyInstalled As Boolean

    Public Sub New()
        ' String settings start empty rather than Nothing, so reading them before assignment gives
        ' an empty string.
        DownloadUrl = String.Empty
        UpdateMode = "DOWNLOAD"
        AlternatePatchDir = ""
        DownloadPatchDir = ""
        UsrID = ""
        ShowAllSoftware = False
        ShowOnlyInstalled = False
    End Sub
End Class
