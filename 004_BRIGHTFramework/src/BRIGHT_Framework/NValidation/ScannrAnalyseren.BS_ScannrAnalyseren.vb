Namespace BRIGHT_Framework.NValidation
    Partial Public Class ScannrAnalyseren

#Region "BS - ScannrAnalyseren"

        ''' <summary>
        ''' Splits a typed or scanned tag into country and number, checks the number with the
        ''' check-digit routine of its country and gives back the country, the number and the work
        ''' number. An invalid tag returns False with the reason in Uit_ScanOpm, taken from the
        ''' translations in the language of the current culture.
        ''' </summary>
        Private Function BS_ScannrAnalyseren(ByVal In_LandISO2 As String, ByVal In_Scannr As String, _
                                             ByVal In_InputType As EInputType, ByVal In_InputMethod As EInputMethod, _
                                             ByRef Uit_LandISO2 As String, ByRef Uit_Levensnr As String, _
                                             ByRef Uit_Werknr As String, ByRef Uit_ScanOpm As String) As Boolean
            '------------------------------------------------------------------
            ' Beschrijving:
            ' Scheidt land en nummer, controleert het nummer met de routine van het land en
            ' bepaalt het werknummer. Bij een fout komt de reden in Uit_ScanOpm.
            '------------------------------------------------------------------
            Dim Str_Scannr As String
            ' Country code being worked out; it starts from In_LandISO2 and may be replaced by a
            ' scanned letter prefix, the RFID country digits, or the base report country.
            Dim Str_Land As String
            ' Holds "" for OVERIG and for any other value, so there is no fallback country and
            ' every passport is refused further down.
            Dim Str_Meldland As String
            ' Set only inside the country branches; a country in Case Else leaves it "", but it is
            ' then never shown because Bln_Lengte stays True.
            Dim Str_OpmLengte As String = ""
            Dim Str_OpmOngelijk As String = ""
            ' Filled by the check-digit routines. For the _T routines it is the digit that gets
            ' added to the number; on a mismatch it is appended to the reason text.
            Dim Var_Controlecijfer As Object = Nothing
            ' Receives the refusal reason from BS_ScanLandId when that call returns 0.
            Dim Var_ScanOpm As Object = Nothing
            ' Starts True so that branches which never judge length, such as Case Else, cannot
            ' produce a length message; only a length that fits no rule sets it False.
            Dim Bln_Lengte As Boolean = True
            ' Starts False, so a length error also makes the function return False, because the
            ' routines that would set it are skipped.
            Dim Bln_Ok As Boolean = False
            Dim Bln_Bepalen As Boolean

            ' Outputs are cleared first so every early Return False leaves empty strings instead
            ' of the caller's old values.
            Uit_LandISO2 = ""
            Uit_Levensnr = ""
            Uit_Werknr = ""
            Uit_ScanOpm = ""

            ' BS_BasisMeldland returns the enum number, so OVERIG (2) falls into Case Else.
            Select Case BS_BasisMeldland()
                Case EReportCountry.NEDERLAND : Str_Meldland = "NL"
                Case EReportCountry.BELGIE : Str_Meldland = "BE"
                Case EReportCountry.HONGARIJE : Str_Meldland = "HU"
                Case Else : Str_Meldland = ""
            End Select

            ' Only letters, digits and spaces are kept. Two letters in front of the number are its
            ' country and win over the given one, e.g. a scanned "BE 3 1234 5678" with "NL" is BE.
            Str_Land = BS_UCase(BS_ExportFilterNietLetterOfGetal(In_LandISO2))
            ' The filter turns Nothing into "", which keeps BS_UCase from throwing. The spaces
            ' stay here so that "BE 3 1234 5678" still splits after its two letters.
            Str_Scannr = BS_UCase(Trim(BS_ExportFilterNietSpatieOfLetterOfGetal(In_Scannr)))
            ' Only the first two characters have to be letters, so "NL12345678" gives country NL
            ' and number "12345678".
            If Str_Scannr Like "[A-Z][A-Z]*" Then
                Str_Land = Left(Str_Scannr, 2)
                Str_Scannr = Mid(Str_Scannr, 3)
            End If
            ' The second filter drops the spaces left after the prefix, so the length checks below
            ' count only letters and digits.
            Str_Scannr = BS_ExportFilterNietLetterOfGetal(Str_Scannr)

            ' A 15-digit number is an RFID number (ISO 11784): three digits of country, then the
            ' national number padded with zeros to twelve digits. A country given as its ISO number
            ' is in front of a typed number (mAnalyseVba puts it there) and becomes its ISO2 code;
            ' an unknown number stays, to be refused as unknown below.
            If Str_Scannr Like "###############" Then
                ' Example: "528000012345678" gives Str_Land "528" and number "12345678", because
                ' TrimStart removes every leading zero. An all-zero national part leaves "", which
                ' is refused as unrecognised below.
                Str_Land = Left(Str_Scannr, 3)
                Str_Scannr = Mid(Str_Scannr, 4).TrimStart("0"c)
            ElseIf In_InputMethod = EInputMethod.KEYBOARD And Str_Land Like "###" And Str_Scannr.StartsWith(Str_Land) Then
                ' Exactly three characters are removed, because Str_Land matched "###".
                Str_Scannr = Mid(Str_Scannr, 4)
            End If
            ' The digits go into the where clause unquoted, and the lookup compares them as an
            ' integer, so "056" is found as 56 and becomes BE.
            If Str_Land Like "###" Then Str_Land = If(BS_DLookup("ISO2", "TblLand", "ISO3Nr = " & Str_Land), Str_Land)

            ' Without a country the base report country applies; OVERIG has none to fall back on.
            If Bs_IsNothing(Str_Land) Then
                If Bs_IsNothing(Str_Meldland) Then
                    Uit_ScanOpm = BS_TaalInVba(903, "$Twijfel bij bepalen, scannr kan in meerdere landen voorkomen!")
                    Return False
                End If
                Str_Land = Str_Meldland
            End If

            ' Set before the remaining checks, so a later refusal still returns the parsed country
            ' and number to the caller.
            Uit_LandISO2 = Str_Land
            Uit_Levensnr = Str_Scannr

            ' The country check comes before the passport and empty-number checks, so an unknown
            ' country is reported first.
            If BS_ScanLandId(Str_Land, Var_ScanOpm) = 0 Then
                Uit_ScanOpm = Var_ScanOpm
                Return False
            End If

            'Een paspoort kan alleen van het basis meldland ingevoerd worden
            If In_InputType = EInputType.PASSPORT And Str_Land <> Str_Meldland Then
                Uit_ScanOpm = BS_TaalInVba(850, "$Invoer paspoort voor dit land niet mogelijk.")
                Return False
            End If

            ' Reached, for example, by input that is only a country prefix such as "NL".
            If Bs_IsNothing(Str_Scannr) Then
                Uit_ScanOpm = BS_TaalInVba(904, "$Scannr wordt niet herkend!")
                Return False
            End If

            ' A scanned number may come without its check digit: the _T routine then determines it
            ' and it is put in its place. A typed number keeps its check digit, so a typing error
            ' shows.
            Bln_Bepalen = (In_InputMethod = EInputMethod.SCAN)

            ' The codes are the upper-case ISO2 codes used in the lookup tables, so the United
            ' Kingdom is "UK".
            Select Case Str_Land
                Case "NL"
                    Str_OpmLengte = BS_TaalInVba(851, "$Nederlands scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(879, "$Nederlands scannr, controlecijfer ongelijk:")
                    ' Any non-digit returns at once with the "cannot determine" reason, before any
                    ' length check. DE, UK and the later countries have no such test and pass
                    ' letters to their routines.
                    If Str_Scannr Like "*[!0-9]*" Then
                        Uit_ScanOpm = BS_TaalInVba(880, "$Nederlands scannr, controlecijfer niet te bepalen")
                        Return False
                    ElseIf Bs_Mod_RSG() = EAnimalType.SHEEPGOAT Then
                        'schaap/geit: 12 posities, controlecijfer op positie 7
                        Bln_Lengte = (Len(Str_Scannr) = 12)
                        If Bln_Lengte Then Bln_Ok = BS_ControleCijferSG_NL(Str_Scannr, Var_Controlecijfer)
                    ElseIf Len(Str_Scannr) = 8 And Bln_Bepalen Then
                        BS_ControleCijferNL_T(Str_Scannr, Var_Controlecijfer)
                        Str_Scannr = Str_Scannr & Var_Controlecijfer
                        Bln_Ok = True
                    ElseIf Len(Str_Scannr) = 9 Then
                        ' A 9-digit number is checked whether it was typed or scanned.
                        Bln_Ok = BS_ControleCijferNL(Str_Scannr, Var_Controlecijfer)
                    Else
                        Bln_Lengte = False
                    End If

                Case "BE"
                    Str_OpmLengte = BS_TaalInVba(856, "$Belgisch scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(853, "$Belgisch scannr, controlecijfer ongelijk:")
                    If Str_Scannr Like "*[!0-9]*" Then
                        Uit_ScanOpm = BS_TaalInVba(852, "$Belgisch scannr, controlecijfer niet te bepalen")
                        Return False
                    ElseIf Len(Str_Scannr) = 8 And Bln_Bepalen Then
                        'controlecijfer staat vooraan
                        BS_ControleCijferBE_T(Str_Scannr, Var_Controlecijfer)
                        ' Here the determined digit goes in front, so "12345678" becomes the digit
                        ' followed by "12345678".
                        Str_Scannr = Var_Controlecijfer & Str_Scannr
                        Bln_Ok = True
                    ElseIf Len(Str_Scannr) = 9 Then
                        Bln_Ok = BS_ControleCijferBE(Str_Scannr, Var_Controlecijfer)
                    Else
                        Bln_Lengte = False
                    End If

                Case "LU"
                    Str_OpmLengte = BS_TaalInVba(878, "$Luxemburgs scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(875, "$Luxemburgs scannr, controlecijfer ongelijk:")
                    If Str_Scannr Like "*[!0-9]*" Then
                        Uit_ScanOpm = BS_TaalInVba(874, "$Luxemburgs scannr, controlecijfer niet te bepalen")
                        Return False
                    ElseIf Len(Str_Scannr) = 8 And Bln_Bepalen Then
                        'controlecijfer staat vooraan
                        BS_ControleCijferLU_T(Str_Scannr, Var_Controlecijfer)
                        Str_Scannr = Var_Controlecijfer & Str_Scannr
                        Bln_Ok = True
                    ElseIf Len(Str_Scannr) = 9 Then
                        Bln_Ok = BS_ControleCijferLU(Str_Scannr, Var_Controlecijfer)
                    Else
                        Bln_Lengte = False
                    End If

                Case "SE"
                    Str_OpmLengte = BS_TaalInVba(901, "$Zweeds scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(899, "$Zweeds scannr, controlecijfer ongelijk:")
                    If Str_Scannr Like "*[!0-9]*" Then
                        Uit_ScanOpm = BS_TaalInVba(898, "$Zweeds scannr, controlecijfer niet te bepalen")
                        Return False
                    ElseIf Len(Str_Scannr) = 10 And Bln_Bepalen Then
                        BS_ControleCijferSE_T(Str_Scannr, Var_Controlecijfer)
                        Str_Scannr = Str_Scannr & Var_Controlecijfer
                        Bln_Ok = True
                    ElseIf Len(Str_Scannr) = 11 Then
                        Bln_Ok = BS_ControleCijferSE(Str_Scannr, Var_Controlecijfer)
                    Else
                        Bln_Lengte = False
                    End If

                Case "DE"
                    Str_OpmLengte = BS_TaalInVba(860, "$Duits scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(859, "$Duits scannr, controlecijfer ongelijk:")
                    ' A scanned German number of 11 characters is completed to 12; a typed one
                    ' must already have 12.
                    If Len(Str_Scannr) = 11 And Bln_Bepalen Then
                        BS_ControleCijferDE_T(Str_Scannr, Var_Controlecijfer)
                        Str_Scannr = Str_Scannr & Var_Controlecijfer
                        Bln_Ok = True
                    ElseIf Len(Str_Scannr) = 12 Then
                        Bln_Ok = BS_ControleCijferDE(Str_Scannr, Var_Controlecijfer)
                    Else
                        Bln_Lengte = False
                    End If

                Case "UK"
                    Str_OpmLengte = BS_TaalInVba(897, "$Vereningd Koninkrijks scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(893, "$Vereningd Koninkrijks scannr, controlecijfer ongelijk:")
                    If Len(Str_Scannr) = 8 And Bln_Bepalen Then
                        BS_ControleCijferUK_T(Str_Scannr, Var_Controlecijfer)
                        Str_Scannr = Str_Scannr & Var_Controlecijfer
                        Bln_Ok = True
                    ElseIf Len(Str_Scannr) = 9 Then
                        Bln_Ok = BS_ControleCijferUK(Str_Scannr, Var_Controlecijfer)
                    ElseIf Len(Str_Scannr) = 12 Then
                        ' A 12-character UK number passes if either routine accepts it. OrElse
                        ' skips the second routine once the first succeeds.
                        Bln_Ok = BS_ControleCijferUK2(Str_Scannr, Var_Controlecijfer) OrElse BS_ControleCijferUK3(Str_Scannr, Var_Controlecijfer)
                    Else
                        Bln_Lengte = False
                    End If

                Case "EE"
                    Str_OpmLengte = BS_TaalInVba(1446, "$Estlands scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(1444, "$Estlands scannr, controlecijfer ongelijk:")
                    ' Estonia, Finland, Hungary, Ireland, Poland, Austria, Spain and Romania have
                    ' one fixed length, and their check digit is never determined, even for a
                    ' scan.
                    Bln_Lengte = (Len(Str_Scannr) = 10)
                    If Bln_Lengte Then Bln_Ok = BS_ControleCijferEE(Str_Scannr, Var_Controlecijfer)

                Case "FI"
                    Str_OpmLengte = BS_TaalInVba(864, "$Fins scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(862, "$Fins scannr, controlecijfer ongelijk:")
                    Bln_Lengte = (Len(Str_Scannr) = 10)
                    If Bln_Lengte Then Bln_Ok = BS_ControleCijferFI(Str_Scannr, Var_Controlecijfer)

                Case "HU"
                    Str_OpmLengte = BS_TaalInVba(1411, "$Hongaars scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(1441, "$Hongaars scannr, controlecijfer ongelijk:")
                    Bln_Lengte = (Len(Str_Scannr) = 10)
                    If Bln_Lengte Then Bln_Ok = BS_ControleCijferHU(Str_Scannr, Var_Controlecijfer)

                Case "IE"
                    Str_OpmLengte = BS_TaalInVba(871, "$Iers scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(869, "$Iers scannr, controlecijfer ongelijk:")
                    Bln_Lengte = (Len(Str_Scannr) = 12)
                    If Bln_Lengte Then Bln_Ok = BS_ControleCijferIE(Str_Scannr, Var_Controlecijfer)

                Case "PL"
                    Str_OpmLengte = BS_TaalInVba(887, "$Pools scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(1381, "$Pools scannr, controlecijfer ongelijk:")
                    Bln_Lengte = (Len(Str_Scannr) = 12)
                    If Bln_Lengte Then Bln_Ok = BS_ControleCijferPL(Str_Scannr, Var_Controlecijfer)

                Case "AT"
                    Str_OpmLengte = BS_TaalInVba(885, "$Oostenrijks scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(883, "$Oostenrijks scannr, controlecijfer ongelijk:")
                    Bln_Lengte = (Len(Str_Scannr) = 9)
                    If Bln_Lengte Then Bln_Ok = BS_ControleCijferAT(Str_Scannr, Var_Controlecijfer)

                Case "ES"
                    Str_OpmLengte = BS_TaalInVba(892, "$Spaans scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(890, "$Spaans scannr, controlecijfer ongelijk:")
                    Bln_Lengte = (Len(Str_Scannr) = 12)
                    If Bln_Lengte Then Bln_Ok = BS_ControleCijferES(Str_Scannr, Var_Controlecijfer)

                Case "RO"
                    Str_OpmLengte = BS_TaalInVba(2484, "$Roemeens scannr, lengte niet juist.")
                    Str_OpmOngelijk = BS_TaalInVba(3412, "$Roemeens scannr, controlecijfer ongelijk:")
                    Bln_Lengte = (Len(Str_Scannr) = 12)
                    ' The three Romanian models are tried in order, and the first one that passes
                    ' decides the result.
                    If Bln_Lengte Then Bln_Ok = BS_ControleCijferRO_ModelA(Str_Scannr, Var_Controlecijfer) OrElse _
                                                BS_ControleCijferRO_ModelB(Str_Scannr, Var_Controlecijfer) OrElse _
                                                BS_ControleCijferRO_ModelC(Str_Scannr, Var_Controlecijfer)

                ' Any other country, such as FR or DK, is accepted as entered, with no length or
                ' digit rule.
                Case Else
                    'Geen controleroutine voor dit land: het nummer wordt zo overgenomen
                    Bln_Ok = True
            End Select

            ' Returns the completed number, including a determined check digit, even when the
            ' result is a refusal.
            Uit_Levensnr = Str_Scannr

            ' A length error is reported before a mismatch. The mismatch text ends with the value
            ' left in Var_Controlecijfer, and a work number is set only for a valid tag.
            If Not Bln_Lengte Then
                Uit_ScanOpm = Str_OpmLengte
            ElseIf Not Bln_Ok Then
                Uit_ScanOpm = Str_OpmOngelijk & " " & Var_Controlecijfer
            ElseIf Str_Land = "NL" And Bs_Mod_RSG() = EAnimalType.SHEEPGOAT Then
                ' The check digit of this number sits at position 7, so the last four characters
                ' are taken directly. For example, "000000900000" gives work number "0000".
                Uit_Werknr = Right(Str_Scannr, 4)
            Else
                'Werknummer: de laatste 4 posities van het nummer zonder controlecijfer
                Uit_Werknr = Right(BS_ScanLevensnrZonderControleCijfer(Str_Land, Str_Scannr), 4)
            End If

            ' False whenever Bln_Lengte is False, since no branch sets Bln_Ok after reporting a
            ' bad length.
            Return Bln_Ok
        End Function

#End Region

    End Class
End Namespace
