Namespace BRIGHT_Framework.NValidation
Partial Public Class ScannrAnalyseren

#Region "BS routines **** : Barcode Sortering voor scannr"

  ''' <summary>
  ''' Returns the LandId for the ISO2 code, or 0 when the lookup gives nothing greater than zero.
  ''' Uit_ScanOpm is only written in the 0 case, so callers should test the return value rather than
  ''' the message.
  ''' </summary>
  Private Function BS_ScanLandId(ByVal In_LandISO2 As Object, ByRef Uit_ScanOpm As Object) As Int64
    ' De functie geeft de landId terug. Deze is via het LandISO2 uit de tabel TblLand te verkrijgen
    Dim M_Land As Object

    ' Single quotes are doubled so the code stays inside the SQL string literal. Appending ""
    ' turns a Nothing code into an empty string before Replace.
    M_Land = BS_DLookup("LandId", "TblLand", "ISO2 = '" & Replace(In_LandISO2 & "", "'", "''") & "'")

    ' M_Land is late bound, so Nothing or zero fails this test and is reported as an unknown
    ' country.
    If M_Land > 0 Then
      Return M_Land
    Else
      ' The scanned code is put in front so the user sees which country was not found.
      Uit_ScanOpm = In_LandISO2 & ": " & BS_TaalInVba(905, "$Land niet in landtabel")
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Uit_ResultControlecijfer first holds the running sum and is then replaced by the computed
  ''' check digit as a one-character string. The caller gets this digit back whether or not it
  ''' matches. Val returns 0 for a non-digit, and Mid past the end gives "", so a short number
  ''' counts its missing positions as 0.
  ''' </summary>
  Private Function BS_ControleCijferBE(ByVal In_Scannr As Object, _
                                    ByRef Uit_ResultControlecijfer As Object) As Boolean
    'Dit betreft de BE-barcode
    'Controle m.b.v. weegsleutel (3, 2, 7, 6, 5, 4, 3, 2) op de 2de t/m de 9de positie van de In_Scannr.
    'Het laatste cijfer van (som Mod 11 - 9) moet overeenkomen met de 1ste positie van de In_Scannr.

    Uit_ResultControlecijfer = 0
    'Omdat posities in string vanaf 1 nummeren, 
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 2, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 2 * Val(Mid(In_Scannr, 3, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 7 * Val(Mid(In_Scannr, 4, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 6 * Val(Mid(In_Scannr, 5, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 5 * Val(Mid(In_Scannr, 6, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 4 * Val(Mid(In_Scannr, 7, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 8, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 2 * Val(Mid(In_Scannr, 9, 1))

    ' Str puts a space or minus sign in front, and Right keeps only the last character, so the
    ' sign is dropped. Example: sum Mod 11 = 3 gives -6, Str gives "-6", result "6". Remainders 8
    ' and 10 both give "1".
    Uit_ResultControlecijfer = Right(Str(Uit_ResultControlecijfer Mod 11 - 9), 1)

    If Uit_ResultControlecijfer <> Mid(In_Scannr, 1, 1) Then
      Return False
    End If

    Return True

  End Function
  ''' <summary>
  ''' Same weighting as BS_ControleCijferBE, but on positions 1 to 8 and without any comparison. It
  ''' always returns True, and the digit is only available in Uit_ResultControlecijfer.
  ''' </summary>
  Private Function BS_ControleCijferBE_T(ByVal In_Scannr As Object, _
            ByRef Uit_ResultControlecijfer As Object) As Boolean
    'Dit betreft de BE-barcode
    'Berekening m.b.v. weegsleutel (3, 2, 7, 6, 5, 4, 3, 2) op de 1ste t/m de 8ste positie van de In_Scannr.
    'Het controlecijfer is het laatste cijfer van (som Mod 11 - 9).

    Uit_ResultControlecijfer = 0
    'Omdat posities in string vanaf 1 nummeren, 
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 1, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 2 * Val(Mid(In_Scannr, 2, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 7 * Val(Mid(In_Scannr, 3, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 6 * Val(Mid(In_Scannr, 4, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 5 * Val(Mid(In_Scannr, 5, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 4 * Val(Mid(In_Scannr, 6, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 7, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 2 * Val(Mid(In_Scannr, 8, 1))

    Uit_ResultControlecijfer = Right(Str(Uit_ResultControlecijfer Mod 11 - 9), 1)

    Return True

  End Function

  Private Function BS_ControleCijferDE(ByVal In_Scannr As Object, _
                                    ByRef Uit_ResultControlecijfer As Object) As Boolean
    'Dit betreft de DE-barcode
    'Controle m.b.v. weegsleutel (3, 1, 3, 1, 3, 1, 3, 1, 3, 1) op de 1ste t/m de 10de positie van de In_Scannr.
    'Resultaat:
    '     10 - (som Mod 10) geeft het controlecijfer (laatste cijfer), te vergelijken met de 12de positie.

    Uit_ResultControlecijfer = 0
    'Omdat posities in string vanaf 1 nummeren, 
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 1, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 2, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 3, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 4, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 5, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 6, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 7, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 8, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 9, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 10, 1))

    ' Mod binds tighter than minus, so this is 10 - (sum Mod 10). Example: sum 47 gives 3, while
    ' sum 50 gives 10 and Right turns " 10" into "0".
    Uit_ResultControlecijfer = Right(Str(10 - Uit_ResultControlecijfer Mod 10), 1)

    ' Position 11 is neither weighted nor checked.
    If Uit_ResultControlecijfer <> Mid(In_Scannr, 12, 1) Then
      Return False
    End If

    Return True

  End Function
  ''' <summary>
  ''' Computes the DE digit only and always returns True, so any check against the scanned number is
  ''' left to the caller.
  ''' </summary>
  Private Function BS_ControleCijferDE_T(ByVal In_Scannr As Object, _
                                    ByRef Uit_ResultControlecijfer As Object) As Boolean
    'Dit betreft de DE-barcode
    'Berekening m.b.v. weegsleutel (3, 1, 3, 1, 3, 1, 3, 1, 3, 1) op de 1ste t/m de 10de positie van de In_Scannr.
    'Resultaat:
    '     10 - (som Mod 10) geeft het controlecijfer (laatste cijfer).

    Uit_ResultControlecijfer = 0
    'Omdat posities in string vanaf 1 nummeren, 
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 1, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 2, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 3, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 4, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 5, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 6, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 7, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 8, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 9, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 10, 1))

    Uit_ResultControlecijfer = Right(Str(10 - Uit_ResultControlecijfer Mod 10), 1)

    Return True

  End Function

  Private Function BS_ControleCijferEE(ByVal In_Scannr As Object, _
                              ByRef Uit_ResultControlecijfer As Object) As Boolean
    'Dit betreft de EE-barcode
    'Controle m.b.v. weegsleutel (3, 1, 3, 1, 3, 1, 3, 1, 3) op de 1ste t/m de 9de positie van de In_Scannr.
    'Resultaat:
    '     10 - (som Mod 10) geeft het controlecijfer (laatste cijfer), te vergelijken met de 10de positie.

    Uit_ResultControlecijfer = 0
    'Omdat posities in string vanaf 1 nummeren, 
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 1, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 2, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 3, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 4, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 5, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 6, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 7, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 8, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 9, 1))

    Uit_ResultControlecijfer = Right(Str(10 - Uit_ResultControlecijfer Mod 10), 1)

    If Uit_ResultControlecijfer <> Mid(In_Scannr, 10, 1) Then
      Return False
    End If

    Return True

  End Function
  
  Private Function BS_ControleCijferFI(ByVal In_Scannr As Object, _
                                    ByRef Uit_ResultControlecijfer As Object) As Boolean
    'Dit betreft de FI-barcode
    'Controle m.b.v. weegsleutel (1, 3, 7, 1, 3, 7, 1, 3, 7) op de 2de t/m de 10de positie van de In_Scannr.
    'Resultaat:
    '     10 - (som Mod 10) geeft het controlecijfer (laatste cijfer), te vergelijken met de 1ste positie.

    Uit_ResultControlecijfer = 0
    'Omdat posities in string vanaf 1 nummeren, 
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 2, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 3, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 7 * Val(Mid(In_Scannr, 4, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 5, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 6, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 7 * Val(Mid(In_Scannr, 7, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 8, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 9, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 7 * Val(Mid(In_Scannr, 10, 1))

    ' Same rule as DE: sum 40 gives 10, which is kept as "0".
    Uit_ResultControlecijfer = Right(Str(10 - Uit_ResultControlecijfer Mod 10), 1)

    If Uit_ResultControlecijfer <> Mid(In_Scannr, 1, 1) Then
      Return False
    End If

    Return True

  End Function
  Private Function BS_ControleCijferHU(ByVal In_Scannr As Object, _
                                   ByRef Uit_ResultControlecijfer As Object) As Boolean
    'Dit betreft de HU-barcode
    'Controle m.b.v. weegsleutel (7, 9, 3, 1, 7, 9, 3, 1, 7) op de 1ste t/m de 9de positie van de In_Scannr.
    'Resultaat: som Mod 10 geeft het controlecijfer, te vergelijken met de 10de positie.

    Uit_ResultControlecijfer = 0
    'Omdat posities in string vanaf 1 nummeren, 
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 7 * Val(Mid(In_Scannr, 1, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 9 * Val(Mid(In_Scannr, 2, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 3, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 4, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 7 * Val(Mid(In_Scannr, 5, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 9 * Val(Mid(In_Scannr, 6, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 3 * Val(Mid(In_Scannr, 7, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 1 * Val(Mid(In_Scannr, 8, 1))
    Uit_ResultControlecijfer = Uit_ResultControlecijfer + 7 * Val(Mid(In_Scannr, 9, 1))

    ' No subtraction here: the check digit is the last digit of the sum itself, e.g. sum 123 gives
    ' "3".
    Uit_ResultControlecijfer = Right(Str(Uit_ResultControlecijfer Mod 10), 1)

    If Uit_ResultControlecijfer <> Mid(In_Scannr, 10, 1) Then
      Return False
    End If

    Return True

  End Function

#End Region

End Class
End Namespace
