Imports System.Globalization
Imports System.Reflection
Imports ValteVio
Imports ValteVio.NEnums
Imports Xunit

Public Class LanguageTests

    <Fact>
    Public Sub Language_EachKeyGivesItsText()
        ' Every public static property of Language is one text, read through reflection without an
        ' instance.
        Dim lProperties As PropertyInfo() = GetType(Language).GetProperties(BindingFlags.Public Or BindingFlags.Static)

        ' Pins the count at 73: a new text means changing this number and adding an ETranslation
        ' member of the same name.
        Assert.Equal(73, lProperties.Length)
        For Each lProperty As PropertyInfo In lProperties
            Assert.True([Enum].IsDefined(GetType(ETranslation), lProperty.Name), lProperty.Name)
            Dim lText As String = CStr(lProperty.GetValue(Nothing))
            Assert.False(String.IsNullOrEmpty(lText), lProperty.Name)
            ' No text may end in ".", ":", "?", "!", "," or ";".
            Assert.DoesNotMatch("[.:?!,;]$", lText)
        Next
        Assert.Equal("Cancel", Language.GENERAL_CANCEL)
        ' "[ITEM]" is a placeholder in the text, replaced here by "wifi".
        Assert.Equal("Testing wifi", Language.BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "wifi"))
    End Sub

    <Fact>
    Public Sub mGetGlobalization_GivesCultureOfLanguage()
        Assert.Equal("nl-NL", NControllers.Language.mGetGlobalization(ELanguage.NL).Name)
        Assert.Equal("en-GB", NControllers.Language.mGetGlobalization(ELanguage.EN).Name)
        ' With no argument the current UI culture itself is returned, so Assert.Same checks the
        ' instance and not just its name.
        Assert.Same(CultureInfo.CurrentUICulture, NControllers.Language.mGetGlobalization())
        ' 99 is not an ELanguage member and gives Nothing.
        Assert.Null(NControllers.Language.mGetGlobalization(CType(99, ELanguage)))
    End Sub

End Class
