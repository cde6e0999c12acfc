' Defines the request, response and enum types for scan-number analysis, plus private helpers for
' ScannrAnalyseren. The helpers cover a fixed Dutch check-digit sum, Nothing and emptiness tests,
' and character filters that strip punctuation. A table lookup answers only country-table queries,
' from two hard-coded maps that mirror each other. Message texts go through mGetTranslation. On
' first use it fills three dictionaries that share the same tags, then picks Dutch, English or
' German text by the current culture's LCID, falling back to the text the caller passed.
' Bs_Mod_RSG and BS_BasisMeldland only return the class fields _animalType and REPORTCOUNTRY.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq


Namespace BRIGHT_Framework.NValidation
    Partial Public Class ScannrAnalyseren

#Region "interne types"
        ''' <summary>
        ''' Input for one analysis: the tag country and number to check, plus how and for what they
        ''' were entered. Each enum field starts with a default (Netherlands, cattle, animal,
        ''' keyboard, Current), while both tag strings start as Nothing.
        ''' </summary>
        Public Class SRequest
            Public ReportCountry As EReportCountry = EReportCountry.NEDERLAND
            Public TagCountry As String
            Public TagNumber As String
            Public AnimalType As EAnimalType = EAnimalType.CATTLE
            Public InputType As EInputType = EInputType.ANIMAL
            Public InputMethod As EInputMethod = EInputMethod.KEYBOARD
            Public AnalyseMethod As EAnalyseMethod = EAnalyseMethod.Current
        End Class

        ''' <summary>
        ''' Carries the tag country, number and work number together with a remark text. IsValid
        ''' starts False, so a response that is never filled in reads as invalid.
        ''' </summary>
        Public Class SResponse
            Public TagCountry As String
            Public TagNumber As String
            Public TagWorkNumber As String
            Public Remark As String
            Public IsValid As Boolean
        End Class

        ''' <summary>
        ''' Members are numbered from 1, so a zero value cast to this enum matches none of them; the
        ''' same holds for EAnimalType, EInputType and EInputMethod.
        ''' </summary>
        Public Enum EReportCountry
            NEDERLAND = 1
            OVERIG = 2
            HONGARIJE = 3
            BELGIE = 4
        End Enum

        Public Enum EAnimalType
            CATTLE = 1
            SHEEPGOAT = 2
            PIG = 3
        End Enum

        Public Enum EInputType
            ANIMAL = 1
            PASSPORT = 2
        End Enum

        Public Enum EInputMethod
            KEYBOARD = 1
            SCAN = 2
        End Enum

        ''' <summary>
        ''' Unlike the other enums, this one has implicit values 0, 1 and 2, so Current is also the
        ''' type's default value.
        ''' </summary>
        Public Enum EAnalyseMethod
            Current
            Vba
            Js
        End Enum
#End Region

#Region "members"
#End Region

#Region "tempworkaround"

        ''' -------------------------------------------------------------------------
        ''' <summary>
        ''' Aanroepen: BS_ControleCijferSG_NL In_Scannr, Uit_ResultControlecijfer
        ''' Controlecijfer van 12 posities scannr (Nederland), geeft bij fout False terug
        ''' </summary>
        ''' <param name="In_Scannr">
        ''' </param>
        ''' <param name="Uit_ResultControlecijfer">
        ''' </param>
        ''' <remarks>
        ''' Datum aanmaak      : 26-12-2007        <para/>
        ''' Laatste wijziging  : 18-08-2008        
        ''' </remarks>
        ''' -------------------------------------------------------------------------
        Private Function BS_ControleCijferSG_NL(ByVal In_Scannr As Object, ByRef Uit_ResultControlecijfer As Object) As Boolean
            ' Starts the total at the fixed constants 45 + 6 + 8 = 59, adds positions 1 to 6 and 8
            ' to 12 with the repeating weights 7, 9, 3, 1, and compares the last digit of the
            ' total with position 7. Example: for "000000900000" the total is 59, 59 Mod 10 is 9,
            ' and position 7 is "9", so the result is True.
            Uit_ResultControlecijfer = 0
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + 45
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + 6
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + 8
            ' Val returns 0 for a non-digit character. Mid returns "" past the end of a short
            ' string, which Val also reads as 0. Neither case throws; both only change the sum.
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (7 * Val(Mid(In_Scannr, 1, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (9 * Val(Mid(In_Scannr, 2, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (3 * Val(Mid(In_Scannr, 3, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (1 * Val(Mid(In_Scannr, 4, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (7 * Val(Mid(In_Scannr, 5, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (9 * Val(Mid(In_Scannr, 6, 1)))
            ' Position 7 is skipped because it holds the check digit being verified; the weights
            ' carry on from 3 as if that position were absent.
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (3 * Val(Mid(In_Scannr, 8, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (1 * Val(Mid(In_Scannr, 9, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (7 * Val(Mid(In_Scannr, 10, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (9 * Val(Mid(In_Scannr, 11, 1)))
            Uit_ResultControlecijfer = Uit_ResultControlecijfer + (3 * Val(Mid(In_Scannr, 12, 1)))
            ' Str puts a space before a non-negative number, so Right$ takes the single digit.
            ' From here the ByRef output holds that digit as a one-character string rather than
            ' the running sum.
            Uit_ResultControlecijfer = Right$(Str(Uit_ResultControlecijfer Mod 10), 1)
            ' Both sides are strings. The caller gets the computed digit back through the ByRef
            ' argument whatever the outcome.
            If (Uit_ResultControlecijfer <> Mid(In_Scannr, 7, 1)) Then
                Return False
            End If
            ' Reached only when the computed digit equals position 7. A scannr shorter than 7
            ' characters compares the digit against "" and so returns False.
            Return True
        End Function

        'Pure custom
        Private Function MsgBox(ByVal iA As Object, ByVal iB As Object, ByVal iC As Object) As Object
            ' Shadows MsgBox inside this class, so any MsgBox call in its code throws here instead
            ' of showing a dialog.
            Throw New Exception("MsgBox isn`t supported")
        End Function

        ''' <summary>
        ''' Returns iDefault only when iValue is Nothing; an empty string, zero or a DBNull value is
        ''' passed back unchanged.
        ''' </summary>
        Private Function Nz(ByVal iValue As Object, ByVal iDefault As Object) As Object
            Return If(iValue Is Nothing, iDefault, iValue)
        End Function
        ''' <summary>
        ''' True only for a Nothing reference. Empty strings, zero and DBNull give False, unlike the
        ''' broader Bs_IsNothing test.
        ''' </summary>
        Private Function BS_IsNull(ByVal iValue As Object) As Boolean
            If IsNothing(iValue) Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Calls ToString on the argument, so a Nothing value throws. Upper-casing follows the
        ''' current culture.
        ''' </summary>
        Private Function BS_UCase(ByVal iValue As Object) As Object
            Return iValue.ToString().ToUpper()
        End Function
        ''' <summary>
        ''' Exposes the _animalType field through an Integer return.
        ''' </summary>
        Private Function Bs_Mod_RSG() As Integer
            Return _animalType
        End Function

        ''' <summary>
        ''' Exposes the REPORTCOUNTRY field through an Integer return.
        ''' </summary>
        Private Function BS_BasisMeldland() As Integer 'Integer
            Return REPORTCOUNTRY
        End Function


        ''' <summary>
        ''' Delegates to mGetTranslation, so iTekst comes back unchanged when the tag has no entry
        ''' or the culture is not one of the three handled ones.
        ''' </summary>
        Private Function BS_TaalInVba(ByVal iTag As Integer, ByVal iTekst As String) As String
            Return mGetTranslation(iTag, iTekst)
        End Function
        ''' <summary>
        ''' Answers only TblLand queries whose where clause starts with "ISO2" or "ISO3Nr". Every
        ''' other table name or clause returns Nothing, so callers must handle a Nothing result.
        ''' </summary>
        Private Function BS_DLookup(ByVal iVeldnaam As String, ByVal iTabelNaam As String, ByVal iWhere As String) As Object
            If (iTabelNaam = "TblLand") AndAlso (iWhere.StartsWith("ISO2")) Then
                ' Takes the text after the first "=", then strips spaces and single quotes, so
                ' "ISO2 = 'NL'" becomes NL. Without an "=", the whole clause, such as "ISO2NL", is
                ' used as the key and finds nothing.
                Dim value As String = iWhere
                If value.Contains("=") Then
                    ' Only the first "=" is cut at, so any later "=" stays inside the looked-up
                    ' value and makes it miss.
                    value = value.Substring(value.IndexOf("="c) + 1)
                    value = value.Trim(New Char() {" "c})
                    value = value.Trim(New Char() {"'"c})
                End If

                ' The map is rebuilt on every call. Keys match exactly and case-sensitively, so
                ' "nl" returns Nothing while "NL" returns 528.
                Dim map As IDictionary(Of String, Integer) = New Dictionary(Of String, Integer)()
                map.Add("NL", 528)
                map.Add("DE", 276)
                map.Add("BE", 56)
                map.Add("DK", 208)
                map.Add("ES", 724)
                map.Add("FI", 246)
                map.Add("FR", 250)
                map.Add("UK", 826)
                map.Add("IE", 372)
                map.Add("IT", 380)
                map.Add("LU", 442)
                map.Add("PT", 620)
                map.Add("SE", 752)
                map.Add("AT", 44)
                map.Add("EL", 300)
                map.Add("PL", 616)
                map.Add("CY", 196)
                map.Add("EE", 233)
                map.Add("LT", 440)
                map.Add("LV", 428)
                map.Add("CZ", 203)
                map.Add("HU", 348)
                map.Add("SK", 703)
                map.Add("SI", 705)
                map.Add("RO", 642)
                map.Add("EG", 818)
                map.Add("HR", 191)
                map.Add("RU", 123)
                map.Add("BG", 100)
                ' Each code is added once; adding a code already present would make Add throw
                ' every time this branch runs.
                map.Add("XX", 999)
                map.Add("EU", 998)
                map.Add("RF", 982)
                map.Add("MT", 470)

                ' Returns the Integer boxed as Object. An unknown code gives Nothing rather than
                ' an error.
                If map.ContainsKey(value) = True Then
                    Return map(value)
                End If

                Return Nothing
            End If

            ' Reverse of the ISO2 branch with the same text extraction, so "ISO3Nr = 528" returns
            ' "NL".
            If (iTabelNaam = "TblLand") AndAlso (iWhere.StartsWith("ISO3Nr")) Then
                Dim value As String = iWhere
                If value.Contains("=") Then
                    value = value.Substring(value.IndexOf("="c) + 1)
                    value = value.Trim(New Char() {" "c})
                    value = value.Trim(New Char() {"'"c})
                End If

                ' Holds the same pairs as the ISO2 map in the opposite direction. A change to one
                ' map has to be made in the other as well for the two lookups to round-trip.
                Dim map As IDictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
                map.Add(528, "NL")
                map.Add(276, "DE")
                map.Add(56, "BE")
                map.Add(208, "DK")
                map.Add(724, "ES")
                map.Add(246, "FI")
                map.Add(250, "FR")
                map.Add(826, "UK")
                map.Add(372, "IE")
                map.Add(380, "IT")
                map.Add(442, "LU")
                map.Add(620, "PT")
                map.Add(752, "SE")
                map.Add(44, "AT")
                map.Add(300, "EL")
                map.Add(616, "PL")
                map.Add(196, "CY")
                map.Add(233, "EE")
                map.Add(440, "LT")
                map.Add(428, "LV")
                map.Add(203, "CZ")
                map.Add(348, "HU")
                map.Add(703, "SK")
                map.Add(705, "SI")
                map.Add(642, "RO")
                map.Add(818, "EG")
                map.Add(191, "HR")
                map.Add(123, "RU")
                map.Add(100, "BG")
                ' As in the other map, each number may appear only once or Add throws.
                map.Add(999, "XX")
                map.Add(998, "EU")
                map.Add(982, "RF")
                map.Add(470, "MT")

                ' The extracted string is converted implicitly to the Integer key here, so "ISO3Nr
                ' = '528'" reaches the entry for 528.
                If map.ContainsKey(value) = True Then
                    Return map(value)
                End If

                Return Nothing
            End If

            Return Nothing
        End Function
#End Region

#Region "filters"
        ''' -------------------------------------------------------------------------
        ''' <summary>
        ''' Aanroepen: BS_ExportFilterNietSpatieOfLetterOfGetal In_Waarde
        ''' Controleerd of het tegelever teken een spatie of een letter of een getal is, zoniet dan =""
        ''' </summary>
        ''' <param name="In_Waarde">
        ''' </param>
        ''' <remarks>
        ''' Datum aanmaak      : 16-10-2008        <para/>
        ''' Laatste wijziging  : 29-03-2007        
        ''' </remarks>
        ''' -------------------------------------------------------------------------
        Private Function BS_ExportFilterNietSpatieOfLetterOfGetal(ByVal In_Waarde) As Object
            ' Keeps only ASCII space, digits and letters in their original order and drops
            ' everything else, so "NL 12-34.5" becomes "NL 12345". Nothing or an empty string
            ' gives "".
            Dim Uit_ScannrCleanup As String
            Dim X_Ascii As Integer
            Dim tmp As Integer

            ' Starting from "" means the result is always a String, never Nothing, even when no
            ' character is kept.
            Uit_ScannrCleanup = ""


            ' The Nothing check guards Len and Mid; each character is then read by its 1-based
            ' position.
            If Not IsNothing(In_Waarde) Then
                For tmp = 1 To Len(In_Waarde)
                    ' Asc gives the character code. Accented letters fall outside 65–90 and
                    ' 97–122, so they are dropped like punctuation.
                    X_Ascii = Asc(Mid(In_Waarde, tmp, 1))
                    ' spatie,of 0-9 of A-Z of a-z
                    If ((X_Ascii = 32) Or _
                        (X_Ascii >= 48 And X_Ascii <= 57) Or _
                        (X_Ascii >= 65 And X_Ascii <= 90) Or _
                        (X_Ascii >= 97 And X_Ascii <= 122)) Then
                        Uit_ScannrCleanup = Uit_ScannrCleanup & Mid(In_Waarde, tmp, 1)
                    End If
                Next tmp
            End If
            Return Uit_ScannrCleanup
        End Function

        ''' -------------------------------------------------------------------------
        ''' <summary>
        ''' Aanroepen: BS_ExportFilterNietLetterOfGetal In_Waarde
        ''' Controleerd of het teken een letter of een getal is, zoniet dan =""
        ''' </summary>
        ''' <param name="In_Waarde">
        ''' </param>
        ''' <remarks>
        ''' Datum aanmaak      : 16-10-2008        <para/>
        ''' Laatste wijziging  : 29-03-2007        
        ''' </remarks>
        ''' -------------------------------------------------------------------------
        Private Function BS_ExportFilterNietLetterOfGetal(ByVal In_Waarde) As Object
            ' Same scan as the space-keeping filter, but spaces are dropped too, so "NL 12-34.5"
            ' becomes "NL12345".
            Dim Uit_ScannrCleanup As String
            Dim X_Ascii As Integer
            Dim tmp As Integer

            Uit_ScannrCleanup = ""

            ' Nothing skips the loop and returns "", as does an empty string, whose length gives a
            ' loop of zero passes.
            If Not IsNothing(In_Waarde) Then
                For tmp = 1 To Len(In_Waarde)
                    X_Ascii = Asc(Mid(In_Waarde, tmp, 1))
                    ' 0-9 of A-Z of a-z
                    If ((X_Ascii >= 48 And X_Ascii <= 57) Or _
                        (X_Ascii >= 65 And X_Ascii <= 90) Or _
                        (X_Ascii >= 97 And X_Ascii <= 122)) Then
                        Uit_ScannrCleanup = Uit_ScannrCleanup & Mid(In_Waarde, tmp, 1)
                    End If
                Next tmp
            End If
            Return Uit_ScannrCleanup
        End Function
#End Region

#Region "Alg filter functies"
        'Controleert op lege waarde
        '---------------------------------------------------------------------------
        'AANROEPEN:  If Bs_IsNothing(value) Then
        'Examples
        '   trim of " "
        '   Len("")   Len(vbNullstrint)
        '   StrComp("", vbNullstrint)= 0

        'False = waarde gevuld
        '---------------------------------------------------------------------------
        Private Function Bs_IsNothing(ByVal In_Waarde As Object) As Boolean
            ' Starts as empty and clears the flag only for a recognised filled value. Nothing,
            ' objects and any VarType not listed below all report True.
            Bs_IsNothing = True

            Select Case VarType(In_Waarde)
                ' Empty and Null variant types keep the default True.
                Case vbEmpty, vbNull

                ' A Boolean counts as filled only when it is True; False reports True, like a
                ' missing value.
                Case vbBoolean
                    If CBool(In_Waarde) Then Bs_IsNothing = False
                ' Numbers count as filled only when non-zero, so 0 and 0.0 report True.
                Case vbInteger, vbLong, vbSingle, vbDouble, vbCurrency, vbByte, vbDecimal
                    If In_Waarde <> 0 Then Bs_IsNothing = False

                Case vbDate
                    Select Case In_Waarde
                        Case 0
                            'vb gaat goed met datum behandeling,
                            If Year(In_Waarde) = 1899 And Month(In_Waarde) = 12 And DateAndTime.Day(In_Waarde) = 30 And Hour(In_Waarde) = 0 And Minute(In_Waarde) = 0 And Second(In_Waarde) = 0 Then
                                Bs_IsNothing = False
                            End If
                        Case Is > 0
                            Bs_IsNothing = False
                    End Select

                ' A string is filled when trimming leaves a character and it is not made wholly of
                ' NUL characters. So " " and ChrW(0) & ChrW(0) both report True, while "0" reports
                ' False.
                Case vbString
                    'special 
                    If (Len(Trim$(In_Waarde)) > 0) And (In_Waarde <> New String(ChrW(0), Len(In_Waarde))) Then
                        Bs_IsNothing = False
                    End If
            End Select

        End Function
#End Region

#Region "Translation"
        ''' <summary>
        ''' Registers every message tag with its Dutch, English and German text. mGetTranslation
        ''' calls this before each lookup, and the flag makes every call after the first return at
        ''' once.
        ''' </summary>
        Private Sub mInitTranslations()
            If _translationsInitialized = True Then
                Return
            End If

            ' The flag matters because Dictionary.Add throws on a key already present, so a second
            ' pass over the list would fail on its first tag.
            _translationsInitialized = True

            '   Field List                  TblVertalingen
            'Parameter_ID                    850
            'NL_Vertaling                    Invoer paspoort voor dit land niet mogelijk.
            'EN_Translation                  Entering passport for this country not possible.
            'DE_Übersetzung                  Eingabe Pass für dieses Land nicht möglich.

            mAddTranslation(850,
                            "Invoer paspoort voor dit land niet mogelijk.",
                            "Entering passport for this country not possible.",
                            "Eingabe Pass für dieses Land nicht möglich.")
            ' Tags are not consecutive: numbers such as 861, 870 and 872 have no entry, and a
            ' lookup for one of them falls back to the caller's own text.
            mAddTranslation(851,
                            "Nederlands scannr, lengte niet juist.",
                            "Dutch scan no., length not correct.",
                            "Niederländische Scan-Nr., Länge falsch.")
            mAddTranslation(852,
                            "Belgisch scannr, controlecijfer niet te bepalen",
                            "Belgian scan no., check number can not be calculated.",
                            "Belgische Scan-Nr., Bestimmung der Kontrollziffer nicht möglich")
            mAddTranslation(853,
                            "Belgisch scannr, controlecijfer ongelijk:",
                            "Belgian scan no., check number unlike:",
                            "Belgische Scan-Nr ., Kontrollziffer falsch:")
            mAddTranslation(854,
                            "Belgisch scannr, lengte niet juist. Moet zijn 10, 11 of 12 pos",
                            "Belgian scan no., length has to be 10, 11 or 12 positions",
                            "Belgische Scan-Nr., Länge falsch. Muß 10, 11 oder 12 Stellen haben.")
            mAddTranslation(855,
                            "Belgisch scannr, lengte niet juist. Moet zijn 11 pos",
                            "Belgian scan no., length has to be 11 positions",
                            "Belgische Scan-Nr., Länge falsch. Muß 11 Stellen haben.")
            mAddTranslation(856,
                            "Belgisch scannr, lengte niet juist.",
                            "Belgian scan no., length not correct.",
                            "Belgische Scan-Nr., Länge falsch.")
            mAddTranslation(857,
                            "Deens scannr, lengte niet juist. Moet zijn 11 of 13 pos",
                            "Danish scan no., length has to be 11 or 13 positions.",
                            "Dänische Scan-Nr., Länge falsch. Muß 11 oder 13 sein")
            mAddTranslation(858,
                            "Deens scannr, lengte niet juist.",
                            "Danish scan no., length not correct.",
                            "Dänische Scan-Nr., Länge falsch.")
            mAddTranslation(859,
                            "Duits scannr, controlecijfer ongelijk:",
                            "German scan no., check number unlike:",
                            "Deutsche Scan-Nr., Kontrollziffer falsch:")
            mAddTranslation(860,
                            "Duits scannr, lengte niet juist.",
                            "German scan no., length not correct.",
                            "Deutsche Scan-Nr., Länge falsch.")
            mAddTranslation(862,
                            "Fins scannr, controlecijfer ongelijk:",
                            "Finnish scan no., check number unlike:",
                            "Finnländische Scan-Nr. , Kontrolleziffer falsch:")
            mAddTranslation(863,
                            "Fins scannr, lengte niet juist. Moet zijn 12 pos",
                            "Finnish scan no., lenght has to be 12 positions.",
                            "Finnländische Scan-Nr., Länge falsch. Muß 12 pos. haben.")
            mAddTranslation(864,
                            "Fins scannr, lengte niet juist.",
                            "Finnish scan no., lenght not correct.",
                            "Finnländische Scan-Nr., Länge falsch.")
            mAddTranslation(865,
                            "Frans scannr, lengte niet juist. Moet zijn 12 pos",
                            "French scan no., length has to be 12 positions.",
                            "Französische Scan-Nr., länge muß 12 Zeichen betragen.")
            mAddTranslation(866,
                            "Frans scannr, lengte niet juist.",
                            "French scan no., lenght not correct.",
                            "Französische Scan-Nr., falsche Länge")
            mAddTranslation(867,
                            "Grieks scannr, lengte niet juist. Moet zijn 8, 10 of 14 pos",
                            "Greek scan no., lenght has to be 8, 10 or 14 positions.",
                            "Griechische Scan-Nr., Länge muß 8, 10 oder 14 Zeichen betragen.")
            mAddTranslation(868,
                            "Grieks scannr, lengte niet juist.",
                            "Greek scan no., lenght not correct.",
                            "Griechische Scan-Nr., Falsche Länge")
            mAddTranslation(869,
                            "Iers scannr, controlecijfer ongelijk:",
                            "Irish scan no., check no. unlike:",
                            "Irländische Scan-Nr., Kontrollziffer falsch:")
            mAddTranslation(871,
                            "Iers scannr, lengte niet juist.",
                            "Irish scan no., lenght not correct.",
                            "Irländische Scan-Nr., falsche Länge")
            mAddTranslation(873,
                            "Italiaans scannr, lengte niet juist.",
                            "Italian scan no., length not correct.",
                            "Italienische Scan-Nr., falsche Länge.")
            mAddTranslation(874,
                            "Luxemburgs scannr, controlecijfer niet te bepalen",
                            "Luxemburg scan no., check number can not be processed",
                            "Luxemburgische Scan-Nr., Bestimmen der Kontrolleziffer nicht möglich")
            mAddTranslation(875,
                            "Luxemburgs scannr, controlecijfer ongelijk:",
                            "Luxemburg scan no., check number unlike:",
                            "Luxemburgische Scan-Nr., Kontrolleziffer falsch:")
            mAddTranslation(876,
                            "Luxemburgs scannr, lengte niet juist. Moet zijn 8, 11 of 12 pos",
                            "Luxemburg scan no., length has to 8, 11 or 12 positions",
                            "Luxemburgische Scan-Nr., Länge falsch. Muß 8, 11 oder 12 eichen haben.")
            mAddTranslation(877,
                            "Luxemburgs scannr, lengte niet juist. Moet zijn 11 pos",
                            "Luxemburg scan no., length has to 11 positions",
                            "Luxemburgische Scan-Nr., Länge falsch. Muß 11 pos. sein.")
            mAddTranslation(878,
                            "Luxemburgs scannr, lengte niet juist.",
                            "Luxemburg scan no., length not correct",
                            "Luxemburgische Scan-Nr., Länge falsch.")
            mAddTranslation(879,
                            "Nederlands scannr, controlecijfer ongelijk:",
                            "Dutch scan no., check number unlike:",
                            "Niederländische Scan-Nr., Kontrollziffer falsch:")
            mAddTranslation(880,
                            "Nederlands scannr, controlecijfer niet te bepalen",
                            "Dutch scan no., check number can not be processed",
                            "Niederländische Scan-Nr., Bestimmung der Kontrollziffer nicht möglich.")
            mAddTranslation(883,
                            "Oostenrijks scannr, controlecijfer ongelijk:",
                            "Austrian scan no., check number unlike:",
                            "Österreichische Scan-Nr., Kontrollziffer falsch:")
            mAddTranslation(885,
                            "Oostenrijks scannr, lengte niet juist.",
                            "Austrian scan no., length not correct.",
                            "Österreichische Scan-Nr., Länge falsch.")
            mAddTranslation(887,
                            "Pools scannr, lengte niet juist.",
                            "Polish scan no., length not correct.",
                            "Polnische Scan-Nr., Länge Falsch")
            mAddTranslation(888,
                            "Portugees scannr, lengte niet juist. Moet zijn 11 of 12 pos",
                            "Portuguese scan no., length has to be 11 or 12 positions",
                            "Portugiesische Scan-Nr., Länge falsch. Muss 11 oder 12 Zeichen haben.")
            mAddTranslation(889,
                            "Portugees scannr, lengte niet juist.",
                            "Portuguese scan no., length not correct.",
                            "Portugiesische Scan-Nr. Länge Falsch.")
            mAddTranslation(890,
                            "Spaans scannr, controlecijfer ongelijk:",
                            "Spanish scan no., check number unlike:",
                            "Spanische Scan-Nr., Kontrollziffer falsch:")
            mAddTranslation(892,
                            "Spaans scannr, lengte niet juist.",
                            "Spanish scan no., length not correct",
                            "Spanische Scan-Nr., Länge falsch.")
            mAddTranslation(893,
                            "Vereningd Koninkrijks scannr, controlecijfer ongelijk:",
                            "United Kingdom scan no., check number unlike:",
                            "Englische Scan-Nr., Kontrollziffer falsch:")
            mAddTranslation(897,
                            "Vereningd Koninkrijks scannr, lengte niet juist.",
                            "United Kingdom scan no., length not correct.",
                            "Englische Scan-Nr., Länge falsch.")
            mAddTranslation(898,
                            "Zweeds scannr, controlecijfer niet te bepalen",
                            "Swedish scan no., check number can not be processed",
                            "Schwedische Scan-Nr., Bestimmen der Kontrolleziffer nicht möglich")
            mAddTranslation(899,
                            "Zweeds scannr, controlecijfer ongelijk:",
                            "Swedish scan no., check number unlike:",
                            "Schwedische Scan-Nr., Kontrollziffer falsch:")
            mAddTranslation(900,
                            "Zweeds scannr, lengte niet juist. Moet zijn 11, 12 of 13 pos",
                            "Swedish scan no., length has to be 11, 12 or 13 positions",
                            "Schwedische Scan-Nr., Länge falsch. Muß 11, 12 oder 14-stellig sein.")
            mAddTranslation(901,
                            "Zweeds scannr, lengte niet juist.",
                            "Swedish scan no., length not correct",
                            "Schwedische Scan-Nr., Länge falsch")
            mAddTranslation(902,
                            "Bijbesteld nr 16 pos, geen herkenbare landcode:",
                            "Additional number, no identifiable country code:",
                            "Bestellt Nr 16 pos., keine erkennbare erkennbare Landeskennzahl:")
            mAddTranslation(903,
                            "Twijfel bij bepalen, scannr kan in meerdere landen voorkomen!",
                            "Doubt processing country, scan no. may be exist in more countries!",
                            "Zweifel bem Bestimmen, Scan-Nr kann in mehreren Ländern bestehen!")
            mAddTranslation(904,
                            "Scannr wordt niet herkend!",
                            "Scan no. not recognized!",
                            "Scan-Nr. nicht erkannt!")
            mAddTranslation(905,
                            "Land niet in landtabel",
                            "Country not in country table",
                            "Land nicht in Ländertabellen")


            ' Tags outside the 850–905 block follow the same pattern. Each tag may appear only
            ' once in this method, or initialisation throws on the duplicate.
            mAddTranslation(1381,
                            "Pools scannr, controlecijfer ongelijk:",
                            "Polish scan no., check number unlike:",
                            "Polnische Scan-Nr., Kontrollziffer falsch:")

            mAddTranslation(1383,
                            "Slowaaks scannr, lengte niet juist.",
                            "Slovak scan no., length not correct.",
                            "Slowakische Scan-Nr.. Länge falsch.")
            mAddTranslation(1385,
                            "Tsjechisch scannr, lengte niet juist.",
                            "Czech scan no., length not correct",
                            "Tschechische Scan-Nr., Länge falsch.")
            mAddTranslation(1387,
                            "Litouws scannr, lengte niet juist.",
                            "Lithuania scan no., length not correct.",
                            "Litauische Scan-Nr., Länge falsch.")

            mAddTranslation(1411,
                            "Hongaars scannr, lengte niet juist.",
                            "Hungarian scan no., length not correct",
                            "Ungarische Scan-Nr., Länge falsch")

            'ID 1412 'Hongaars scannr, kan niet ingevoerd worden
            mAddTranslation(1441,
                            "Hongaars scannr, controlecijfer ongelijk:",
                            "Hungarian scan no., check number unlike:",
                            "Ungarische Scan-Nr., Kontrollziffer falsch:")

            mAddTranslation(1443,
                            "Letlands scannr, lengte niet juist.",
                            "Latvian scan no., length not correct",
                            "Lettische Scan-Nr., länge falsch.")
            mAddTranslation(1444,
                            "Estlands scannr, controlecijfer ongelijk:",
                            "Estonian scan no., check number unlike:",
                            "Estnisch Scan-Nr, Kontrolleziffer falsch:")
            mAddTranslation(1446,
                            "Estlands scannr, lengte niet juist.",
                            "Estonian scan no., length not correct",
                            "Estnisch Scan-Nr, Länge falsch.")

            mAddTranslation(2482,
                            "Egyptisch scannr, lengte niet juist.",
                            "Egyptian scan no., length not correct.",
                            "Ägyptische Scan-Nr., Länge falsch")

            mAddTranslation(2483,
                            "Kroatisch scannr, lengte niet juist.",
                            "Kroatic scan no., length not correct.",
                            "Kroatische Scan-Nr., länge falsch.")

            mAddTranslation(2484,
                            "Roemeens scannr, lengte niet juist.",
                            "Romanian scan no., length not correct.",
                            "Rumänisch Scan-Nr., Länge falsch.")

            mAddTranslation(2485,
                            "Oekraïens scannr, lengte niet juist.",
                            "Ukrainian scan no., length not correct.",
                            "Ukrainisch Scan-Nr., Länge falsch.")

            mAddTranslation(2806,
                            "Bulgaars scannr, lengte niet juist. Moet zijn 10 pos",
                            "Bulgarian scan no., length has to be 10 positions",
                            "Bulgarische Scan-Nr., Länge hat mehr als 10 Positionen.")

            mAddTranslation(2807,
                            "Bulgaars scannr, lengte niet juist.",
                            "Bulgarian scan no., length not correct.",
                            "Bulgarische Scan-Nr., Länge falsch.")

            mAddTranslation(2812,
                            "Is dit een EU R-1 paspoort?",
                            "Is this a EU R-1 passport?",
                            "Ist dies ein EU R-1 Tierpass?")

            mAddTranslation(3412,
                            "Roemeens scannr, controlecijfer ongelijk:",
                            "Romanian scan no, check number unlike:",
                            "Rumänisch Scan-Nr., Kontrollziffer falsch:")


            'ID 3600
            'NL_Vertaling Roemeens scannr, controlecijfer niet te bepalen
            'EN_Translation Romanian scan no, number can not be processed
            'DE_Übersetzung Rumänisch Scan-Nr., Kontrolleziffer nicht ermittelbar

            'ID 3958
            'NL_Vertaling Bulgaars scannr, controlecijfer ongelijk:
            'EN_Translation Bulgarian scan no., check number unlike:
            'DE_Übersetzung Bulgarische Scan-Nr., Kontrollziffer falsch:


            'ID 3957
            'NL_Vertaling Poolse scannr, controlecijfer ongelijk:
            'EN_Translation Polish scan no., check number unlike:
            'DE_Übersetzung Polnische Scan-Nr., Kontrollziffer falsch:

            mAddTranslation(3953,
                            "Lengte niet juist",
                            "Length not correct.",
                            "Länge nicht richtig")

            ' A new message needs a tag not used above, with all three texts supplied, because
            ' mGetTranslation reads the other dictionaries directly for any tag present in the
            ' Dutch one.
            mAddTranslation(3954,
                            "Nummer hoort niet bij dit land!",
                            "Number does not belong to this country!",
                            "Nummer gehört nicht zu diesem Land!")
        End Sub

        ''' <summary>
        ''' Adds the tag to all three dictionaries so they stay aligned. mGetTranslation checks only
        ''' _translationsNL before indexing the English and German dictionaries, and relies on that
        ''' alignment.
        ''' </summary>
        Private Sub mAddTranslation(ByVal iTag As Integer, ByVal iNL As String, ByVal iEN As String, ByVal iDE As String)
            _translationsNL.Add(iTag, iNL)
            _translationsEN.Add(iTag, iEN)
            _translationsDE.Add(iTag, iDE)
        End Sub

        ''' <summary>
        ''' Returns the text for iTag in the current culture's language, or iText when the tag is
        ''' unknown or the culture is not handled.
        ''' </summary>
        Private Function mGetTranslation(ByVal iTag As Integer, ByVal iText As String) As String
            Dim lReturn As String = Nothing

            ' Fills the dictionaries on first use, so no separate set-up call is needed before
            ' translating.
            mInitTranslations()
            If _translationsNL.ContainsKey(iTag) = True Then
                ' Matching is on the exact LCID: 1043 (nl-NL), 2057 (en-GB) and 1031 (de-DE).
                ' Another culture, such as en-US (1033) or nl-BE (2067), leaves lReturn as
                ' Nothing, and the fallback below applies.
                Dim lLcid As Integer = CultureInfo.CurrentCulture.LCID

                'NL
                If lLcid = 1043 Then
                    lReturn = _translationsNL(iTag)
                Else
                    'EN
                    If lLcid = 2057 Then
                        lReturn = _translationsEN(iTag)
                    Else
                        'DE
                        If lLcid = 1031 Then
                            lReturn = _translationsDE(iTag)
                        End If
                    End If
                End If
            End If

            ' Also covers an unknown tag, so the result is Nothing only if iText itself is
            ' Nothing.
            If lReturn Is Nothing Then
                lReturn = iText
            End If

            Return lReturn
        End Function
#End Region
    End Class
End Namespace
