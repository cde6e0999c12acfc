' Maps ELanguage values to CultureInfo objects through two shared members that keep no state and
' need no call order.
Imports System.Globalization
Imports ValteVio.NEnums

Namespace NControllers
Public Class Language

    Public Shared Sub mSet(ByVal iLangauge As ELanguage)
        Dim loCulInfo As CultureInfo = Nothing

        ' NL, DE and FR map to their country cultures, and every other value, including EN and
        ' DEFAULT, falls to en-GB.
        Select Case iLangauge
            Case ELanguage.NL
                loCulInfo = CultureInfo.GetCultureInfo("nl-NL")
            Case ELanguage.DE
                loCulInfo = CultureInfo.GetCultureInfo("de-DE")
            Case ELanguage.FR
                loCulInfo = CultureInfo.GetCultureInfo("fr-FR")
            Case Else
                loCulInfo = CultureInfo.GetCultureInfo("en-GB")
        End Select
        Throw New System.Exception("Method not yet supported for mobile devices.")
    End Sub

    ''' <summary>
    ''' DEFAULT, the optional value, yields the thread's current UI culture; other cases return
    ''' cached read-only cultures from GetCultureInfo.
    ''' </summary>
    Public Shared Function mGetGlobalization(Optional ByVal iLanguage As ELanguage = ELanguage.DEFAULT) As CultureInfo
        Dim loCulInfo As CultureInfo = Nothing

        Select Case iLanguage
            Case ELanguage.DEFAULT
                loCulInfo = CultureInfo.CurrentUICulture
            Case ELanguage.NL
                loCulInfo = CultureInfo.GetCultureInfo("nl-NL")
            Case ELanguage.EN
                loCulInfo = CultureInfo.GetCultureInfo("en-GB")
            Case ELanguage.DE
                loCulInfo = CultureInfo.GetCultureInfo("de-DE")
            Case ELanguage.FR
                loCulInfo = CultureInfo.GetCultureInfo("fr-FR")
        End Select

        ' Any ELanguage value that no case matches leaves loCulInfo as Nothing.
        Return loCulInfo
    End Function
End Class
End Namespace
