''' <summary>
''' Exposes one shared SSL switch stored in Settings.ini in the application's current folder, under
''' the section INI_SECTION. The getter reads the SslEnabled key, passing "true" as the fallback
''' argument, and returns True only when the stored text equals "true". Any other value, such as
''' "false" or "no", reads as False. The setter writes either "true" or "false".
''' </summary>
Friend Class Settings

    '----------------------------------------------------------------------------------------------------------------

#Region "Consts"

    Private Const INI_SECTION As String = "BRIGHT-NET-Library"

#End Region

    '----------------------------------------------------------------------------------------------------------------

#Region "Consts"

    Private Shared INI_PATH As String = IO.Path.Combine(BRIGHT_Framework.BS_Tools.BS_System.Application.pCurrentFolder, "Settings.ini")

#End Region

    '----------------------------------------------------------------------------------------------------------------

#Region "Properties"

    Public Shared Property pSSLEnabled As Boolean
        Get
            Return BRIGHT_Framework_Lib_Ini.Ini.mGet(INI_PATH, INI_SECTION, "SslEnabled", "true") = "true"
        End Get
        Set(value As Boolean)
            BRIGHT_Framework_Lib_Ini.Ini.mSet(INI_PATH, INI_SECTION, "SslEnabled", If(value, "true", "false"))
        End Set
    End Property

#End Region

End Class
