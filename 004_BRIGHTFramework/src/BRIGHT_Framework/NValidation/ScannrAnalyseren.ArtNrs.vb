' Check-digit routines for scanned numbers under several national or standard schemes, plus a
' helper that strips the check digit from a number before it goes on for further checking. Each
' BS_ControleCijfer function recomputes the expected check character from fixed character
' positions of In_Scannr and writes it into the ByRef Uit_ResultControlecijfer so the caller can
' see it. Most then compare it with the check position in the input and return the result. The _T
' variants only compute it and always return True. None of them keep state, so they can be called
' in any order.
Namespace BRIGHT_Framework.NValidation
    'Verantwoordelijk voor het terugleiden uit de standaard scancodes
    Partial Public Class ScannrAnalyseren

#Region "Art nrs"

#Region "Controlecijfers"

        ''' <summary>
        ''' Controle of controlecijfer klopt volgens de westeuropese norm
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferES(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            ' Because Mid past the end returns an empty string and Val of that is 0, a short
            ' number counts its missing positions as zero here and in every function below.
            Uit_ResultControlecijfer = 0
            ' Positions 2 to 11 are weighted 1..9 and then 1 again. For "x1234567891" the sum is
            ' 1+4+9+16+25+36+49+64+81+1 = 286.
            Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 2, 1))
            Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 3, 1))
            Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 4, 1))
            Uit_ResultControlecijfer += 4 * Val(Mid(In_Scannr, 5, 1))
            Uit_ResultControlecijfer += 5 * Val(Mid(In_Scannr, 6, 1))
            Uit_ResultControlecijfer += 6 * Val(Mid(In_Scannr, 7, 1))
            Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 8, 1))
            Uit_ResultControlecijfer += 8 * Val(Mid(In_Scannr, 9, 1))
            Uit_ResultControlecijfer += 9 * Val(Mid(In_Scannr, 10, 1))
            Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 11, 1))
            ' Str puts a leading space before a non-negative number, so Right(...,1) takes its
            ' last digit: 286 Mod 10 = 6 gives "6". The result is a one-character string from here
            ' on.
            Uit_ResultControlecijfer = Microsoft.VisualBasic.Right(Str(Uit_ResultControlecijfer Mod 10), 1)

            ' The check is only enforced when positions 4-7 read as 200 or more. For "x1234567891"
            ' they read 3456, so position 1 must be "6". Below 200 any first character passes.
            If Val(Mid(In_Scannr, 4, 4)) >= 200 Then
                If Uit_ResultControlecijfer <> Mid(In_Scannr, 1, 1) Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Controle of controlecijfer klopt volgens MOD 23
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferUK(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            Dim Long_Resterand As Double
            Dim Long_ControleCijfer As Double
            Dim Long_CheckOp As Double

            ' Builds a 10-digit number as characters 1-2, "0", characters 3-5, "0", characters
            ' 6-8, which is converted implicitly to Double. For "12345678" this gives 1203450678.
            Long_CheckOp = Mid(In_Scannr, 1, 2) & "0" & Mid(In_Scannr, 3, 3) & "0" & Mid(In_Scannr, 6, 3)
            Long_ControleCijfer = Int(Long_CheckOp / 23)
            ' Remainder of division by 23, in 0..22. For 1203450678, 23 × 52323942 = 1203450666,
            ' so the remainder is 12.
            Long_Resterand = Long_CheckOp - Long_ControleCijfer * 23
            ' The lookup string has exactly 23 letters, so remainder + 1 indexes 1..23. Remainder
            ' 12 picks the 13th letter, "O", which must equal character 9.
            Uit_ResultControlecijfer = Mid("ABCDEFHIKLMNOPRSTUVWXYZ", Long_Resterand + 1, 1)

            If Uit_ResultControlecijfer <> Mid(In_Scannr, 9, 1) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Controle of controlecijfer klopt volgens telescoop
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferUK2(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            ' Joins characters 1-6 with 8-12 and skips character 7, which holds the check digit.
            ' For "123456?78901" this gives 12345678901.
            Uit_ResultControlecijfer = Val(Mid(In_Scannr, 1, 6) & Mid(In_Scannr, 8, 5))
            ' Value mod 7 plus 1, so the digit is always 1..7. 12345678901 - 7 × 1763668414 = 3,
            ' so character 7 must be "4".
            Uit_ResultControlecijfer = Microsoft.VisualBasic.Right(Str(Uit_ResultControlecijfer - (Int(Uit_ResultControlecijfer / 7) * 7) + 1), 1)

            If Uit_ResultControlecijfer <> Mid(In_Scannr, 7, 1) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Controle of controlecijfer klopt volgens telescoop
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferUK3(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            ' Same mod-7-plus-1 scheme as BS_ControleCijferUK2, but here the first 11 characters
            ' are contiguous and the check digit is character 12.
            Uit_ResultControlecijfer = Val(Mid(In_Scannr, 1, 11))
            Uit_ResultControlecijfer = Microsoft.VisualBasic.Right(Str(Uit_ResultControlecijfer - (Int(Uit_ResultControlecijfer / 7) * 7) + 1), 1)

            If Uit_ResultControlecijfer <> Mid(In_Scannr, 12, 1) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Controle van controlecijfer komt overeen met trouw2001-norm
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferUK_T(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            Dim Long_Resterand As Double
            Dim Long_ControleCijfer As Double
            Dim Long_CheckOp As Double

            ' Same calculation as BS_ControleCijferUK. The computed letter is returned through the
            ' ByRef argument and is never compared with the input.
            Long_CheckOp = Mid(In_Scannr, 1, 2) & "0" & Mid(In_Scannr, 3, 3) & "0" & Mid(In_Scannr, 6, 3)
            Long_ControleCijfer = Int(Long_CheckOp / 23)
            Long_Resterand = Long_CheckOp - Long_ControleCijfer * 23
            Uit_ResultControlecijfer = Mid("ABCDEFHIKLMNOPRSTUVWXYZ", Long_Resterand + 1, 1)

            ' Always succeeds, so callers get the expected letter without a pass or fail verdict.
            Return True
        End Function
        ''' <summary>
        ''' Controle van controlecijfer komt overeen met zwedische norm
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferSE(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            Dim Int_Teller As Integer
            Dim Int_Resultvermenigvuldiging As Integer

            ' The sum starts at 5 before the ten data digits are added.
            Uit_ResultControlecijfer = 0
            Uit_ResultControlecijfer += 0
            Uit_ResultControlecijfer += 5

            Int_Teller = 0
            ' Runs for positions 1..10. Odd positions are weighted 1 and even positions 2, and a
            ' product of 10 or more adds its digit sum (1 + p - 10). For "1234567890" this adds
            ' 1,4,3,8,5,3,7,7,9,0 = 47, for a total of 52.
            Do
                Int_Teller += 1
                If Int_Teller Mod 2 = 1 Then Int_Resultvermenigvuldiging = 1 * Val(Mid(In_Scannr, Int_Teller, 1))
                If Int_Teller Mod 2 = 0 Then Int_Resultvermenigvuldiging = 2 * Val(Mid(In_Scannr, Int_Teller, 1))
                If Int_Resultvermenigvuldiging < 10 Then
                    Uit_ResultControlecijfer += Int_Resultvermenigvuldiging
                Else
                    Uit_ResultControlecijfer += 1
                    Uit_ResultControlecijfer += Int_Resultvermenigvuldiging
                    Uit_ResultControlecijfer -= 10
                End If
            Loop Until Int_Teller = 10

            ' 10 minus (sum Mod 10), keeping the last character so that 10 becomes "0". A total of
            ' 52 gives 8, so character 11 must be "8".
            Uit_ResultControlecijfer = Microsoft.VisualBasic.Right(Str(10 - (Uit_ResultControlecijfer Mod 10)), 1)

            If Uit_ResultControlecijfer <> Mid(In_Scannr, 11, 1) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Controle van controlecijfer komt overeen met zwedische norm
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferSE_T(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            Dim Int_Teller As Integer
            Dim Int_Resultvermenigvuldiging As Integer

            ' Same computation as BS_ControleCijferSE, but there is no comparison with character
            ' 11.
            Uit_ResultControlecijfer = 0
            Uit_ResultControlecijfer += 0
            Uit_ResultControlecijfer += 5

            Int_Teller = 0
            Do
                Int_Teller += 1
                If Int_Teller Mod 2 = 1 Then Int_Resultvermenigvuldiging = 1 * Val(Mid(In_Scannr, Int_Teller, 1))
                If Int_Teller Mod 2 = 0 Then Int_Resultvermenigvuldiging = 2 * Val(Mid(In_Scannr, Int_Teller, 1))
                If Int_Resultvermenigvuldiging < 10 Then
                    Uit_ResultControlecijfer += Int_Resultvermenigvuldiging
                Else
                    Uit_ResultControlecijfer += 1
                    Uit_ResultControlecijfer += Int_Resultvermenigvuldiging
                    Uit_ResultControlecijfer -= 10
                End If
            Loop Until Int_Teller = 10

            Uit_ResultControlecijfer = Microsoft.VisualBasic.Right(Str(10 - (Uit_ResultControlecijfer Mod 10)), 1)

            ' Always True. Only the computed digit in Uit_ResultControlecijfer carries
            ' information.
            Return True
        End Function
        ''' <summary>
        ''' Controle van controlecijfer komt overeen met roemeense norm versie A
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferRO_ModelA(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            ' Drops character 3, which holds the check digit, and reads the rest of the string to
            ' its end as one number.
            Uit_ResultControlecijfer = Val(Left(In_Scannr, 2) & Mid(In_Scannr, 4))
            ' Mod 7 plus 1 as in the telescoop checks, giving a digit 1..7 that must equal
            ' character 3.
            Uit_ResultControlecijfer = Microsoft.VisualBasic.Right(Str(Uit_ResultControlecijfer - (Int(Uit_ResultControlecijfer / 7) * 7) + 1), 1)

            If Uit_ResultControlecijfer <> Mid(In_Scannr, 3, 1) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Controle van controlecijfer komt overeen met roemeense norm versie B
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferRO_ModelB(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            Uit_ResultControlecijfer = 0
            ' Weights alternate 3,1 over positions 1,2 and 4..12, skipping position 3. For
            ' "12?000000000" the sum is 3 + 2 = 5, so character 3 must be "5".
            Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 1, 1))
            Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 2, 1))
            Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 4, 1))
            Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 5, 1))
            Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 6, 1))
            Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 7, 1))
            Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 8, 1))
            Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 9, 1))
            Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 10, 1))
            Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 11, 1))
            Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 12, 1))

            Uit_ResultControlecijfer = Microsoft.VisualBasic.Right(Str(10 - (Uit_ResultControlecijfer Mod 10)), 1)

            If Uit_ResultControlecijfer <> Mid(In_Scannr, 3, 1) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Controle van controlecijfer komt overeen met roemeense norm versie C
        ''' </summary>
        ''' <returns>True als controlecijfer klopt, false als controlecijfer fout is</returns>
        Private Function BS_ControleCijferRO_ModelC(ByVal In_Scannr, ByRef Uit_ResultControlecijfer) As Boolean
            'Controle 3 - veel voorkomende levensnrs
            If Mid(In_Scannr, 1, 2) = "26" And Mid(In_Scannr, 4, 4) = "0010" Then
                ' Only numbers starting with "26" and having "0010" at positions 4-7 are checked.
                ' Each digit's weight depends on the digit itself (see BS_Wegingsfactor), not on
                ' its position.
                Uit_ResultControlecijfer = 0
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 1, 1)) * Val(Mid(In_Scannr, 1, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 2, 1)) * Val(Mid(In_Scannr, 2, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 4, 1)) * Val(Mid(In_Scannr, 4, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 5, 1)) * Val(Mid(In_Scannr, 5, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 6, 1)) * Val(Mid(In_Scannr, 6, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 7, 1)) * Val(Mid(In_Scannr, 7, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 8, 1)) * Val(Mid(In_Scannr, 8, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 9, 1)) * Val(Mid(In_Scannr, 9, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 10, 1)) * Val(Mid(In_Scannr, 10, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 11, 1)) * Val(Mid(In_Scannr, 11, 1))
                Uit_ResultControlecijfer += BS_Wegingsfactor(Mid(In_Scannr, 12, 1)) * Val(Mid(In_Scannr, 12, 1))
                ' For "26?001000000" the sum is 2×1 + 6×1 + 1×3 = 11, so 10 - 1 = 9 and character
                ' 3 must be "9".
                Uit_ResultControlecijfer = Microsoft.VisualBasic.Right(Str(10 - (Uit_ResultControlecijfer Mod 10)), 1)

                If Uit_ResultControlecijfer <> Mid(In_Scannr, 3, 1) Then
                    Return False
                Else
                    Return True
                End If
            Else
                ' Any number outside that prefix pattern fails this model outright.
                Return False
            End If
        End Function
        ''' <summary>
        ''' Controle van gewicht voor roemeense controlecijferberekening
        ''' </summary>
        Private Function BS_Wegingsfactor(ByVal In_Waarde As String) As Integer
            ' Even digits weigh 1 and odd digits 3. A non-digit character reads as 0 through Val
            ' and so gets weight 1.
            Select Case Val(In_Waarde)
                Case 0, 2, 4, 6, 8 : Return 1
                Case Else : Return 3
            End Select
        End Function

        ''' <summary>
        ''' Verwijderen controlecijfer van klantnummer voor invoegen in controleprogramma
        ''' </summary>
        Private Function BS_ScanLevensnrZonderControleCijfer(ByVal In_ISO2, ByVal In_Scanlevensnr) As String
            Dim Var_poscontrolecijfer
            Dim Var_teller
            Dim Var_Uit_Levensnr As String = ""

            ' The country code picks which 1-based position holds the check digit. Zero means that
            ' no character is removed.
            Select Case In_ISO2
                Case "BE", "LU" : Var_poscontrolecijfer = 1
                Case "NL" : Var_poscontrolecijfer = 9
                Case Else : Var_poscontrolecijfer = 0
            End Select

            If Var_poscontrolecijfer > 0 Then
                ' Copies every character except the one at the check position. For "NL" and
                ' "123456789012" the ninth character is skipped, giving "12345678012". An empty
                ' input gives an empty result.
                For Var_teller = 1 To Len(In_Scanlevensnr)
                    If Var_teller <> Var_poscontrolecijfer Then
                        Var_Uit_Levensnr &= Mid(In_Scanlevensnr, Var_teller, 1)
                    End If
                Next
            Else
                ' For other countries the number passes through unchanged, including any check
                ' digit it carries.
                Var_Uit_Levensnr = In_Scanlevensnr
            End If

            Return Var_Uit_Levensnr
        End Function

#End Region

#End Region

    End Class

End Namespace
