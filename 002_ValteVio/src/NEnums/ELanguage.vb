Namespace NEnums

    ''' <summary>
    ''' The languages a culture can be chosen for; DEFAULT stands for the current UI culture.
    ''' </summary>
    Public Enum ELanguage
        [DEFAULT]
        NL
        EN
        DE
        FR
    End Enum

End Namespace
