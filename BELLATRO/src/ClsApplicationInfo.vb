''' <summary>
''' Holds fixed identity, database and archive settings that FillApplicationInfo assigns, and
''' derives data folders from ApplicationCommonDataDir, which the class never sets, so a caller must
''' assign it before reading any folder property.
''' </summary>
Public Class ClsApplicationInfo

    Public Property CustomerName As String
    Public Property Registro_programma As String
    Public Property Registro_utente As String
    Public Property Registro_Common As String
    Public Property Version As Decimal
    Public Property DatabaseName As Object
    Public Property DatabasePassword As Object
    Public Property ApplicationTitleTraductionId As String
    Public Property RegistryPath As String
    Public Property ApplicationDir As String
    Public Property ApplicationDownloadDir As String
    Public Property ApplicationCommonDataDir As String
    Public Property ZipName As String
    Public Property ZipPassword As String

    ''' <summary>
    ''' The database folder is the common data folder itself, so changing ApplicationCommonDataDir
    ''' moves both.
    ''' </summary>
    Public ReadOnly Property ApplicationDBDir As String
        Get
            Return ApplicationCommonDataDir
        End Get
    End Property

    Public Sub FillApplicationInfo()

        CustomerName = "ZENBETO"
        Registro_programma = "BELLATRO2"
        Registro_utente = "BELLATRO"
        Registro_Common = "BELLATRO"
        Version = 1
        DatabaseName = "GWAPPMANAGER.MDB"
        DatabasePassword = ""
        ZipName = "data.zip"
        ZipPassword = "ZIP_PASSWORD_PLACEHOLDER"
        ApplicationTitleTraductionId = "BELLATRO"

        ' Built from CustomerName and Registro_utente, so those assignments must come first; here
        ' it yields SOFTWARE\ZENBETO\BELLATRO\LAYOUT\.
        RegistryPath = $"SOFTWARE\{CustomerName}\{Registro_utente}\LAYOUT\"

    End Sub

    Public ReadOnly Property TempPath
        Get
            ' Path.Combine keeps the trailing backslash of "TempFolder\", and throws
            ' ArgumentNullException while ApplicationCommonDataDir is still Nothing.
            Return IO.Path.Combine(ApplicationCommonDataDir, "TempFolder\")
        End Get
    End Property

    Public ReadOnly Property ImagePath
        Get
            Return IO.Path.Combine(ApplicationCommonDataDir, "IMG")
        End Get
    End Property

    Public ReadOnly Property DocPath
        Get
            Return IO.Path.Combine(ApplicationCommonDataDir, "DOC")
        End Get
    End Property

End Class
