Imports System.IO
Imports BRIGHT_Framework.NCommon
Imports BRIGHT_Framework.NWindows.NControls
Imports BRIGHT_Framework.NWindows.NForms
Imports CyleVo
Imports Xunit

''' <summary>The licence check stays in force: these tests only give codes that are not the vendor's answer.</summary>
<Collection("Windows")>
Public Class LicenceTests

    ''' <summary>Points the engine (as program 7) at a new empty folder; returns the BRIGHT.LIC path there.</summary>
    Private Shared Function mNewLicenceFile() As String
        ' A GUID-named folder gives each test its own BRIGHT.LIC location.
        Dim lFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(lFolder)
        ' mSetApplicationPath and mSetApplicationId set shared engine state that every later
        ' LicencePhoneCode call in the test reads. The class is in the "Windows" collection, so
        ' xUnit runs it one test at a time alongside the other classes of that collection.
        LicencePhoneCode.mSetApplicationPath(lFolder)
        LicencePhoneCode.mSetApplicationId(7)
        Return Path.Combine(lFolder, "BRIGHT.LIC")
    End Function

    Private Shared Function mContent(ByVal iFile As String) As String
        ' Nothing for a missing file lets a comparison tell "no file" apart from an empty one.
        Return If(File.Exists(iFile), File.ReadAllText(iFile), Nothing)
    End Function

    Private Shared Sub mAssertNoLicence()
        ' All the queries are joined into one string, so a failure shows every value at once.
        ' Zeros and False for modules 1 and 48 mean no licence is loaded.
        Assert.Equal("0|0|0|0|0|0|False|False", String.Join("|", LicencePhoneCode.mGetLicenceNo(), LicencePhoneCode.mGetDealerNo(),
            LicencePhoneCode.mGetAdm(), LicencePhoneCode.mGetClientNo(), LicencePhoneCode.mGetYear(), LicencePhoneCode.mGetMonth(),
            LicencePhoneCode.mGetModule(1), LicencePhoneCode.mGetModule(48)))
    End Sub

    ''' <summary>Runs iStep on the UI thread once a form of type GForm is shown (inside its modal loop).</summary>
    Private Shared Sub mWhenShown(Of GForm As Form)(ByVal iStep As Action(Of GForm))
        ' A WinForms timer ticks on the UI thread, so it still fires while mShowPhoneCode sits in
        ' the dialog's modal loop.
        Dim lTimer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler lTimer.Tick, Sub()
                                    ' Only a visible form counts, so a form of type GForm that
                                    ' exists but is not yet shown is passed over.
                                    Dim lForm As GForm = System.Windows.Forms.Application.OpenForms.OfType(Of GForm)().FirstOrDefault(Function(f) f.Visible)
                                    If lForm Is Nothing Then Return
                                    ' The timer stops before iStep runs. A step that opens another
                                    ' modal loop then cannot make this timer fire again for the
                                    ' same form.
                                    lTimer.Stop()
                                    iStep(lForm)
                                End Sub
        lTimer.Start()
    End Sub

    Private Shared Function mFind(ByVal iForm As Form, ByVal iName As String) As System.Windows.Forms.Control
        ' Find searches nested controls; the (0) index throws when no control has that name.
        Return iForm.Controls.Find(iName, True)(0)
    End Function

    <Fact>
    Public Sub WithoutLicenceFile_QueriesGiveNothing()
        Dim lFile As String = mNewLicenceFile()

        mAssertNoLicence()
        ' Querying without a licence does not create BRIGHT.LIC.
        Assert.False(File.Exists(lFile))
    End Sub

    <Fact>
    Public Sub mSetNewCode_WrongCodes_RefusedAndLicenceFileUnchanged()
        Dim lFile As String = mNewLicenceFile()
        Dim lCode As String = LicencePhoneCode.mGetInitialPhoneCode()
        ' The initial phone code is exactly 36 digits.
        Assert.Matches("^[0-9]{36}$", lCode)
        Dim lBefore As String = mContent(lFile)

        ' Thirty-six ones, Nothing, and the engine's own initial code are each refused with False.
        Assert.False(LicencePhoneCode.mSetNewCode(New String("1"c, 36)))
        Assert.False(LicencePhoneCode.mSetNewCode(Nothing))
        Assert.False(LicencePhoneCode.mSetNewCode(lCode))

        Assert.Equal(lBefore, mContent(lFile))
        mAssertNoLicence()
    End Sub

    <Fact>
    Public Sub mShowPhoneCode_Step1ShowsInitialCode_Step2FocusesFirstBoxAndRefusesWrongCode_ResultSaysSo()
        Dim lFile As String = mNewLicenceFile()
        Dim lSeen As New List(Of String)
        Dim lBefore As String = Nothing
        Dim lResult As NTemplates.PhoneCode.EResult
        ' The log goes into the test folder so today's file there can be read back at the end.
        ' Resetting it to Nothing in Finally returns later tests to the default folder beside the
        ' assembly.
        Log.pSettings.pFolder = Path.GetDirectoryName(lFile)
        Try
            FormsTests.mRunUi(
                Sub()
                    Dim lForm As FirstForm = Handler.mGetForm(Of FirstForm)()
                    lForm.Show()
                    ' Registered before mShowPhoneCode blocks, so the timer finds the dialog once
                    ' it shows.
                    mWhenShown(Of NTemplates.PhoneCode)(
                        Sub(iDialog)
                            Dim lFirst As Phonecode = CType(mFind(iDialog, "wPhcFirstCode"), Phonecode)
                            ' Each entry records the visibility of the step 1 and step 2 panels;
                            ' at the start only step 1 shows.
                            lSeen.Add(mFind(iDialog, "wPnlFirstCode").Visible & " " & mFind(iDialog, "wPnlSecondCode").Visible)
                            ' Check on step 1 moves the dialog to step 2.
                            CType(mFind(iDialog, "wBtnCheck"), Button).mClick(False)
                            lSeen.Add(mFind(iDialog, "wPnlFirstCode").Visible & " " & mFind(iDialog, "wPnlSecondCode").Visible)
                            ' The caret is in the first box of step 2, for the digits to be typed.
                            lSeen.Add(mFind(iDialog, "wPhcSecondCode").Controls.Find("_txtField1", True)(0).Focused)
                            ' Step 2 is given back the code of step 1, which is not the vendor's answer.
                            CType(mFind(iDialog, "wPhcSecondCode"), Phonecode).pCode = lFirst.pCode
                            lBefore = mContent(lFile)
                            ' Set up before the click, because that click opens the message
                            ' modally and does not return until OK is pressed.
                            mWhenShown(Of NTemplates.Message)(
                                Sub(iMessage)
                                    lSeen.Add(mFind(iMessage, "wLblMessage").Text)
                                    CType(mFind(iMessage, "wBtnOk"), Button).mClick()
                                End Sub)
                            CType(mFind(iDialog, "wBtnCheck"), Button).mClick(False)
                            ' After the refusal the dialog stays open and the licence file has the
                            ' same content as before.
                            lSeen.Add(iDialog.Visible & " " & (mContent(lFile) = lBefore))
                            CType(mFind(iDialog, "wBtnCancel"), Button).mClick()
                        End Sub)
                    lResult = lForm.mShowPhoneCode()
                End Sub)
        Finally
            Log.pSettings.pFolder = Nothing
        End Try

        ' The expected trace: step 1 shown ("True False"), step 2 shown ("False True"), first box
        ' focused, the failure message, then dialog still visible with the file unchanged.
        Assert.Equal({"True False", "False True", "True", ValteVio.Language.BRIGHT_LICENCE_SETPHONECODE_FAILED, "True True"}, lSeen)
        ' Cancelling after a refused code gives NOKEY. Cancelling straight away at step 1 gives
        ' NOCHANGE, as the last test shows.
        Assert.Equal(NTemplates.PhoneCode.EResult.NOKEY, lResult)
        ' The engine knew the code of step 1 as the one it had just made.
        Dim lLog As CyleVo.NModels.File = Log.mRead(Path.Combine(Path.GetDirectoryName(lFile), String.Format("{0:yyyyMMdd}", Date.Now) & ".xml"))
        Assert.Contains(lLog.pItems, Function(i) i.pMessage.Contains("is hetzelfde als de gegenereerde code"))
        mAssertNoLicence()
    End Sub

    <Fact>
    Public Sub mShowPhoneCode_CancelledAtStep1_NoChange()
        mNewLicenceFile()
        Dim lResult As NTemplates.PhoneCode.EResult
        FormsTests.mRunUi(
            Sub()
                Dim lForm As FirstForm = Handler.mGetForm(Of FirstForm)()
                lForm.Show()
                ' Cancel is pressed as soon as the dialog shows, before any code is checked.
                mWhenShown(Of NTemplates.PhoneCode)(Sub(iDialog) CType(mFind(iDialog, "wBtnCancel"), Button).mClick())
                lResult = lForm.mShowPhoneCode()
            End Sub)

        Assert.Equal(NTemplates.PhoneCode.EResult.NOCHANGE, lResult)
    End Sub

End Class
