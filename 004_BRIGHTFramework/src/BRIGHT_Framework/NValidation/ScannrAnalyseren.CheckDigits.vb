' Each method checks a scan number by its check digit: it weights digits at fixed character
' positions, reduces the sum with Mod, and writes the expected digit as a one-character string to
' Uit_ResultControlecijfer. It then returns whether that digit equals the character at the
' method's check position. The _T methods only compute the digit and always return True. Every
' digit is read with Val(Mid(...)), and Right(Str(x), 1) keeps the last character, which drops the
' leading space or minus sign that Str adds. The methods share no state and don't call one
' another.
Namespace BRIGHT_Framework.NValidation
Partial Public Class ScannrAnalyseren

#Region "BS"

#Region "BS - ControleCijferIE"

    ''' <summary>
    ''' Position 8 holds the check digit, so it is left out of the sum. Positions 1-7 and 9-12 take
    ''' weights that alternate 8, 7, 8, 7.
    ''' </summary>
    Private Function BS_ControleCijferIE(ByVal In_Scannr As Object, ByRef Uit_ResultControlecijfer As Object) As Boolean
        '------------------------------------------------------------------
        ' Beschrijving:
        ' Wordt gebruikt om het controlecijfer te bepalen van een BS (Ierland) nummer
        '------------------------------------------------------------------
        Uit_ResultControlecijfer = 0
        ' Val returns 0 for a non-digit and for an empty Mid past the end of the string, so such
        ' characters add nothing to the sum.
        Uit_ResultControlecijfer += 8 * Val(Mid(In_Scannr, 1, 1))    'eerste cijfer
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 2, 1))    'tweede cijfer
        Uit_ResultControlecijfer += 8 * Val(Mid(In_Scannr, 3, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 4, 1))
        Uit_ResultControlecijfer += 8 * Val(Mid(In_Scannr, 5, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 6, 1))
        Uit_ResultControlecijfer += 8 * Val(Mid(In_Scannr, 7, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 9, 1))
        Uit_ResultControlecijfer += 8 * Val(Mid(In_Scannr, 10, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 11, 1))
        Uit_ResultControlecijfer += 8 * Val(Mid(In_Scannr, 12, 1))
        ' The result 9 - (sum Mod 9) lies in 1..9, so a 0 at position 8 never matches. Example:
        ' "111111171111" sums to 53 + 30 = 83, and 83 Mod 9 = 2, giving "7", which matches
        ' position 8.
        Uit_ResultControlecijfer = Right(Str(9 - (Uit_ResultControlecijfer Mod 9)), 1)

        ' The ByRef now holds a one-character string, so this is a late-bound string comparison
        ' with the single character at position 8.
        If Uit_ResultControlecijfer <> Mid(In_Scannr, 8, 1) Then
            Return (False)
        Else
            Return (True)
        End If
    End Function

#End Region

#Region "BS - ControleCijferLU"
    ''' <summary>
    ''' Position 1 is the check digit. Positions 2-9 take weights 3, 2, 7, 6, 5, 4, 3, 2.
    ''' </summary>
    Private Function BS_ControleCijferLU(ByVal In_Scannr As Object, ByRef Uit_ResultControlecijfer As Object) As Boolean
        '------------------------------------------------------------------
        ' Beschrijving:
        ' Wordt gebruikt om het controlecijfer te bepalen van een BS (Luxemburg ) nummer
        '------------------------------------------------------------------
        Uit_ResultControlecijfer = 0

        Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 2, 1))    'tweede cijfer
        Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 3, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 4, 1))
        Uit_ResultControlecijfer += 6 * Val(Mid(In_Scannr, 5, 1))
        Uit_ResultControlecijfer += 5 * Val(Mid(In_Scannr, 6, 1))
        Uit_ResultControlecijfer += 4 * Val(Mid(In_Scannr, 7, 1))
        Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 8, 1))
        Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 9, 1))

        ' Mod binds tighter than subtraction, so the value is (sum Mod 11) - 9, in -9..1. Right
        ' drops the minus sign, so remainders 0..8 map to "9".."1", 9 maps to "0" and 10 maps to
        ' "1". Example: "111111111" sums to 32, and 32 Mod 11 = 10, giving "1".
        Uit_ResultControlecijfer = Right(Str(Uit_ResultControlecijfer Mod 11 - 9), 1)

        If Uit_ResultControlecijfer <> Mid(In_Scannr, 1, 1) Then
            Return (False)
        Else
            Return (True)
        End If
    End Function
#End Region

#Region "BS - ControleCijferLU_T"
    ''' <summary>
    ''' Uses the same weights as the method above, but over positions 1-8 with no check position.
    ''' The digit is only passed back through the ByRef, and the function always returns True.
    ''' </summary>
    Private Function BS_ControleCijferLU_T(ByVal In_Scannr As Object, ByRef Uit_ResultControlecijfer As Object) As Boolean
        '------------------------------------------------------------------
        ' Beschrijving:
        ' Wordt gebruikt om het controlecijfer te bepalen van een BS (Luxemburg ) nummer
        '------------------------------------------------------------------
        Uit_ResultControlecijfer = 0

        Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 1, 1))    'eerste cijfer
        Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 2, 1))    'tweede cijfer
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 3, 1))
        Uit_ResultControlecijfer += 6 * Val(Mid(In_Scannr, 4, 1))
        Uit_ResultControlecijfer += 5 * Val(Mid(In_Scannr, 5, 1))
        Uit_ResultControlecijfer += 4 * Val(Mid(In_Scannr, 6, 1))
        Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 7, 1))
        Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 8, 1))

        Uit_ResultControlecijfer = Right(Str(Uit_ResultControlecijfer Mod 11 - 9), 1)

        Return (True)

    End Function
#End Region

#Region "BS - ControleCijferNL"
    ''' <summary>
    ''' Position 9 is checked against the weighted sum of positions 1-8, using the repeating weights
    ''' 9, 3, 1, 7.
    ''' </summary>
    Private Function BS_ControleCijferNL(ByVal In_Scannr As Object, ByRef Uit_ResultControlecijfer As Object) As Boolean
        '------------------------------------------------------------------
        ' Beschrijving:
        ' Wordt gebruikt om het controlecijfer te bepalen van een BS (Nederland) nummer
        '------------------------------------------------------------------
        Uit_ResultControlecijfer = 0

        Uit_ResultControlecijfer += 9 * Val(Mid(In_Scannr, 1, 1))    'eerste cijfer
        Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 2, 1))    'tweede cijfer
        Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 3, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 4, 1))
        Uit_ResultControlecijfer += 9 * Val(Mid(In_Scannr, 5, 1))
        Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 6, 1))
        Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 7, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 8, 1))

        ' Example: "12345678" sums to 9+6+3+28+45+18+7+56 = 172, and 172 Mod 10 = 2. So
        ' "123456782" passes.
        Uit_ResultControlecijfer = Right(Str(Uit_ResultControlecijfer Mod 10), 1)

        If Uit_ResultControlecijfer <> Mid(In_Scannr, 9, 1) Then
            Return (False)
        Else
            Return (True)
        End If
    End Function
#End Region

#Region "BS - ControleCijferNL_T"
    ''' <summary>
    ''' Same sum and digit as the method above. It compares nothing and always returns True.
    ''' </summary>
    Private Function BS_ControleCijferNL_T(ByVal In_Scannr As Object, ByRef Uit_ResultControlecijfer As Object) As Boolean
        '------------------------------------------------------------------
        ' Beschrijving:
        ' Wordt gebruikt om het controlecijfer te bepalen van een BS (Nederland) nummer
        '------------------------------------------------------------------
        Uit_ResultControlecijfer = 0

        Uit_ResultControlecijfer += 9 * Val(Mid(In_Scannr, 1, 1))    'eerste cijfer
        Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 2, 1))    'tweede cijfer
        Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 3, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 4, 1))
        Uit_ResultControlecijfer += 9 * Val(Mid(In_Scannr, 5, 1))
        Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 6, 1))
        Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 7, 1))
        Uit_ResultControlecijfer += 7 * Val(Mid(In_Scannr, 8, 1))

        Uit_ResultControlecijfer = Right(Str(Uit_ResultControlecijfer Mod 10), 1)

        Return True

    End Function
#End Region

#Region "BS - ControleCijferPL"
    ''' <summary>
    ''' Both methods check position 12. Method 2 is the default, and the ranges below switch to
    ''' method 1.
    ''' </summary>
    Private Function BS_ControleCijferPL(ByVal In_Scannr As Object, ByRef Uit_ResultControlecijfer As Object) As Boolean
        '------------------------------------------------------------------
        ' Beschrijving:
        ' Wordt gebruikt om het controlecijfer te bepalen van een BS (Polen) nummer
        '------------------------------------------------------------------
        Dim Gekozen_Method As Integer = 2
        ' Val reads numeric characters from the first 11 and stops at the first one that can't
        ' continue a number. These ranges hold nine-digit values, so a match needs Val to read a
        ' nine-digit number.
        Select Case Val(Left(In_Scannr, 11))
            Case 501369726 To 501681125 : Gekozen_Method = 1
            Case 501913026 To 502066375 : Gekozen_Method = 1
            Case 502326376 To 502357425 : Gekozen_Method = 1
            Case 502376526 To 502384225 : Gekozen_Method = 1
            Case 502386076 To 502516975 : Gekozen_Method = 1
            Case 502524626 To 502568525 : Gekozen_Method = 1
            Case 503693526 To 503744925 : Gekozen_Method = 1
            Case 504186926 To 504252075 : Gekozen_Method = 1
            Case 504390426 To 504392425 : Gekozen_Method = 1
            Case 504394726 To 504395725 : Gekozen_Method = 1
            Case 504405176 To 504407025 : Gekozen_Method = 1
            Case 504413026 To 504416625 : Gekozen_Method = 1
            Case 505693526 To 505841325 : Gekozen_Method = 1
        End Select

        ' Gekozen_Method is only ever 1 or 2, so one case always runs. Case 1 sets the result by
        ' assigning to the function name and returns at End Function.
        Select Case Gekozen_Method
            Case 1                          'validiteit volgens Polen 1
                Uit_ResultControlecijfer = 0

                ' Mid(3, 5) and Mid(8, 4) are read as whole numbers, not digit by digit.
                Uit_ResultControlecijfer += Val(Mid(In_Scannr, 3, 5)) * 5
                Uit_ResultControlecijfer += Val(Mid(In_Scannr, 8, 4))

                ' Mod binds tighter than +, so the digit is 1 + (sum Mod 7), in 1..7. Example:
                ' "12345" and "1234" give 61725 + 1234 = 62959, and 62959 Mod 7 = 1, giving "2".
                Uit_ResultControlecijfer = Right(Str(1 + Uit_ResultControlecijfer Mod 7), 1)

                If Uit_ResultControlecijfer <> Mid(In_Scannr, 12, 1) Then
                    BS_ControleCijferPL = False
                Else
                    BS_ControleCijferPL = True
                End If

            Case 2                          'validiteit volgens Polen 2

                Uit_ResultControlecijfer = 0

                ' Positions 1-11 take weights that alternate 3, 1, 3, 1.
                Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 1, 1))
                Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 2, 1))
                Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 3, 1))
                Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 4, 1))
                Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 5, 1))
                Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 6, 1))
                Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 7, 1))
                Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 8, 1))
                Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 9, 1))
                Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 10, 1))
                Uit_ResultControlecijfer += 3 * Val(Mid(In_Scannr, 11, 1))
                ' 10 - (sum Mod 10) lies in 1..10, and Right turns 10 into "0". Example:
                ' "11111111111" sums to 18 + 5 = 23, which gives 7, so "111111111117" passes.
                Uit_ResultControlecijfer = Right(Str(10 - Uit_ResultControlecijfer Mod 10), 1)

                If Uit_ResultControlecijfer <> Mid(In_Scannr, 12, 1) Then
                    Return False
                Else
                    Return True
                End If
        End Select

    End Function
#End Region

#Region "BS - ControleCijferAT"
    ''' <summary>
    ''' Position 7 is the check digit. Positions 1-6, 8 and 9 take weights that alternate 2, 1.
    ''' </summary>
    Private Function BS_ControleCijferAT(ByVal In_Scannr As Object, ByRef Uit_ResultControlecijfer As Object) As Boolean
        '------------------------------------------------------------------
        ' Beschrijving:
        ' Wordt gebruikt om het controlecijfer te bepalen van een BS (Oostenrijk) nummer
        '------------------------------------------------------------------
        Uit_ResultControlecijfer = 0

        Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 1, 1))    'eerste cijfer
        Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 2, 1))    'tweede cijfer
        Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 3, 1))
        Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 4, 1))
        Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 5, 1))
        Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 6, 1))
        Uit_ResultControlecijfer += 2 * Val(Mid(In_Scannr, 8, 1))
        Uit_ResultControlecijfer += 1 * Val(Mid(In_Scannr, 9, 1))

        ' Example: "123456778" sums to 30 + 14 + 8 = 52, and 52 Mod 9 = 7, so "7" matches position
        ' 7.
        Uit_ResultControlecijfer = Uit_ResultControlecijfer Mod 9

        ' A remainder of 0 becomes 9, so the digit lies in 1..9 and a 0 at position 7 never
        ' matches.
        If Uit_ResultControlecijfer = 0 Then
            Uit_ResultControlecijfer = 9
        End If

        Uit_ResultControlecijfer = Right(Str(Uit_ResultControlecijfer), 1)
        If Uit_ResultControlecijfer <> Mid(In_Scannr, 7, 1) Then
            Return (False)
        Else
            Return (True)
        End If
    End Function
#End Region

#End Region   'BS


End Class
End Namespace
