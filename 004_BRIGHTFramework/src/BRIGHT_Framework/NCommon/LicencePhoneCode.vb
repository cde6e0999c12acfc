Imports BRIGHT_Framework.BS_Tools
Imports System.IO
Imports BRIGHT_Framework_Lib_Ini
Imports CyleVo

Namespace BRIGHT_Framework.NCommon
    Public Class LicencePhoneCode

        Dim Bs_LicentieCodePrgRel As Integer '>>=Wijzigen programmanummer=<<
        '
        ' Directe data 'LicCode'-item
        '
        Dim Bs_LicentieCodePrg As Integer '>>=Programmanummer=<<
        Public Bs_LicentieCodePrn As Integer 'Printernummer
        Const Bs_TlfLicLockPrg As Integer = 18 '>>=Programmanummer=<<
        Dim Bs_TlfLicLockPrn As Integer 'Printernummer
        Dim Bs_LicentieCodeMod(48) As Boolean '>>=Item 18..64=<<
        '
        Dim Bs_LicentieCodeGbr As Integer '>>=Item 65..66 Klantnummer=<<
        Dim Bs_LicentieCodeAdm As Integer '>>=Item 67..68 Administratie=<<
        Dim Bs_LicentieCodeLic As Integer '>>=Item 69..70 LicentieType=<<
        Dim Bs_LicentieCodeDlr As Integer '>>=Item 71..72 Dealernummer=<<
        Dim Bs_LicentieCodeLJr As Integer '>>=Item 73..74 Licentie tot-jaar=<<
        Dim Bs_LicentieCodeLMn As Integer '>>=Item 75..76 Licentie tot-maand=<<
        Dim Bs_LicentieCodeSec As Integer '>>=Item 77..78 Aanmaak-secunde='LicCode'=<<
        Dim Bs_LicentieCodeLPs As Integer '>>=Item 79 Licentie-printpositie=<<

        Public Bs_TlfLicCodeTot(36) As Char 'licentiecode totaal
        Dim Bs_TlfLicLockTot(36) As Char 'licentielock totaal
        Dim Bs_TlfLicLockL10(10) As Char 'locklaatste10 

        '
        ' Directe data 'LicLock'-item
        '
        Dim Bs_TlfLicLockHDt As Integer '>>=Hardwaredata pos1=<<
        Dim Bs_TlfLicLockSnr As String  '>>=Serienummer pos12..25=<<
        Dim Bs_TlfLicLockEJr As Integer '>>=Eerste gebruiksjaar pos12..15=<<
        Dim Bs_TlfLicLockMnd As Integer '>>=Eerste gebruiksmaand pos16..17=<<
        Dim Bs_TlfLicLockDag As Integer '>>=Eerste gebruiksdag pos18..19=<<
        Dim Bs_TlfLicLockUur As Integer '>>=Eerste gebruiksuur pos20..21=<<
        Dim Bs_TlfLicLockMin As Integer '>>=Eerste gebruiksminuut pos22..23=<<
        Dim Bs_TlfLicLockSec As Integer '>>=Eerste gebruikssecunde pos24..25=<<

        '
        ' Directe data Licentie
        '
        Public Bs_BrightLicSnr As String  'Serienummer
        Public Bs_BrightLicEJr As Integer 'Eerste jaar
        Public Bs_BrightLicMnd As Integer 'Eerste maand
        Public Bs_BrightLicDag As Integer 'Eerste dag
        Public Bs_BrightLicUur As Integer 'Eerste uur
        Public Bs_BrightLicMin As Integer 'Eerste minuut
        Public Bs_BrightLicSec As Integer 'Eerste secunde

        '
        ' Overige data
        '
        Dim Bs_LicCodeSec As Integer 'Secunde uit 'LicCode'
        Dim BS_LicCodeNew As String
        Dim BS_CheckCd(35) As Integer 'Check-codes
        Dim BS_CodePlt(9) As String 'Codeer-platen
        '
        ' Initialisatie
        '
        Dim BS_ErrorLog_Functie As String   'Error log: Functie-aanduiding

        Private _applicationPath As String
        Private _applicationName As String

        ''' <summary>
        ''' Private so that instances come only from mGetInstance. The file name and directory are
        ''' taken from the code base of the calling assembly. The directory is where BRIGHT.LIC is
        ''' read and written, and whose creation date is used; mSetApplicationPath can replace it
        ''' later.
        ''' </summary>
        Private Sub New()
            ' Bepalen File
            Dim location As String = New Uri(Reflection.Assembly.GetCallingAssembly().GetName().CodeBase).LocalPath
            ' Stored, but none of the methods here reads it back for file access; every BRIGHT.LIC
            ' path is built from _applicationPath alone.
            _applicationName = Path.GetFileName(location)
            _applicationPath = Path.GetDirectoryName(location)
        End Sub

        ''' <summary>
        ''' Must run before mGetInitialPhoneCode or mSetNewCode. Both copy this value into
        ''' Bs_LicentieCodePrg, and that value is encoded into the code and compared with the
        ''' program number decoded from an entered code.
        ''' </summary>
        Public Shared Sub mSetApplicationId(iApplicationId As Integer)
            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            NLicencePhoneCode.Bs_LicentieCodePrgRel = iApplicationId
        End Sub

        ''' <summary>
        ''' Any later read or write of BRIGHT.LIC, and the directory creation-date check, use this
        ''' directory instead of the one found in the constructor.
        ''' </summary>
        Public Shared Sub mSetApplicationPath(iApplicationPath As String)
            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            NLicencePhoneCode._applicationPath = iApplicationPath
        End Sub

        ''' <summary>
        ''' Step one of the phone exchange. BS_CmdCheckTlf builds a fresh 36-character code, keeps
        ''' the current second and remembers the result in BS_LicCodeNew. mSetNewCode depends on
        ''' both, so it must be called on the same singleton afterwards.
        ''' </summary>
        Public Shared Function mGetInitialPhoneCode() As String

            Dim lResult As String = Nothing
            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()

            NLicencePhoneCode.BS_CmdCheckTlf()
            ' Before any code has been built, the array still holds its 37 default characters, so
            ' the string has that length instead of 36.
            lResult = New String(NLicencePhoneCode.Bs_TlfLicCodeTot)
            Return lResult

        End Function

        ''' <summary>
        ''' Step two. The entered text is converted to a character array and replaces the current
        ''' code. It is then checked and written by CmdUpdateTlf_Click. The result is True only when
        ''' all checks pass and BRIGHT.LIC was written.
        ''' </summary>
        Public Shared Function mSetNewCode(iNewCode As String) As Boolean

            Dim lResult As Boolean = False
            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            NLicencePhoneCode.Bs_TlfLicCodeTot = iNewCode
            lResult = NLicencePhoneCode.CmdUpdateTlf_Click()
            Return lResult

        End Function

        ''' <summary>
        ''' Every getter below re-reads BRIGHT.LIC through the quick read on each call. When that
        ''' read does not return -1, the function falls through and returns the Integer default 0.
        ''' </summary>
        Public Shared Function mGetLicenceNo() As Integer

            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            If NLicencePhoneCode.BS_Lezen_TlfCodeLicentie_Quick() = -1 Then
                Return NLicencePhoneCode.Bs_LicentieCodeLic
            End If

        End Function

        Public Shared Function mGetDealerNo() As Integer

            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            If NLicencePhoneCode.BS_Lezen_TlfCodeLicentie_Quick() = -1 Then
                Return NLicencePhoneCode.Bs_LicentieCodeDlr
            End If

        End Function

        Public Shared Function mGetAdm() As Integer

            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            If NLicencePhoneCode.BS_Lezen_TlfCodeLicentie_Quick() = -1 Then
                Return NLicencePhoneCode.Bs_LicentieCodeAdm
            End If

        End Function

        Public Shared Function mGetClientNo() As Integer

            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            If NLicencePhoneCode.BS_Lezen_TlfCodeLicentie_Quick() = -1 Then
                Return NLicencePhoneCode.Bs_LicentieCodeGbr
            End If

        End Function

        Public Shared Function mGetYear() As Integer

            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            If NLicencePhoneCode.BS_Lezen_TlfCodeLicentie_Quick() = -1 Then
                Return NLicencePhoneCode.Bs_LicentieCodeLJr
            End If

        End Function

        Public Shared Function mGetMonth() As Integer

            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            If NLicencePhoneCode.BS_Lezen_TlfCodeLicentie_Quick() = -1 Then
                Return NLicencePhoneCode.Bs_LicentieCodeLMn
            End If

        End Function

        ''' <summary>
        ''' Only module numbers 1 to 48 are looked up. Anything outside that range, or a failed
        ''' read, returns the Boolean default False.
        ''' </summary>
        Public Shared Function mGetModule(iModule As Integer) As Boolean

            Dim NLicencePhoneCode As LicencePhoneCode = mGetInstance()
            If iModule >= 1 AndAlso iModule <= 48 Then
                If NLicencePhoneCode.BS_Lezen_TlfCodeLicentie_Quick() = -1 Then
                    Return NLicencePhoneCode.Bs_LicentieCodeMod(iModule)
                End If
            End If

        End Function

        Private Shared _instance As LicencePhoneCode

        ''' <summary>
        ''' Lazily creates the single shared instance. All public shared methods work on it, so the
        ''' fields set by one call (the kept second, the generated code, the plate position) carry
        ''' over to the next.
        ''' </summary>
        Private Shared Function mGetInstance() As LicencePhoneCode
            If _instance Is Nothing Then
                _instance = New LicencePhoneCode
            End If
            Return _instance
        End Function

        ''' <summary>
        ''' Verkrijgen van het apparaat serie nummer, eerst wordt de eigen methode op het device opgehaald, 
        ''' op basis van het filesystem serial wordt etst als deze niet beschikbaar is.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function mGetDeviceSerial() As String
            ' In Visual Basic, comparing a string with Nothing is also true for an empty string,
            ' so an empty device ID falls back to the disk serial of the application directory.
            Dim lResult As String = Nothing
            lResult = BS_System.Device.mGetDeviceID()
            If lResult = Nothing Then
                lResult = BS_System.FileSystem.mGetDiskSerial(_applicationPath)
            End If
            Return lResult
        End Function

        ''' <summary>
        ''' Verkrijgen van de directory creatie datum van de map waar de aplicatie in draait
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function mGetApplicationPathCreateDate() As DateTime?
            ' The DateTime is wrapped in a Nullable that always has a value. Callers still check
            ' HasValue before using it.
            Dim lTime As DateTime = BS_System.FileSystem.mDirectoryCreatDate(_applicationPath)
            Return lTime
        End Function

        '****** Codeerroutines
        Private Sub BS_CmdCheckTlf()
            '
            '----------------------------------
            ' Aanmaken nieuwe licentie-code
            '----------------------------------
            '
            ' Programmanummer en modulecodering ophalen
            '
            Bs_LicentieCodePrg = Bs_LicentieCodePrgRel
            ' Every module bit and numeric item is cleared. A new request code therefore carries
            ' only the program number and the current second. The read below can overwrite these
            ' items from an existing LicCode before encoding.
            For Bs_I = 1 To 48
                Bs_LicentieCodeMod(Bs_I) = False
            Next

            Bs_LicentieCodeGbr = 0
            Bs_LicentieCodeAdm = 0
            Bs_LicentieCodeLic = 0
            Bs_LicentieCodeDlr = 0
            Bs_LicentieCodeLJr = 0
            Bs_LicentieCodeLMn = 0
            Bs_LicentieCodeSec = 0
            '
            ' Einde/Begindatum ophalen bij licentiecode
            '
            Dim iReadLicence As Integer
            ' Run only for its side effect of loading any existing LicCode and LicLock items into
            ' the fields. A failure just logs a notice, and generation carries on regardless.
            iReadLicence = BS_Lezen_TlfCodeLicentie() '0=Nog geen licentie-bestand aanwezig, -1=Licentie-bestand kan prima worden gelezen, anders fout
            If Not (iReadLicence = -1) Then
                'Licentie-bestand niet (goed) aanwezig, altijd nieuwe licentiecode aanmaken
                '>>---Licentie-bestand nog niet (goed) aanwezig---- 
                MsgBox(BS_TaalInVba(161, "$Er wordt een nieuwe licentie-code aangemaakt"), vbInformation, BS_TaalInVba(71, "$Controle"))
            End If

            ' The second (0 to 59) is kept in Bs_LicCodeSec. CmdUpdateTlf_Click later requires the
            ' returned code to carry the same second, which ties the answer to this request.
            Bs_LicCodeSec = Second(Now)
            Bs_LicentieCodeSec = Bs_LicCodeSec 'Bij itemcodering

            Dim l_ItemsNaarCode As Integer = BS_TlfLicCode_ItemsNaarCode() 'Itemcodering 
            ' The function returns True, which becomes -1 as an Integer. Not -1 is 0, so the
            ' message only appears for a False (0) result.
            If Not l_ItemsNaarCode Then
                MsgBox(BS_TaalInVba(132, "$Item 'LicCode' niet juist"), MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))

                Exit Sub
            End If

            ' Remembered so that CmdUpdateTlf_Click can reject an entered code that is simply the
            ' request code typed back.
            BS_LicCodeNew = New String(Bs_TlfLicCodeTot)
        End Sub
        '****** Updateroutine (inlezen van licentiecode)
        Private Function CmdUpdateTlf_Click() As Boolean
            '
            ' Organiseren van nieuwe licentie-code
            '
            ' Modulecodering ophalen
            '
            Bs_LicentieCodePrg = Bs_LicentieCodePrgRel
            ' Items are cleared so that only values decoded from the entered code are used by the
            ' checks and by the later write.
            For Bs_I = 1 To 48
                Bs_LicentieCodeMod(Bs_I) = False
            Next
            '
            Bs_LicentieCodeGbr = 0
            Bs_LicentieCodeAdm = 0
            Bs_LicentieCodeLic = 0
            Bs_LicentieCodeDlr = 0
            Bs_LicentieCodeLJr = 0
            Bs_LicentieCodeLMn = 0
            Bs_LicentieCodeSec = 0
            '
            If BS_LicCodeNew = New String(Bs_TlfLicCodeTot) Then
                MsgBox(BS_TaalInVba(164, "$Item 'LicCode' is hetzelfde als de gegenereerde code"), MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return False
            End If

            Dim l_CodeNaarItems As Integer = BS_TlfLicCode_CodeNaarItems() 'Itemdecodering 
            If Not l_CodeNaarItems Then
                MsgBox(BS_TaalInVba(132, "$Item 'LicCode' niet juist"), MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return False
            End If
            ' Bs_LicentieCodePrg comes from mSetApplicationId. Bs_LicentieCodePrn is the two-digit
            ' program number decoded from positions 31 and 32 of the entered code.
            If Not (Val(Bs_LicentieCodePrg) = Val(Bs_LicentieCodePrn)) Then
                MsgBox(BS_TaalInVba(133, "$Item 'LicCode' hoort niet bij dit programma"), MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return False
            End If
            ' Bs_LicCodeSec was set when the request code was generated. A code prepared for
            ' another request, or entered after a new request, carries a different second and
            ' fails here.
            If Not (Bs_LicCodeSec = Bs_LicentieCodeSec) Then
                MsgBox(BS_TaalInVba(165, "$Item 'LicCode' hoort niet bij dit moment"), MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return False
            End If

            ' The write re-encodes the decoded items under a new random plate. The stored LicCode
            ' therefore decodes to the same items but usually differs in character order from the
            ' entered text.
            Dim l_Schrijven_TlfCodeLicentie As Integer = BS_Schrijven_TlfCodeLicentie() 'Schrijven licentioegegevens in ini
            If Not (l_Schrijven_TlfCodeLicentie = -1) Then
                MsgBox(BS_TaalInVba(167, "$Licentiecode kon niet worden opgeslagen in BRIGHT.LIC"), MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return False
            End If
            ' MsgBox here is the local logging routine. Information plus OkOnly is 64 plus 0, so
            ' it lands in the Information branch and is logged as OK.
            MsgBox(BS_TaalInVba(168, "$Licentiecode is goed opgeslagen.") + Chr(13) + Chr(10) + Chr(13) + Chr(10) + BS_TaalInVba(169, "$Programma afsluiten en opnieuw starten voor laden van de licentie"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, BS_TaalInVba(71, "$Controle"))
            Return True
        End Function
        ''' <summary>
        ''' Builds a 36-character code from the item fields. It has 16 digits of module bits, eight
        ''' 2-digit items, a 3-digit checksum and one plate digit. The first 35 characters are then
        ''' shuffled by the chosen plate.
        ''' </summary>
        Function BS_TlfLicCode_ItemsNaarCode()
            '
            ' Bijwerken licentiecode
            '
            ' Platen activeren
            '
            Dim In_TotalWaarde As Long
            Dim Uit_ItemWaarde As String
            Dim Uit_Result As Object
            Dim Lo_I As Integer, Lm_I As Integer, In_StringCode As String
            BS_TlfLicCode_ItemsNaarCode = False
            BS_TlfCodePL_Activeren()
            ' Seeds the generator from the seconds since midnight. The plate choice below and in
            ' BS_TlfLicLock_ItemsNaarCode draws from this sequence.
            Randomize(DateAndTime.Timer)
            '
            ' Conversie data naar codes, invulling codewaarden
            '
            Uit_Result = 0
            For Lo_I = 1 To 48
                ' Module 1 is the highest bit, 2^47, and module 48 is 2^0. For example, modules 47
                ' and 48 set give 2 + 1 = 3, which is padded to "0000000000000003".
                If Bs_LicentieCodeMod(Lo_I) = True Then Uit_Result = Uit_Result + 2 ^ (48 - Lo_I)
            Next
            Uit_ItemWaarde = ""
            Uit_ItemWaarde = Uit_ItemWaarde & Right(StrDup(16, "0") & LTrim(CStr(Uit_Result)), 16)
            ' Each item is added to 100 and only the last two digits are kept, so 7 becomes "07".
            ' Values of 100 or more lose their hundreds, so 123 becomes "23", and negative values
            ' give other digits.
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(100 + Bs_LicentieCodeGbr), 2)
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(100 + Bs_LicentieCodeAdm), 2)
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(100 + Bs_LicentieCodeLic), 2)
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(100 + Bs_LicentieCodeDlr), 2)
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(100 + Bs_LicentieCodeLJr), 2)
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(100 + Bs_LicentieCodeLMn), 2)
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(100 + Bs_LicentieCodeSec), 2)
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(100 + Bs_LicentieCodePrg), 2)
            '
            In_TotalWaarde = 0
            ' The checksum weighs digit i of the 32-digit payload by BS_CheckCd(i). Non-digit
            ' characters count as 0. The sum modulo 1000 is appended as three digits, so 42
            ' becomes "042", making 35 characters.
            For Lo_I = 1 To 32
                In_TotalWaarde = In_TotalWaarde + Val(Mid(Uit_ItemWaarde, Lo_I, 1)) * BS_CheckCd(Lo_I)
            Next
            In_TotalWaarde = In_TotalWaarde Mod 1000
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(1000 + In_TotalWaarde), 3)
            '
            ' Codes naar plaatposities
            Do
                ' Rnd gives a value in [0, 1), and the assignment to Integer rounds. Lm_I is
                ' therefore a plate number from 0 to 9. The loop makes sure it differs from the
                ' plate used last time.
                Lm_I = Rnd(DateAndTime.Timer) * 9
            Loop Until Not (Bs_LicentieCodeLPs = Lm_I)
            Bs_LicentieCodeLPs = Lm_I
            Uit_ItemWaarde = Uit_ItemWaarde & Right(CStr(10 + Lm_I), 1)
            In_StringCode = StrDup(35, " ")
            For Lo_I = 1 To 35
                ' Output position i takes the payload character at the position given by the i-th
                ' two-digit number of the plate. The plate digit itself stays unshuffled at
                ' position 36.
                Mid(In_StringCode, Lo_I, 1) = Mid(Uit_ItemWaarde, Val(Mid(BS_CodePlt(Lm_I), (Lo_I - 1) * 2 + 1, 2)), 1)
            Next
            ' The string is converted back to a character array, so the array now holds exactly 36
            ' characters.
            Bs_TlfLicCodeTot = In_StringCode + Mid(Uit_ItemWaarde, 36, 1)

            Return True
        End Function
        ''' <summary>
        ''' Fills the checksum weights for positions 1 to 35 and the ten plates. Every encode and
        ''' decode calls it first, so neither depends on the order of earlier calls.
        ''' </summary>
        Sub BS_TlfCodePL_Activeren() '(28-06-05)
            '
            ' Check-codes en platen bij decodering
            '
            BS_CheckCd(1) = 7
            BS_CheckCd(11) = 7
            BS_CheckCd(21) = 7
            BS_CheckCd(31) = 7
            BS_CheckCd(2) = 3
            BS_CheckCd(12) = 3
            BS_CheckCd(22) = 3
            BS_CheckCd(32) = 3
            BS_CheckCd(3) = 1
            BS_CheckCd(13) = 1
            BS_CheckCd(23) = 1
            BS_CheckCd(33) = 1
            BS_CheckCd(4) = 4
            BS_CheckCd(14) = 4
            BS_CheckCd(24) = 4
            BS_CheckCd(34) = 4
            BS_CheckCd(5) = 6
            BS_CheckCd(15) = 6
            BS_CheckCd(25) = 6
            BS_CheckCd(35) = 6
            BS_CheckCd(6) = 2
            BS_CheckCd(16) = 2
            BS_CheckCd(26) = 2
            BS_CheckCd(7) = 8
            BS_CheckCd(17) = 8
            BS_CheckCd(27) = 8
            BS_CheckCd(8) = 5
            ' Bs_TlfLicLockPrg is the constant 18, so this fills weight 18.
            BS_CheckCd(Bs_TlfLicLockPrg) = 5
            BS_CheckCd(28) = 5
            BS_CheckCd(9) = 9
            BS_CheckCd(19) = 9
            BS_CheckCd(29) = 9
            BS_CheckCd(10) = 0
            BS_CheckCd(10) = 0
            BS_CheckCd(30) = 0
            '
            BS_CodePlt(0) = "1218152507202919082224321311062131172728340314050226042301161035300933"
            BS_CodePlt(1) = "3423190821271632102413011135221828310415032507062002122609172933053014"
            BS_CodePlt(2) = "2927152318053407212404262816030612352210171314203102253019080133113209"
            BS_CodePlt(3) = "1726140922202327030604023408133230052935241531193321160710252818111201"
            BS_CodePlt(4) = "3504280234250731050610123209302908220317110126151418132719162023242133"
            BS_CodePlt(5) = "0626291230281421131917103109073411242502350501332703231516082022043218"
            BS_CodePlt(6) = "2102132603093008283517241012162322200618271132313407040114052933152519"
            BS_CodePlt(7) = "1621120704291713023410302531080506182428093522331914321527012320031126"
            BS_CodePlt(8) = "1323221925031124263032342027091812160428023106052135081401291710071533"
            BS_CodePlt(9) = "1435153006182912033211271613020908342331072617210128253310201904240522"

        End Sub
        '****** Lees code van de launcher, controleren toegangsrechten en licentiecode uitrekenen
        Public Function BS_Lezen_TlfCodeLicentie_Quick() As Integer
            ' Same checks as BS_Lezen_TlfCodeLicentie, except that the LicCode program number and
            ' the LicCode/LicLock pairing are not compared. Most failures only log. It returns -1
            ' on success, 1 to 12 for the step that failed, and 0 after a runtime error.
            On Error GoTo ErrorHandler
            '(28-02-03)
            ' Bij aanroep alleen toegangsrechten en user-item
            '
            ' Pad naar bestand bij 'LaunchPad' halen (C:\PROGRAMMING\...)
            '
            Dim lDirectory As Object = _applicationPath
            Dim In_Flnm As String = _applicationName
            Dim lResult As Integer
            If Bs_IsNothing(lDirectory) Then
                Return 1
            End If
            '
            ' licentie-bestand compleet inlezen (aanwezigheid checken.)
            '
            If Not (File.Exists(lDirectory & "\BRIGHT.LIC")) Then
                MsgBox("Licentie-bestand niet aanwezig", MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return 2
            End If
            ' The Char array is passed to a ByRef String parameter. Visual Basic converts it to a
            ' string for the call and converts the result back to a character array afterwards.
            Dim l_BS_GetINI2 = Bs_GetINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicCode", Bs_TlfLicCodeTot)
            lResult = l_BS_GetINI2

            If Bs_IsNothing(Bs_TlfLicCodeTot) Then
                MsgBox("Item 'LicCode' niet in licentie-bestand aanwezig", MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return 3
            End If

            ' Decoding also fills the item fields that the public getters return. A False result
            ' converts to 0, and Not 0 is -1, which takes this branch.
            Dim l_CodeNaarItems As Integer = BS_TlfLicCode_CodeNaarItems() 'Itemdecoderen
            If Not l_CodeNaarItems Then
                MsgBox("Item 'LicCode' niet juist", MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return 4
            End If

            Dim l_BS_GetINI = Bs_GetINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicLock", Bs_TlfLicLockTot)
            lResult = l_BS_GetINI

            If Bs_IsNothing(Bs_TlfLicLockTot) Then
                MsgBox("Item 'LicLock' niet in licentie-bestand aanwezig", MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return 6
            End If

            Dim l_LLItemsNaarCode As Integer = BS_TlfLicLock_CodeNaarItems() 'Itemdecoderen
            If Not l_LLItemsNaarCode Then
                MsgBox("Item 'LicLock' niet juist", MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                Return 7
            End If

            ' Compares the fixed 18 with the program number decoded from positions 26 and 27 of
            ' the lock. A lock written by BS_TlfLicLock_ItemsNaarCode always carries "18".
            If Not (Val(Bs_TlfLicLockPrg) = Val(Bs_TlfLicLockPrn)) Then
                Return 8
            End If

            '
            ' Super-user/Gebruiker-item invullen
            '
            Dim Uit_Item As String = Nothing
            lResult = Bs_GetINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicType", Uit_Item)
            Select Case Val(Uit_Item)
                Case 1, 2 : Bs_TlfLicLockHDt = CInt(Uit_Item)
                Case Else
            End Select
            '
            Select Case Bs_TlfLicLockHDt
                Case Is = 1
                    Bs_BrightLicSnr = mGetDeviceSerial()
                    ' Both serials go through Val, so only their leading numeric part is compared.
                    ' For example, "12345" and "00000000012345" match.
                    If Not (Val(Bs_BrightLicSnr) = Val(Bs_TlfLicLockSnr)) Then
                        Return 10
                    End If
                Case Is = 2
                    Bs_BrightLicEJr = 0
                    Bs_BrightLicMnd = 0
                    Bs_BrightLicDag = 0
                    Bs_BrightLicUur = 0
                    Bs_BrightLicMin = 0
                    Bs_BrightLicSec = 0

                    Dim l_DirectorySpecification As DateTime? = mGetApplicationPathCreateDate()
                    If l_DirectorySpecification.HasValue Then

                        Bs_BrightLicEJr = Year(l_DirectorySpecification.Value)
                        Bs_BrightLicMnd = Month(l_DirectorySpecification.Value)
                        Bs_BrightLicDag = DateAndTime.Day(l_DirectorySpecification.Value)
                        Bs_BrightLicUur = Hour(l_DirectorySpecification.Value)
                        Bs_BrightLicMin = Minute(l_DirectorySpecification.Value)
                        Bs_BrightLicSec = Second(l_DirectorySpecification.Value)

                    End If

                    ' Compares year, month, day, minute and second of the application directory's
                    ' creation time with the lock. A copied or recreated directory will normally
                    ' differ and return 11.
                    If True = (Not (Bs_BrightLicEJr = Bs_TlfLicLockEJr) _
                        Or Not (Bs_BrightLicMnd = Bs_TlfLicLockMnd) _
                        Or Not (Bs_BrightLicDag = Bs_TlfLicLockDag) _
                        Or Not (Bs_BrightLicMin = Bs_TlfLicLockMin) _
                        Or Not (Bs_BrightLicSec = Bs_TlfLicLockSec)) Then
                        Return 11
                    End If
                Case Else
                    MsgBox(BS_TaalInVba(128, "$Item 'LicLock-item' niet juist"), MsgBoxStyle.Critical, BS_TaalInVba(71, "$Controle"))
                    Return 12
            End Select
            '
            Return -1
            '
ErrorExit:
            ' Reached only through Resume from the handler, so 0 marks an unexpected runtime error
            ' rather than a check result.
            BS_Lezen_TlfCodeLicentie_Quick = 0
            Exit Function
            '
ErrorHandler:
            '
            BS_ErrorLog_Functie = "BS_Lezen_TlfCodeLicentie_Quick"
            BS_MsgBoxErr(Err.Description & " (" & Err.Number & ")")
            Resume ErrorExit
        End Function
        ''' <summary>
        ''' Inverse of BS_TlfLicCode_ItemsNaarCode. It unshuffles with the plate named by character
        ''' 36, verifies the checksum, then fills the item fields and module flags. It returns False
        ''' on a checksum mismatch or a runtime error.
        ''' </summary>
        Function BS_TlfLicCode_CodeNaarItems()
            ' (18-03-04)
            ' Omzetten licentiecode naar items
            '
            ' Aanmaken plaatposities
            '
            Dim Lo_I As Integer, Lm_I As Integer, In_StringCode As String
            Dim In_TotalWaarde As Int64, LsItemWaarde As String, Uit_Result As Object
            On Error GoTo ErrorHandler
            '

            BS_TlfCodePL_Activeren()

            ' Padding with zeros to 36 lets short input decode instead of failing in Mid. A
            ' missing plate digit then reads as plate 0.
            LsItemWaarde = Left(New String(Bs_TlfLicCodeTot) & StrDup(36, "0"), 36)
            ' Val of a non-digit character is 0, so plate 0 is used.
            Lm_I = Val(Mid(LsItemWaarde, 36, 1))
            Bs_LicentieCodeLPs = Lm_I 'Positie
            In_StringCode = StrDup(35, " ")
            For Lo_I = 1 To 35
                ' Character i of the code goes back to the position the plate names. This undoes
                ' the shuffle done at encode time.
                Mid(In_StringCode, Val(Mid(BS_CodePlt(Lm_I), (Lo_I - 1) * 2 + 1, 2)), 1) = Mid(LsItemWaarde, Lo_I, 1)
            Next
            '
            ' Decodering naderhand inlezen
            '
            For Lo_I = 1 To 32
                In_TotalWaarde = In_TotalWaarde + Val(Mid(In_StringCode, Lo_I, 1)) * BS_CheckCd(Lo_I)
            Next
            In_TotalWaarde = In_TotalWaarde Mod 1000
            ' The checksum is recomputed over positions 1 to 32 and compared with the three digits
            ' at 33 to 35. One wrong digit normally changes the sum, so the code is rejected
            ' before any field is touched.
            If Not (In_TotalWaarde = Val(Mid(In_StringCode, 33, 3))) Then
                Return False
            End If

            '
            ' Invullen licentie-tabel
            '

            Bs_LicentieCodeGbr = Val(Mid(In_StringCode, 17, 2))
            Bs_LicentieCodeAdm = Val(Mid(In_StringCode, 19, 2))
            Bs_LicentieCodeLic = Val(Mid(In_StringCode, 21, 2))
            Bs_LicentieCodeDlr = Val(Mid(In_StringCode, 23, 2))
            Bs_LicentieCodeLJr = Val(Mid(In_StringCode, 25, 2))
            Bs_LicentieCodeLMn = Val(Mid(In_StringCode, 27, 2))
            Bs_LicentieCodeSec = Val(Mid(In_StringCode, 29, 2))
            Bs_LicentieCodePrn = Val(Mid(In_StringCode, 31, 2))
            ' The first 16 digits are the module bit value. The loop peels bits off from 2^47 down
            ' to 2^0. For example, 3 sets modules 47 and 48 only.
            Uit_Result = Val(Mid(In_StringCode, 1, 16))
            For Lo_I = 1 To 48
                If Uit_Result >= 2 ^ (48 - Lo_I) Then
                    Bs_LicentieCodeMod(Lo_I) = True
                    Uit_Result = Uit_Result - 2 ^ (48 - Lo_I)
                Else
                    Bs_LicentieCodeMod(Lo_I) = False
                End If
            Next
            Return True
            '
ErrorExit:
            BS_TlfLicCode_CodeNaarItems = False
            Exit Function
            '
ErrorHandler:
            '
            BS_ErrorLog_Functie = "BS_TlfLicCode_CodeNaarItems"
            BS_MsgBoxErr(Err.Description & " (" & Err.Number & ")")
            Resume ErrorExit
            '
        End Function
        ''' <summary>
        ''' Inverse of BS_TlfLicLock_ItemsNaarCode using the same plates and checksum. Besides
        ''' filling the lock fields, it sets Bs_LicentieCodeLPs to the lock's plate number, which
        ''' the next encode avoids.
        ''' </summary>
        Function BS_TlfLicLock_CodeNaarItems() 'True/False
            ' Omzetten licentielock naar items
            '
            Dim Lm_I As Integer, Lo_I As Integer, In_StringCode As String, LsItemWaarde As String
            Dim In_TotalWaarde As Long, Uit_Result As Long
            On Error GoTo ErrorHandler
            '
            ' Platen activeren
            '
            BS_TlfCodePL_Activeren()
            '
            ' Aanmaken plaatposities bij Bs_TlfLicLockTot
            '
            LsItemWaarde = Left(New String(Bs_TlfLicLockTot) & StrDup(36, "0"), 36)
            Lm_I = Val(Mid(LsItemWaarde, 36, 1))
            Bs_LicentieCodeLPs = Lm_I
            In_StringCode = StrDup(35, " ")
            For Lo_I = 1 To 35
                Mid(In_StringCode, Val(Mid(BS_CodePlt(Lm_I), (Lo_I - 1) * 2 + 1, 2)), 1) = Mid(LsItemWaarde, Lo_I, 1)
            Next
            '
            ' Decodering naderhand inlezen
            '
            For Lo_I = 1 To 32
                In_TotalWaarde = In_TotalWaarde + Val(Mid(In_StringCode, Lo_I, 1)) * BS_CheckCd(Lo_I)
            Next
            In_TotalWaarde = In_TotalWaarde Mod 1000
            If Not (In_TotalWaarde = Val(Mid(In_StringCode, 33, 3))) Then
                Return False
            End If


            ' The first 10 characters are the copy of the last 10 LicCode characters taken when
            ' the lock was written. They are used for the pairing check in
            ' BS_Lezen_TlfCodeLicentie.
            Bs_TlfLicLockL10 = Mid(In_StringCode, 1, 10)
            ' Character 11 is the lock type. With 1, positions 12 to 25 are a serial; with 2, they
            ' are a date and time. For any other type no serial or date field is filled.
            Bs_TlfLicLockHDt = Val(Mid(In_StringCode, 11, 1))

            Select Case Bs_TlfLicLockHDt
                Case 1
                    Bs_TlfLicLockSnr = Mid(In_StringCode, 12, 14)
                Case 2
                    Bs_TlfLicLockEJr = Val(Mid(In_StringCode, 12, 4))
                    Bs_TlfLicLockMnd = Val(Mid(In_StringCode, 16, 2))
                    ' Bs_TlfLicLockPrg is 18, which is also the position of the two day digits
                    ' after the 4-digit year and 2-digit month.
                    Bs_TlfLicLockDag = Val(Mid(In_StringCode, Bs_TlfLicLockPrg, 2))
                    Bs_TlfLicLockUur = Val(Mid(In_StringCode, 20, 2))
                    Bs_TlfLicLockMin = Val(Mid(In_StringCode, 22, 2))
                    Bs_TlfLicLockSec = Val(Mid(In_StringCode, 24, 2))
            End Select

            Bs_TlfLicLockPrn = Val(Mid(In_StringCode, 26, 2))
            ' Positions 28 to 32 are the five random filler digits. They are read but not used.
            Uit_Result = Val(Mid(In_StringCode, 28, 5))

            Return True
            '
ErrorExit:
            BS_TlfLicLock_CodeNaarItems = False
            Exit Function
            '
ErrorHandler:
            BS_ErrorLog_Functie = "BS_TlfLicLock_CodeNaarItems"
            BS_MsgBoxErr(Err.Description & " (" & Err.Number & ")")
            Resume ErrorExit
        End Function
        '****** Lees code van de launcher, controleren toegangsrechten en licentiecode uitrekenen
        Public Function BS_Lezen_TlfCodeLicentie() As Integer

            ' Full read, used while generating a request code. Besides the quick checks, it also
            ' requires the LicCode program number to match and the LicCode and LicLock to belong
            ' together. Return values are the same as in the quick read, plus 5 and 9.
            On Error GoTo ErrorHandler
            '(28-02-03) 
            ' Bij aanroep alleen toegangsrechten en user-item
            '
            ' Pad naar bestand bij 'LaunchPad' halen (C:\PROGRAMMING\...)
            '
            Dim lDirectory As Object = _applicationPath
            Dim In_Flnm As String = _applicationName
            Dim lResult As Integer
            If Bs_IsNothing(lDirectory) Then
                MsgBox(BS_TaalInVba(121, "$Pad naar licentie-bestand niet juist"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 1
            End If
            '
            ' licentie-bestand compleet inlezen (aanwezigheid checken.)
            '
            Bs_TlfLicLockHDt = 1 'Standaard 'Super-user'
            Dim Uit_Item As String = "0"
            If Not (Path.GetFullPath(lDirectory & "\BRIGHT.LIC") = "") Then 'Bestaat
                lResult = Bs_GetINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicType", Uit_Item)
                Select Case Val(Uit_Item)
                    Case 1, 2 : Bs_TlfLicLockHDt = CInt(Uit_Item)
                    Case Else
                End Select
            End If
            If (Path.GetFullPath(lDirectory & "\BRIGHT.LIC") = "") Then
                MsgBox(BS_TaalInVba(122, "$Licentie-bestand niet aanwezig"), vbCritical, BS_TaalInVba(71, "$Controle")) 'Bestaat niet
                Return 2
            End If
            Dim l_BS_GetINI2 = Bs_GetINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicCode", Bs_TlfLicCodeTot)
            lResult = l_BS_GetINI2

            If Bs_IsNothing(Bs_TlfLicCodeTot) Then
                Return 3
            End If
            Dim l_CodeNaarItems As Integer = BS_TlfLicCode_CodeNaarItems() 'Itemdecoderen
            If Not l_CodeNaarItems Then
                MsgBox(BS_TaalInVba(132, "$Item 'LicCode' niet juist"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 4
            End If
            ' Bs_LicentieCodePrg is set from the application ID before this method is called from
            ' BS_CmdCheckTlf. A LicCode issued for another program returns 5 without a message.
            If Not (Val(Bs_LicentieCodePrg) = Val(Bs_LicentieCodePrn)) Then 'Voor dit programma
                Return 5
            End If

            '
            Dim l_BS_GetINI = Bs_GetINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicLock", Bs_TlfLicLockTot)
            lResult = l_BS_GetINI

            If Bs_IsNothing(Bs_TlfLicLockTot) Then
                MsgBox(BS_TaalInVba(123, "$Item 'LicLock' niet in licentie-bestand aanwezig"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 6
            End If

            Dim l_LLItemsNaarCode As Integer = BS_TlfLicLock_CodeNaarItems() 'Itemdecoderen
            If Not l_LLItemsNaarCode Then
                MsgBox(BS_TaalInVba(124, "$Item 'LicLock' niet juist"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 7
            End If

            If Not (Val(Bs_TlfLicLockPrg) = Val(Bs_TlfLicLockPrn)) Then
                MsgBox(BS_TaalInVba(125, "$Item 'LicLock' hoort niet bij dit programma"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 8
            End If
            ' The lock stores the last 10 characters of the LicCode it was written with. Any later
            ' change to the stored LicCode breaks the pair and returns 9.
            If Not (Right(New String(Bs_TlfLicCodeTot), 10) = New String(Bs_TlfLicLockL10)) Then
                MsgBox(BS_TaalInVba(129, "$Item 'LicCode' en 'LicLock' horen niet bij elkaar"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 9
            End If
            '
            ' Super-user/Gebruiker-item invullen
            '
            lResult = Bs_GetINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicType", Uit_Item)
            Select Case Val(Uit_Item)
                Case 1, 2 : Bs_TlfLicLockHDt = CInt(Uit_Item)
                Case Else
            End Select
            '
            Select Case Bs_TlfLicLockHDt
                Case Is = 1
                    Bs_BrightLicSnr = mGetDeviceSerial()
                    If Not (Val(Bs_BrightLicSnr) = Val(Bs_TlfLicLockSnr)) Then
                        MsgBox(BS_TaalInVba(126, "$Item 'LicLock-sn' niet juist"), vbCritical, BS_TaalInVba(71, "$Controle"))
                        Return 10
                    End If
                Case Is = 2
                    Bs_BrightLicEJr = 0
                    Bs_BrightLicMnd = 0
                    Bs_BrightLicDag = 0
                    Bs_BrightLicUur = 0
                    Bs_BrightLicMin = 0
                    Bs_BrightLicSec = 0

                    Dim l_DirectorySpecification As DateTime? = mGetApplicationPathCreateDate()
                    If l_DirectorySpecification.HasValue Then

                        Bs_BrightLicEJr = Year(l_DirectorySpecification.Value)
                        Bs_BrightLicMnd = Month(l_DirectorySpecification.Value)
                        Bs_BrightLicDag = DateAndTime.Day(l_DirectorySpecification.Value)
                        Bs_BrightLicUur = Hour(l_DirectorySpecification.Value)
                        Bs_BrightLicMin = Minute(l_DirectorySpecification.Value)
                        Bs_BrightLicSec = Second(l_DirectorySpecification.Value)

                    End If

                    If True = (Not (Bs_BrightLicEJr = Bs_TlfLicLockEJr) _
                        Or Not (Bs_BrightLicMnd = Bs_TlfLicLockMnd) _
                        Or Not (Bs_BrightLicDag = Bs_TlfLicLockDag) _
                        Or Not (Bs_BrightLicMin = Bs_TlfLicLockMin) _
                        Or Not (Bs_BrightLicSec = Bs_TlfLicLockSec)) Then
                        MsgBox(BS_TaalInVba(127, "$Item 'LicLock-dt' niet juist"), vbCritical, BS_TaalInVba(71, "$Controle"))
                        Return 11
                    End If
                Case Else
                    MsgBox(BS_TaalInVba(128, "$Item 'LicLock-item' niet juist"), vbCritical, BS_TaalInVba(71, "$Controle"))
                    Return 12
            End Select
            '
            Return -1
            '
ErrorExit:
            BS_Lezen_TlfCodeLicentie = 0
            Exit Function
            '
ErrorHandler:
            '
            BS_ErrorLog_Functie = "BS_Lezen_TlfCodeLicentie"
            BS_MsgBoxErr(Err.Description & " (" & Err.Number & ")")
            Resume ErrorExit
        End Function
        ''' <summary>
        ''' Writes a fresh LicCode from the current item fields and builds a new LicLock bound to
        ''' this device serial and directory date. The lock type comes from Bs_TlfLicLockHDt. It
        ''' returns -1 on success, 2 to 7 for the step that failed, and 0 after a runtime error.
        ''' </summary>
        Public Function BS_Schrijven_TlfCodeLicentie() As Integer
            ' (30-01-05)
            ' Schrijven 'Bsf-pad' + 'LicLock' bij 'G140001.001'-bestand
            '
            On Error GoTo ErrorHandler
            '
            ' Pad naar bestand bij 'LaunchPad' halen (C:\PROGRAMMING\...)
            '
            Dim lDirectory As Object = _applicationPath

            If Not (File.Exists(lDirectory & "\BRIGHT.LIC")) Then
                ' Close releases the handle from File.Create so that the INI writes below can open
                ' the new empty file.
                File.Create(lDirectory & "\BRIGHT.LIC").Close()
            End If

            ' Licentie-bestand compleet inlezen (aanwezigheid checken.)
            '
            Bs_BrightLicSnr = mGetDeviceSerial()
            Bs_BrightLicEJr = 0
            Bs_BrightLicMnd = 0
            Bs_BrightLicDag = 0
            Bs_BrightLicUur = 0
            Bs_BrightLicMin = 0
            Bs_BrightLicSec = 0

            Dim l_DirectorySpecification As DateTime? = mGetApplicationPathCreateDate()
            If l_DirectorySpecification.HasValue Then

                Bs_BrightLicEJr = Year(l_DirectorySpecification.Value)
                Bs_BrightLicMnd = Month(l_DirectorySpecification.Value)
                Bs_BrightLicDag = DateAndTime.Day(l_DirectorySpecification.Value)
                Bs_BrightLicUur = Hour(l_DirectorySpecification.Value)
                Bs_BrightLicMin = Minute(l_DirectorySpecification.Value)
                Bs_BrightLicSec = Second(l_DirectorySpecification.Value)

            End If

            Bs_TlfLicLockSnr = Bs_BrightLicSnr
            Bs_TlfLicLockEJr = Bs_BrightLicEJr
            Bs_TlfLicLockMnd = Bs_BrightLicMnd
            Bs_TlfLicLockDag = Bs_BrightLicDag
            Bs_TlfLicLockUur = Bs_BrightLicUur
            Bs_TlfLicLockMin = Bs_BrightLicMin
            Bs_TlfLicLockSec = Bs_BrightLicSec
            '
            ' Licentie-items naar codes
            '
            Dim l_ItemsNaarCode As Integer = BS_TlfLicCode_ItemsNaarCode() 'Itemcodering
            If Not l_ItemsNaarCode Then
                Return 2
            End If

            Dim l_BS_SaveINI = Bs_SaveINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicCode", Bs_TlfLicCodeTot)
            ' Bs_SaveINI is True only when no exception occurred. A failed save makes this flag
            ' True, which is not equal to 0, so the method returns 3.
            Dim l_Schrijven_fout = Not (l_BS_SaveINI)
            If Not (l_Schrijven_fout = 0) Then
                MsgBox(BS_TaalInVba(136, "$Fout bij schrijven 'LicCode' in licentie-bestand"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 3
            End If

            Dim l_TlfLicLock_ItemsNaarCode As Integer = BS_TlfLicLock_ItemsNaarCode()
            If Not l_TlfLicLock_ItemsNaarCode Then
                MsgBox(BS_TaalInVba(124, "$Item 'LicLock' niet juist"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 4
            End If
            l_BS_SaveINI = Bs_SaveINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicLock", Bs_TlfLicLockTot)
            l_Schrijven_fout = Not (l_BS_SaveINI)

            If Not (l_Schrijven_fout = 0) Then
                MsgBox(BS_TaalInVba(137, "$Fout bij schrijven 'LicLock' in licentie-bestand"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 5
            End If
            Dim Uit_Item As String
            ' A type of 0 counts as empty, so no LicType is written and 6 is returned.
            If Bs_IsNothing(Bs_TlfLicLockHDt) Then
                MsgBox(BS_TaalInVba(134, "$Item 'LicType' niet juist' in licentie-bestand"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 6
            End If
            Uit_Item = CStr(Bs_TlfLicLockHDt)
            l_BS_SaveINI = Bs_SaveINI(lDirectory & "\BRIGHT.LIC", "LICENCE", "LicType", Uit_Item)
            l_Schrijven_fout = Not (l_BS_SaveINI)
            If Not (l_Schrijven_fout = 0) Then
                MsgBox(BS_TaalInVba(135, "$Fout bij schrijven 'LicType' in licentie-bestand' in licentie-bestand"), vbCritical, BS_TaalInVba(71, "$Controle"))
                Return 7
            End If
            Return -1
            '
ErrorExit:
            BS_Schrijven_TlfCodeLicentie = 0
            Exit Function
            '
ErrorHandler:
            '
            BS_ErrorLog_Functie = "BS_Schrijven_TlfCodeLicentie"
            BS_MsgBoxErr(Err.Description & " (" & Err.Number & ")")
            Resume ErrorExit
        End Function
        ''' <summary>
        ''' Builds the 36-character lock. It has 10 characters copied from the LicCode, the type
        ''' digit, 14 characters of serial or date, "18", five random digits, a checksum and a plate
        ''' digit, shuffled the same way as the LicCode.
        ''' </summary>
        Function BS_TlfLicLock_ItemsNaarCode()
            '
            ' Omzetten licentielock naar codes
            ' 
            Dim In_TotalWaarde As Int64, Lm_I As Integer, Lo_I As Integer, In_StringCode As String
            On Error GoTo ErrorHandler
            '
            ' Platen activeren
            '
            BS_TlfCodePL_Activeren()
            Bs_TlfLicLockL10 = Right(New String(Bs_TlfLicCodeTot), 10)
            '
            ' Eerste deel aanmaken (voor decoderen)
            '
            Dim LsItemWaarde As String = ""
            ' LTrim only strips spaces, so the copied characters keep their order and fill the 10
            ' positions exactly.
            LsItemWaarde = LsItemWaarde & Right(StrDup(10, "0") & LTrim(New String(Bs_TlfLicLockL10)), 10)
            LsItemWaarde = LsItemWaarde & Right(StrDup(1, "0") & LTrim(CStr(Bs_TlfLicLockHDt)), 1)
            Select Case Bs_TlfLicLockHDt
                Case Is = 1
                    ' Only the numeric value of the serial is kept, padded to 14 digits, so
                    ' "12345" becomes "00000000012345". A negative value gets "-" in the first
                    ' position, and Val reads it back as negative.
                    Dim sn As String = Right(StrDup(14, "0") & CStr(System.Math.Abs(Val(Bs_TlfLicLockSnr))), 14)
                    If Val(Bs_TlfLicLockSnr) < 0 Then
                        Mid(sn, 1, 1) = "-"
                    End If
                    LsItemWaarde = LsItemWaarde & sn
                Case Is = 2
                    ' The year takes 4 digits and month, day, hour, minute and second take 2 each,
                    ' giving 14 characters, the same width as the serial branch.
                    LsItemWaarde = LsItemWaarde & Right(CStr(10000 + Bs_TlfLicLockEJr), 4)
                    LsItemWaarde = LsItemWaarde & Right(CStr(100 + Bs_TlfLicLockMnd), 2)
                    LsItemWaarde = LsItemWaarde & Right(CStr(100 + Bs_TlfLicLockDag), 2)

                    LsItemWaarde = LsItemWaarde & Right(CStr(100 + Bs_TlfLicLockUur), 2)
                    LsItemWaarde = LsItemWaarde & Right(CStr(100 + Bs_TlfLicLockMin), 2)
                    LsItemWaarde = LsItemWaarde & Right(CStr(100 + Bs_TlfLicLockSec), 2)
                Case Else
            End Select
            LsItemWaarde = LsItemWaarde & Right(CStr(100 + Bs_TlfLicLockPrg), 2)
            ' Five random digits from 0 to 99998, left-padded with zeros. They vary the lock text
            ' so the same data gives different locks.
            LsItemWaarde = LsItemWaarde & Right(StrDup(5, "0") & CStr(Int(99999 * Rnd(Rnd(DateAndTime.Timer)))), 5)
            For Lo_I = 1 To 32
                In_TotalWaarde = In_TotalWaarde + Val(Mid(LsItemWaarde, Lo_I, 1)) * BS_CheckCd(Lo_I)
            Next
            In_TotalWaarde = In_TotalWaarde Mod 1000
            LsItemWaarde = LsItemWaarde & Right(CStr(1000 + In_TotalWaarde), 3)
            '
            ' Codes naar plaatposities
            Do
                ' The previous plate is the one left by the LicCode encode just before, so the
                ' lock uses a different plate than its LicCode.
                Lm_I = Rnd(DateAndTime.Timer) * 9
            Loop Until Not (Bs_LicentieCodeLPs = Lm_I)
            Bs_LicentieCodeLPs = Lm_I
            LsItemWaarde = LsItemWaarde & Right(CStr(10 + Lm_I), 1)
            In_StringCode = StrDup(35, " ")
            For Lo_I = 1 To 35
                Mid(In_StringCode, Lo_I, 1) = Mid(LsItemWaarde, Val(Mid(BS_CodePlt(Lm_I), (Lo_I - 1) * 2 + 1, 2)), 1)
            Next
            Bs_TlfLicLockTot = In_StringCode + Mid(LsItemWaarde, 36, 1)
            Return True
            '
ErrorExit:
            BS_TlfLicLock_ItemsNaarCode = False
            Exit Function
            '
ErrorHandler:
            '
            BS_ErrorLog_Functie = "BS_TlfLicLock_ItemsNaarCode"
            BS_MsgBoxErr(Err.Description & " (" & Err.Number & ")")
            Resume ErrorExit
        End Function

        '****** Type van een waarde controleren Function
        Function Bs_IsNothing(ByVal In_Waarde As Object) As Boolean

            ' Type van een waarde controleren
            ' Waarden die als leeg beschouwd worden:
            ' - Nothing
            ' - leeg
            ' - getal=0
            ' - Lengte=0, leeg of gevuld met spaties
            ' - Logische waarde=0/False
            '
            Bs_IsNothing = True
            Select Case VarType(In_Waarde)
                Case vbEmpty 'Leeg
                Case vbNull 'Nothing
                Case vbBoolean 'True/False
                    If In_Waarde Then Bs_IsNothing = False
                Case vbInteger, vbLong, vbSingle, vbDouble, vbCurrency, vbByte, vbDecimal 'Getal
                    If Not (In_Waarde = 0) Then Bs_IsNothing = False
                Case vbDate 'Datum
                    Select Case In_Waarde
                        Case 0
                            If Year(In_Waarde) = 1899 And Month(In_Waarde) = 12 And DateAndTime.Day(In_Waarde) = 30 And Hour(In_Waarde) = 0 And Minute(In_Waarde) = 0 And Second(In_Waarde) = 0 Then
                                Bs_IsNothing = False
                            End If
                        Case Is > 0
                            Bs_IsNothing = False
                    End Select
                Case vbString 'String (tekst)
                    If Len(Trim(In_Waarde)) > 0 And Not (In_Waarde = StrDup(Len(In_Waarde), Chr(0))) Then
                        Bs_IsNothing = False
                    End If
                Case vbArray  'Aantal
                    Bs_IsNothing = False
                ' VarType of a Char array is vbArray plus vbChar, 8192 + 18, which does not match
                ' the plain vbArray case.
                Case 8210 'Char()
                    Bs_IsNothing = False
            End Select
        End Function
        '****** Lezen ini-item
        Function Bs_GetINI(ByVal In_Flnm As String, ByVal In_Group As String, ByVal In_Item As String, ByRef Uit_Cont As String) As Boolean

            ' The caller's current value goes to Ini.mGet along with the file, section and key.
            ' Whatever it returns replaces that value.
            Uit_Cont = Ini.mGet(In_Flnm, In_Group, In_Item, Uit_Cont)
            Dim b As Boolean
            Return b
        End Function
        '****** Schrijven ini-item
        Function Bs_SaveINI(ByVal In_Flnm, ByVal In_Group, ByVal In_Item, ByVal In_Cont) As Boolean
            Try
                Ini.mSet(CStr(In_Flnm), CStr(In_Group), CStr(In_Item), CStr(In_Cont))
                Bs_SaveINI = True
            Catch ex As Exception
                Log.mWrite(NEnums.EState.FAILED, ex)
            End Try
        End Function
        '****** Taaloplossing t/m versie 1.40.xx (tijdelijk)
        Private Function BS_TaalInVba(ByVal BSl_Tag As Int64, ByVal Txt As String) As String
            ' The tag is ignored and the given text is returned unchanged, so messages keep their
            ' leading "$".
            BS_TaalInVba = Txt
        End Function
        '****** Fout in programmacode (log-file wordt benaderd)
        Sub BS_MsgBoxErr(Optional ByVal In_Melding As String = "", Optional ByVal In_LogExtraTekst As String = "", Optional ByVal In_AlleenLogJN As Boolean = False)
            '*** Invullen tijdelijke tekst 'Err' +'logfile' 

            Log.mWrite(NEnums.EState.FAILED, In_Melding)

        End Sub
        '****** Uitsluitend melding (indien gewenst ook log-file vullen)  

        Sub MsgBox(iMessage As String, iMsgBoxStyle As Integer, iTitle As String)

            ' Nothing is shown on screen; each message only goes to the log. Information maps to
            ' OK, and every other style, including Critical, is logged as FAILED.
            Select Case iMsgBoxStyle
                Case MsgBoxStyle.Information
                    Log.mWrite(NEnums.EState.OK, iMessage)
                Case MsgBoxStyle.Critical
                    Log.mWrite(NEnums.EState.FAILED, iMessage)
                Case Else
                    Log.mWrite(NEnums.EState.FAILED, iMessage)
            End Select
        End Sub

    End Class
End Namespace
