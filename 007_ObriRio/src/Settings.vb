' Exposes the program's configuration as shared properties backed by the BRIGHT-NET section of
' Settings.ini in the application's current folder. Each getter reads the file through Ini.mGet on
' every access, passing a default value, and each setter writes straight back. Values set at
' runtime, such as the server address and the client GUID, are therefore seen by every later read
' and persist across runs. The product code, version and exchange directories are fixed in code
' rather than read from the file.
Imports System.IO
Imports BRIGHT_Framework_Lib_Ini
Imports BRIGHT_Framework.BS_Tools

Class Settings

#Region "Fields - Private"

    Private Const INI_SECTION As String = "BRIGHT-NET"

    Private Const CLIENT_PRODUCT As String = "1"

    ''' <summary>
    ''' The directory values begin and end with a backslash, so joining them to a base folder by
    ''' concatenation needs no extra separator.
    ''' </summary>
    Private Const DIRECTORY_TOCLIENT As String = "\Application\Out\"
    Private Const DIRECTORY_TOSERVER As String = "\Application\In\"
    Private Const DIRECTORY_BACKUP As String = "\Application\Backup\"

    ''' <summary>
    ''' Resolved once when the class is first used, so a later change of the current folder does not
    ''' move the file.
    ''' </summary>
    Private Shared INI_PATH As String = Path.Combine(BS_System.Application.pCurrentFolder, "Settings.ini")

#End Region

#Region "Properties - Public"

    ''' <summary>
    ''' The server's account comes from the Settings.ini that ships with the program, not from the
    ''' binary.
    ''' </summary>
    Public Shared ReadOnly Property pCredentailsUsername As String
        Get
            Return Ini.mGet(INI_PATH, INI_SECTION, "CredentialsUsername", Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property pCredentailsPassword As String
        Get
            Return Ini.mGet(INI_PATH, INI_SECTION, "CredentialsPassword", Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Written by the shared client after each successful connect, so the next client created, in
    ''' this run or a later one, reuses that GUID.
    ''' </summary>
    Public Shared Property pClientGUID() As String
        Get
            Return Ini.mGet(INI_PATH, INI_SECTION, "GUID", Nothing)
        End Get
        Set(ByVal value As String)
            Ini.mSet(INI_PATH, INI_SECTION, "GUID", value)
        End Set
    End Property

    Public Shared Property pClientDealer() As String
        Get
            Return Ini.mGet(INI_PATH, INI_SECTION, "ClientDealer", "01")
        End Get
        Set(ByVal value As String)
            Ini.mSet(INI_PATH, INI_SECTION, "ClientDealer", value)
        End Set
    End Property

    Public Shared Property pClientLicense() As String
        Get
            Return Ini.mGet(INI_PATH, INI_SECTION, "ClientLicense", "01")
        End Get
        Set(ByVal value As String)
            Ini.mSet(INI_PATH, INI_SECTION, "ClientLicense", value)
        End Set
    End Property

    Public Shared ReadOnly Property pClientProduct() As String
        Get
            Return CLIENT_PRODUCT
        End Get
    End Property

    Public Shared ReadOnly Property pClientVersion() As String
        Get
            ' Taken from this assembly's version, so a rebuild with a new version number changes
            ' what the client reports.
            Return GetType(Settings).Assembly.GetName().Version.ToString()
        End Get
    End Property

    Public Shared ReadOnly Property pDirectoryToServer As String
        Get
            Return DIRECTORY_TOSERVER
        End Get
    End Property

    Public Shared ReadOnly Property pDirectoryToClient As String
        Get
            Return DIRECTORY_TOCLIENT
        End Get
    End Property

    Public Shared ReadOnly Property pDirectoryBackup As String
        Get
            Return DIRECTORY_BACKUP
        End Get
    End Property

    Public Shared Property pCommunicationBackupInDays() As String
        Get
            ' The Integer default 14 reaches this String property through implicit conversion, as
            ' does 300 below.
            Return Ini.mGet(INI_PATH, INI_SECTION, "CommunicationBackupInDays", 14)
        End Get
        Set(ByVal value As String)
            Ini.mSet(INI_PATH, INI_SECTION, "CommunicationBackupInDays", value)
        End Set
    End Property

    Public Shared Property pCommunicationTimeoutInSeconds() As String
        Get
            Return Ini.mGet(INI_PATH, INI_SECTION, "CommunicationTimeoutInSeconds", 300)
        End Get
        Set(ByVal value As String)
            Ini.mSet(INI_PATH, INI_SECTION, "CommunicationTimeoutInSeconds", value)
        End Set
    End Property

    Public Shared Property pServerAddress() As String
        Get
            Return Ini.mGet(INI_PATH, INI_SECTION, "ServerAddress", "000.000.000.000")
        End Get
        Set(ByVal value As String)
            Ini.mSet(INI_PATH, INI_SECTION, "ServerAddress", value)
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string; Main overwrites it with the second command-line argument on every run.
    ''' </summary>
    Public Shared Property pServerPort() As String
        Get
            Return Ini.mGet(INI_PATH, INI_SECTION, "ServerPort", "5001")
        End Get
        Set(ByVal value As String)
            Ini.mSet(INI_PATH, INI_SECTION, "ServerPort", value)
        End Set
    End Property

    Public Shared Property pServerTimeout() As Integer
        Get
            ' The result is implicitly converted to Integer on return, since the default is passed
            ' as the text 60.
            Return Ini.mGet(INI_PATH, INI_SECTION, "ServerTimeout", "60")
        End Get
        Set(ByVal value As Integer)
            Ini.mSet(INI_PATH, INI_SECTION, "ServerTimeout", value)
        End Set
    End Property

#End Region

End Class
