Imports System.Threading
Imports System.Windows.Forms
Imports BRIGHT_Framework.NWindows.NForms
Imports Xunit

''' <summary>Window tests share one display and Application.Exit, so they never run side by side.</summary>
<CollectionDefinition("Windows", DisableParallelization:=True)>
Public Class WindowsCollection
End Class

''' <summary>
''' Two empty form types let Handler.mGetForm(Of T) hand out two distinct forms for the navigation
''' tests.
''' </summary>
Public Class FirstForm
    Inherits BRIGHT_Framework.NWindows.NForms.Form
End Class

Public Class SecondForm
    Inherits BRIGHT_Framework.NWindows.NForms.Form
End Class

<Collection("Windows")>
Public Class FormsTests

    ''' <summary>Runs iBody on an STA thread of its own (needs DISPLAY); its forms are disposed afterwards.</summary>
    Friend Shared Sub mRunUi(ByVal iBody As Action)
        ' An exception on the UI thread is caught there and rethrown on the calling thread as the
        ' inner exception.
        Dim lError As Exception = Nothing
        Dim lThread As New Thread(Sub()
                                      Try
                                          iBody()
                                      Catch ex As Exception
                                          lError = ex
                                      Finally
                                          ' ToList copies OpenForms first, since disposing a form
                                          ' removes it from the collection being walked.
                                          For Each lForm As System.Windows.Forms.Form In Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                                              lForm.Dispose()
                                          Next
                                      End Try
                                  End Sub)
        ' WinForms needs a single-threaded apartment.
        lThread.SetApartmentState(ApartmentState.STA)
        lThread.Start()
        ' The body gets 60 s; a longer run counts as hung.
        If Not lThread.Join(60000) Then
            ' A hung UI thread (e.g. a dialog left open) is ended, so it can't block the next tests.
            lThread.Abort()
            ' The short Join gives the aborted thread time to unwind and dispose its forms.
            lThread.Join(5000)
            Throw New TimeoutException("UI thread hung", lError)
        End If
        ' Wrapping keeps the UI thread's exception and stack as the inner exception of the test's
        ' failure.
        If lError IsNot Nothing Then Throw New Exception("UI thread failed", lError)
    End Sub

    Private Shared Function mFind(ByVal iForm As System.Windows.Forms.Form, ByVal iName As String) As Control
        ' Find searches nested controls too; index 0 throws if no control has that name.
        Return iForm.Controls.Find(iName, True)(0)
    End Function

    ''' <summary>Runs iStep inside the next message loop (e.g. a modal dialog's), once.</summary>
    Private Shared Sub mLater(ByVal iStep As Action)
        ' A Forms timer ticks on the thread's message loop, so iStep runs inside whatever loop is
        ' pumping then, including a modal dialog's.
        Dim lTimer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler lTimer.Tick, Sub()
                                    ' The timer stops before iStep runs, so a step that opens its
                                    ' own message loop is not entered a second time.
                                    lTimer.Stop()
                                    iStep()
                                End Sub
        lTimer.Start()
    End Sub

    <Fact>
    Public Sub Form_mGoToAndBack_HeaderFooter_WaitOverForm()
        mRunUi(Sub()
                   Dim lFirst As FirstForm = Handler.mGetForm(Of FirstForm)()
                   lFirst.pHeaderVisible = True
                   lFirst.pHeaderTitle = "First"
                   lFirst.pFooterVisible = True
                   lFirst.Show()
                   ' DoEvents lets the shown form lay out before its panels are checked.
                   Handler.DoEvents()
                   Assert.True(mFind(lFirst, "wPnlHeader").Visible)
                   Assert.Equal("First", mFind(lFirst, "wLblHeaderTitle").Text)
                   Assert.True(mFind(lFirst, "wPnlFooter").Visible)

                   ' mGoTo shows the target, hides the current form and records it as the target's
                   ' pPrevious.
                   Dim lSecond As SecondForm = lFirst.mGoTo(Of SecondForm)()
                   Assert.Same(lSecond, Handler.mGetForm(Of SecondForm)())
                   Assert.True(lSecond.Visible)
                   Assert.False(lFirst.Visible)
                   Assert.Same(lFirst, lSecond.pPrevious)
                   ' The second form keeps the default hidden header.
                   Assert.False(mFind(lSecond, "wPnlHeader").Visible)

                   lSecond.mGoTo(lSecond.pPrevious)
                   Assert.True(lFirst.Visible)
                   Assert.False(lSecond.Visible)

                   ' mWaitOn covers the form with the topmost Wait form at the same bounds;
                   ' mWaitOff hides it.
                   Assert.True(lFirst.mWaitOn())
                   Dim lWait As NTemplates.Wait = Handler.mGetForm(Of NTemplates.Wait)()
                   Assert.True(lWait.Visible)
                   Assert.True(lWait.TopMost)
                   Assert.Equal(lFirst.Bounds, lWait.Bounds)
                   Assert.True(lFirst.mWaitOff())
                   Assert.False(lWait.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub mMessage_ShowsTextAndButtonsOfMode_GivesBackButtonPressed()
        mRunUi(Sub()
                   Dim lForm As FirstForm = Handler.mGetForm(Of FirstForm)()
                   lForm.Show()
                   Dim lSeen As String = Nothing
                   ' mMessage blocks in its own loop until answered, so reading the dialog and
                   ' clicking No are queued to run inside that loop.
                   mLater(Sub()
                              Dim lMessage As NTemplates.Message = Handler.mGetForm(Of NTemplates.Message)()
                              lSeen = String.Format("{0}|{1}{2}{3}", mFind(lMessage, "wLblMessage").Text,
                                  mFind(lMessage, "wBtnOk").Visible, mFind(lMessage, "wBtnYes").Visible, mFind(lMessage, "wBtnNo").Visible)
                              CType(mFind(lMessage, "wBtnNo"), BRIGHT_Framework.NWindows.NControls.Button).mClick()
                          End Sub)

                   ' The text is passed with quotes around it, yet the label shows Delete? without
                   ' them; in this mode Ok is hidden and Yes and No are shown.
                   Dim lResult = lForm.mMessage(NTemplates.Message.EMode.CONFIRMATION_SINGLE, """Delete?""", -1, True)

                   Assert.Equal(NTemplates.Message.EResult.NO, lResult)
                   Assert.Equal("Delete?|FalseTrueTrue", lSeen)
                   Assert.False(Handler.mGetForm(Of NTemplates.Message)().Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub mMessage_Timeout_ClosesItWithoutResult()
        mRunUi(Sub()
                   Dim lForm As FirstForm = Handler.mGetForm(Of FirstForm)()
                   lForm.Show()
                   Dim lWatch As Stopwatch = Stopwatch.StartNew()

                   ' The 300 ms timeout closes the dialog by itself and gives NOTSET; the upper
                   ' bound of 20000 ms leaves room for a slow host.
                   Dim lResult = lForm.mMessage(NTemplates.Message.EMode.INFORMATION, "Done", 300, True)

                   Assert.Equal(NTemplates.Message.EResult.NOTSET, lResult)
                   Assert.InRange(lWatch.ElapsedMilliseconds, 300, 20000)
                   Assert.False(Handler.mGetForm(Of NTemplates.Message)().Visible)

                   ' A first Yes of two, then the timeout: not confirmed.
                   mLater(Sub() CType(mFind(Handler.mGetForm(Of NTemplates.Message)(), "wBtnYes"), BRIGHT_Framework.NWindows.NControls.Button).mClick())
                   ' CONFIRMATION_DOUBLE needs two Yes clicks; with only one, the 1500 ms timeout
                   ' ends the dialog unconfirmed.
                   lResult = lForm.mMessage(NTemplates.Message.EMode.CONFIRMATION_DOUBLE, "Delete?", 1500, True)
                   Assert.Equal(NTemplates.Message.EResult.NOTSET, lResult)
               End Sub)
    End Sub

    <Fact>
    Public Sub State_StatesSetFromWorker_CancelRaisesECancel()
        mRunUi(Sub()
                   Dim lForm As FirstForm = Handler.mGetForm(Of FirstForm)()
                   lForm.Show()
                   Dim lState As NTemplates.State = lForm.mGoTo(Of NTemplates.State)()
                   lState.pShowCancel = True
                   Dim lCancelled As Integer = 0
                   AddHandler lState.eCancel, Sub() lCancelled += 1

                   ' The states are set from another thread while the UI thread keeps pumping
                   ' messages until it ends, so any call handed to the UI thread is processed and
                   ' none waits forever.
                   Dim lWorker As New Thread(Sub()
                                                 lState.mSetStateMain("Uploading", 40)
                                                 lState.mSetStateSub("File 2 of 5", 60)
                                             End Sub)
                   lWorker.Start()
                   While lWorker.IsAlive
                       Handler.DoEvents()
                   End While
                   Assert.Equal("Uploading", mFind(lState, "wLblStateMain").Text)
                   Assert.Equal(40, CType(mFind(lState, "wPgbStateMain"), ProgressBar).Value)
                   Assert.Equal("File 2 of 5", mFind(lState, "wLblStateSub").Text)
                   Assert.Equal(60, CType(mFind(lState, "wPgbStateSub"), ProgressBar).Value)
                   ' Setting a sub state also shows the sub panel.
                   Assert.True(mFind(lState, "wPnlStateSub").Visible)

                   ' A cancel click raises eCancel exactly once and hides the State form.
                   CType(mFind(lState, "wBtnNavigationCancel"), System.Windows.Forms.Button).PerformClick()

                   Assert.Equal(1, lCancelled)
                   Assert.False(lState.Visible)
               End Sub)
    End Sub

End Class
