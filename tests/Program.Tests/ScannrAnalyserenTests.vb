Imports System.Globalization
Imports System.Threading
Imports BRIGHT_Framework.NValidation
Imports BRIGHT_Framework.NValidation.ScannrAnalyseren
Imports Xunit

''' <summary>
''' Tag analysis through ScannrAnalyseren.mAnalyse, with the report country NL. Check digits are
''' worked out by hand: NL weighs positions 1-8 with 9,3,1,7,9,3,1,7 and puts the sum Mod 10 at
''' position 9, so 12345678 sums to 172 and takes 2. BE weighs positions 2-9 with 3,2,7,6,5,4,3,2
''' and puts the last digit of (sum Mod 11 - 9) at position 1: 12345678 sums to 138, 138 Mod 11 = 6,
''' 6 - 9 = -3, so 3. Remarks are read in en-GB.
''' </summary>
Public Class ScannrAnalyserenTests

    Private Shared Function mAnalyse(ByVal iCountry As String, ByVal iNumber As String, ByVal iMethod As EInputMethod, Optional ByVal iAnalyseMethod As EAnalyseMethod = EAnalyseMethod.Vba) As SResponse
        ' The caller's culture is saved, en-GB is set so remarks come in English, and the culture
        ' is restored in Finally.
        Dim lCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        Try
            Return ScannrAnalyseren.mAnalyse(New SRequest With {.TagCountry = iCountry, .TagNumber = iNumber, .InputMethod = iMethod, .AnalyseMethod = iAnalyseMethod})
        Finally
            Thread.CurrentThread.CurrentCulture = lCulture
        End Try
    End Function

    <Fact>
    Public Sub mAnalyse_TypedNlTag_ValidGivesNumberAndWorkNumber_WrongDigitGivesExpectedOne()
        ' 12345678 takes check digit 2, so 123456782 is valid. The work number is digits 5-8,
        ' "5678", just before the check digit.
        Dim lValid As SResponse = mAnalyse("NL", "123456782", EInputMethod.KEYBOARD, EAnalyseMethod.Current)
        Assert.True(lValid.IsValid)
        Assert.Equal({"NL", "123456782", "5678", ""}, {lValid.TagCountry, lValid.TagNumber, lValid.TagWorkNumber, lValid.Remark})

        ' The last digit 3 differs from the computed 2, and the remark names the expected digit.
        Dim lInvalid As SResponse = mAnalyse("NL", "123456783", EInputMethod.KEYBOARD)
        Assert.False(lInvalid.IsValid)
        Assert.Equal("Dutch scan no., check number unlike: 2", lInvalid.Remark)
    End Sub

    <Fact>
    Public Sub mAnalyse_ScannedNlTag_CountryAndSeparatorsInCodeAreSplitOff()
        ' From "NL 1234-5678 2" the country is split off and the space and dash are dropped,
        ' leaving 123456782.
        Dim lValid As SResponse = mAnalyse(Nothing, "NL 1234-5678 2", EInputMethod.SCAN)
        Assert.True(lValid.IsValid)
        Assert.Equal({"NL", "123456782", "5678"}, {lValid.TagCountry, lValid.TagNumber, lValid.TagWorkNumber})

        ' With check digit 0 instead of 2, the remark again names 2.
        Dim lInvalid As SResponse = mAnalyse(Nothing, "NL123456780", EInputMethod.SCAN)
        Assert.False(lInvalid.IsValid)
        Assert.Equal("Dutch scan no., check number unlike: 2", lInvalid.Remark)
    End Sub

    <Fact>
    Public Sub mAnalyse_CheckDigitMissing_DeterminedWhenScanned_LengthRemarkWhenTyped()
        ' Scanned input that lacks a check digit gets the computed 2 appended.
        Assert.Equal("123456782", mAnalyse("NL", "12345678", EInputMethod.SCAN).TagNumber)

        ' The same eight digits typed are refused for length instead.
        Dim lTyped As SResponse = mAnalyse("NL", "12345678", EInputMethod.KEYBOARD)
        Assert.False(lTyped.IsValid)
        Assert.Equal("Dutch scan no., length not correct.", lTyped.Remark)
    End Sub

    <Fact>
    Public Sub mAnalyse_CountryInFrontOfNumber_WinsOverGivenCountry()
        ' "BE" in the code overrides the given NL. BE's check digit 3 comes first, and "5678" is
        ' still the work number.
        Dim lResponse As SResponse = mAnalyse("NL", "BE 3 1234 5678", EInputMethod.SCAN)

        Assert.True(lResponse.IsValid)
        Assert.Equal({"BE", "312345678", "5678"}, {lResponse.TagCountry, lResponse.TagNumber, lResponse.TagWorkNumber})
    End Sub

    <Fact>
    Public Sub mAnalyse_CountryAsIsoNumber_GivenOrInRfidNumber_UnknownNumberRefused()
        ' 528 gives NL whether it is passed as the country or leads the 15-digit number, where the
        ' zeros before the nine-digit number are dropped.
        For Each lResponse As SResponse In {mAnalyse("528", "123456782", EInputMethod.KEYBOARD), mAnalyse(Nothing, "528000123456782", EInputMethod.SCAN)}
            Assert.True(lResponse.IsValid, lResponse.Remark)
            Assert.Equal({"NL", "123456782", "5678"}, {lResponse.TagCountry, lResponse.TagNumber, lResponse.TagWorkNumber})
        Next

        ' An unknown numeric country is refused, with the code shown in the remark.
        Dim lUnknown As SResponse = mAnalyse("111", "123456782", EInputMethod.KEYBOARD)
        Assert.False(lUnknown.IsValid)
        Assert.Equal("111: Country not in country table", lUnknown.Remark)
    End Sub

    <Fact>
    Public Sub mAnalyse_CountryWithoutCheckRoutine_TakesNumberAsIs()
        ' FR has no check routine, so any digits are accepted as given. The work number is the
        ' last four, "7890".
        Dim lResponse As SResponse = mAnalyse("FR", "1234567890", EInputMethod.KEYBOARD)

        Assert.True(lResponse.IsValid)
        Assert.Equal({"FR", "1234567890", "7890", ""}, {lResponse.TagCountry, lResponse.TagNumber, lResponse.TagWorkNumber, lResponse.Remark})
    End Sub

    <Fact>
    Public Sub mAnalyse_EmptyNumber_NotRecognised()
        ' An empty number is not recognised, but the given country is still returned.
        Dim lResponse As SResponse = mAnalyse("NL", "", EInputMethod.KEYBOARD)

        Assert.False(lResponse.IsValid)
        Assert.Equal("NL", lResponse.TagCountry)
        Assert.Equal("Scan no. not recognized!", lResponse.Remark)
    End Sub

End Class
