Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports BRIGHT_Framework.NControls.NBase.NModels
Imports BRIGHT_Framework.NImages
Imports BRIGHT_Framework.NWindows
Imports BRIGHT_Framework.NWindows.NControls
Imports Xunit

''' <summary>
''' An empty subclass of the NForms.NTemplates.Base template, so mShowForm can be given a concrete
''' template type that has the parameterless constructor its New constraint needs.
''' </summary>
Public Class ControlsForm
    Inherits NForms.NTemplates.Base
End Class

''' <summary>
''' A plain record that the grid and choice tests hand to the controls, each instance compared by
''' reference in the asserts.
''' </summary>
Public Class ControlsRecord
    Public Property pId As Integer
    Public Property pHotkey As String
    Public Property pCode As String
    Public Property pDescription As String
    Public Sub New(ByVal iId As Integer, ByVal iHotkey As String, ByVal iDescription As String)
        ' pCode is derived from the id, so record 2 gets code "C2", while the hotkey is passed in
        ' separately.
        pId = iId : pHotkey = iHotkey : pCode = "C" & iId : pDescription = iDescription
    End Sub
End Class

''' <summary>
''' The controls of 004 on a form of the display, driven as a user does: the mouse and the keys
''' through the X server (XTest), the keys going to the focused control.
''' </summary>
<Collection("Windows")>
Public Class ControlsTests

    ''' <summary>
    ''' Xlib and XTest entry points are bound by library file name, so these tests need both
    ''' libraries and a reachable X display.
    ''' </summary>
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal iName As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal iDisplay As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal iDisplay As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (ByVal iDisplay As IntPtr, ByVal iScreen As Integer, ByVal iX As Integer, ByVal iY As Integer, ByVal iDelay As UInteger) As Integer
    ''' <summary>
    ''' A keysym is an unsigned long in Xlib, pointer-sized on 64-bit Linux, hence IntPtr;
    ''' XKeysymToKeycode returns 0 when the keysym has no key in the current mapping.
    ''' </summary>
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal iDisplay As IntPtr, ByVal iKeysym As IntPtr) As Byte
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (ByVal iDisplay As IntPtr, ByVal iKeycode As UInteger, ByVal iPress As Integer, ByVal iDelay As UInteger) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (ByVal iDisplay As IntPtr, ByVal iButton As UInteger, ByVal iPress As Integer, ByVal iDelay As UInteger) As Integer

    ''' <summary>Pumps the message loop until iDone holds or iMilliseconds pass.</summary>
    Friend Shared Function mPumpUntil(ByVal iDone As Func(Of Boolean), Optional ByVal iMilliseconds As Integer = 5000) As Boolean
        ' The deadline is fixed once. Because Do...Loop While tests at the end, DoEvents and iDone
        ' run at least once even with iMilliseconds 0.
        Dim lEnd As Date = Date.Now.AddMilliseconds(iMilliseconds)
        Do
            ' X input arrives asynchronously, so queued messages must be dispatched here, on the
            ' UI thread, before the condition can see their effect.
            Application.DoEvents()
            If iDone() Then Return True
            ' A 10 ms pause between polls; with the default 5000 ms that is at most about 500
            ' passes. Callers such as mPumpUntil(Function() False, 300) use the False result as a
            ' plain pumping delay.
            Thread.Sleep(10)
        Loop While Date.Now < lEnd
        Return False
    End Function

    ''' <summary>The user's mouse: to a screen point, then button iButton pressed (1) or released (0).</summary>
    Friend Shared Sub mMouse(ByVal iPoint As Point, Optional ByVal iButton As UInteger = 0, Optional ByVal iPress As Integer = 0)
        ' Each call opens its own connection to the default display (a null name uses $DISPLAY)
        ' and closes it at the end, so calls share no connection state.
        Dim lDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' Screen -1 means the current screen; the point is in absolute screen pixels and a delay
        ' of 0 sends it at once.
        XTestFakeMotionEvent(lDisplay, -1, iPoint.X, iPoint.Y, 0)
        ' With the default button 0 only the pointer moves. Button 1 is the left button, and 4 is
        ' the wheel-up button in X.
        If iButton > 0 Then XTestFakeButtonEvent(lDisplay, iButton, iPress, 0)
        ' XFlush pushes the buffered requests to the server before closing; the events still reach
        ' the form later, which is why callers pump and poll afterwards.
        XFlush(lDisplay)
        XCloseDisplay(lDisplay)
    End Sub

    ''' <summary>The user's keys, by X keysym: a digit or letter is its character, Enter &amp;HFF0D.</summary>
    Friend Shared Sub mKeys(ParamArray iKeysyms As Integer())
        Dim lDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' Each keysym is pressed and released before the next. A Latin-1 character's keysym equals
        ' its code, so Asc("2") types "2", and the lowercase letter's keysym is used for letters.
        For Each lKeysym As Integer In iKeysyms
            XTestFakeKeyEvent(lDisplay, XKeysymToKeycode(lDisplay, New IntPtr(lKeysym)), 1, 0)
            XTestFakeKeyEvent(lDisplay, XKeysymToKeycode(lDisplay, New IntPtr(lKeysym)), 0, 0)
        Next
        XFlush(lDisplay)
        XCloseDisplay(lDisplay)
    End Sub

    ''' <summary>A left click on iControl at iX, iY (its centre by default).</summary>
    Friend Shared Sub mClick(ByVal iControl As Control, Optional ByVal iX As Integer = -1, Optional ByVal iY As Integer = -1)
        ' A negative coordinate means the centre, by integer division: a 100 x 60 button is
        ' clicked at its (50, 30). PointToScreen needs the control to be on a shown form.
        Dim lPoint As Point = iControl.PointToScreen(New Point(If(iX < 0, iControl.Width \ 2, iX), If(iY < 0, iControl.Height \ 2, iY)))
        ' A press and a release at the same point, with nothing between them, make one left click.
        mMouse(lPoint, 1, 1)
        mMouse(lPoint, 1, 0)
    End Sub

    ''' <summary>What the display shows of iControl.</summary>
    Friend Shared Function mShot(ByVal iControl As Control) As Bitmap
        ' The bitmap has the control's size and is filled from the live screen at the control's
        ' position, so the shot shows whatever is drawn there at that moment.
        Dim lBitmap As New Bitmap(iControl.Width, iControl.Height)
        Using lGraphics As Graphics = Graphics.FromImage(lBitmap)
            lGraphics.CopyFromScreen(iControl.PointToScreen(Point.Empty), Point.Empty, lBitmap.Size)
        End Using
        Return lBitmap
    End Function

    ''' <summary>A form without border that covers the screen, as on the device.</summary>
    Friend Shared Function mShowForm(Of GForm As {System.Windows.Forms.Form, New})(ParamArray iControls As Control()) As GForm
        ' Manual start position keeps the Bounds set here when the form is shown. With no border,
        ' Width equals the primary screen's width.
        Dim lForm As New GForm With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .Bounds = Screen.PrimaryScreen.Bounds}
        lForm.Controls.AddRange(iControls)
        lForm.Show()
        ' One pass of the message loop lets the newly shown form and its controls process their
        ' first pending messages before the test uses them.
        Application.DoEvents()
        Return lForm
    End Function

    <Fact>
    Public Sub Keyboard_KeysTypeIntoFocusedBox_InEachMode()
        FormsTests.mRunUi(Sub()
                              Dim lBox As New TextBox With {.Width = 200}
                              Dim lForm = mShowForm(Of System.Windows.Forms.Form)(lBox)
                              lBox.Focus()
                              ' The lookup searches all descendants and takes the first match, so
                              ' each keyboard key must be reachable from lForm by name. An unknown
                              ' name indexes an empty array and throws.
                              Dim lKey = Function(iName As String) lForm.Controls.Find(iName, True)(0)
                              ' Clicks one keyboard key and waits until the box holds the whole
                              ' expected text. The failure message gives the key and the text
                              ' actually there.
                              Dim lPress = Sub(iKey As String, iText As String)
                                               mClick(lKey(iKey))
                                               Assert.True(mPumpUntil(Function() lBox.Text = iText), iKey & ": " & lBox.Text)
                                           End Sub

                              ' The trace in ALPHA mode: Q gives "q"; after Shift, W gives "qW";
                              ' Shift again, then 123 switches the layout so the E key gives "3";
                              ' the spacebar appends " " and backspace removes it again.
                              Keyboard.mShow(lBox, NKeyboard.EMode.ALPHA, False)
                              lPress("wBtnQ", "q")
                              mClick(lKey("wBtnShift"))
                              lPress("wBtnW", "qW")
                              mClick(lKey("wBtnShift"))
                              mClick(lKey("wBtn123"))
                              lPress("wBtnE", "qW3")
                              lPress("wBtnSpacebar", "qW3 ")
                              lPress("wBtnBackspace", "qW3")
                              Keyboard.mHide()
                              ' After mHide, the keyboard that mInstance returns is no longer
                              ' visible.
                              Assert.False(Keyboard.mInstance().Visible)

                              ' Closing the form disposes the keyboard on it; the next form gets a new one.
                              lForm.Dispose()
                              ' A fresh box and form, so the keyboard is asked for again on a form
                              ' that has not yet shown one.
                              lBox = New TextBox With {.Width = 200}
                              lForm = mShowForm(Of System.Windows.Forms.Form)(lBox)
                              lBox.Focus()
                              ' In NUMERIC mode, with True as the third argument, the key named
                              ' wBtnR types "$".
                              Keyboard.mShow(lBox, NKeyboard.EMode.NUMERIC, True)
                              lPress("wBtnR", "$")
                          End Sub)
    End Sub

    <Fact>
    Public Sub Button_PaintsGradientAndText_ClickAndEnterRaiseClickOnUiThreadBehindWait()
        FormsTests.mRunUi(Sub()
                              ' Bounds of 100 x 60 fix the pixel positions sampled below: x 50 is
                              ' the horizontal centre.
                              Dim lButton As New NControls.Button With {.pText = "Go", .pImage = Images.EImages.CHECK, .Bounds = New Rectangle(10, 10, 100, 60)}
                              Dim lForm = mShowForm(Of ControlsForm)(lButton)
                              Dim lSeen As New List(Of String)
                              ' Each click records two flags as one string: whether the handler
                              ' ran off the UI thread, and whether the Wait form was shown then.
                              ' "FalseTrue" means on the UI thread with Wait visible.
                              AddHandler lButton.Click, Sub() lSeen.Add(String.Format("{0}{1}", lForm.InvokeRequired, NForms.Handler.mGetForm(Of NForms.NTemplates.Wait)().Visible))

                              Using lShot As Bitmap = mShot(lButton)
                                  ' Red at row 3 must exceed red at row 40, so the face gets
                                  ' darker from the top down.
                                  Assert.True(lShot.GetPixel(50, 3).R > lShot.GetPixel(50, 40).R, "gradient")
                                  ' Looks in the block x 40..59, y 44..57 (Range(40, 20) and
                                  ' Range(44, 14)) for at least one pixel with red below 100,
                                  ' taken as drawn text.
                                  Assert.Contains(Enumerable.Range(40, 20).SelectMany(Function(x) Enumerable.Range(44, 14).Select(Function(y) lShot.GetPixel(x, y).R)), Function(r) r < 100)
                              End Using

                              mClick(lButton)
                              Assert.True(mPumpUntil(Function() lSeen.Count = 1), "click")
                              ' The button must hold focus so that the Enter keysym sent to the
                              ' focused control reaches it.
                              lButton.Focus()
                              mKeys(&HFF0D)
                              Assert.True(mPumpUntil(Function() lSeen.Count = 2), "enter")
                              ' The click and Enter both went through the same path: UI thread,
                              ' with the Wait form up.
                              Assert.Equal({"FalseTrue", "FalseTrue"}, lSeen)
                              ' Once the handlers are done, the Wait form is hidden again.
                              Assert.False(NForms.Handler.mGetForm(Of NForms.NTemplates.Wait)().Visible)
                          End Sub)
    End Sub

    <Fact>
    Public Sub ImageLabelPanelCheckbox_ShowWhatTheyAreGiven()
        FormsTests.mRunUi(Sub()
                              Dim lPanel As New NControls.Panel With {.Top = 450}
                              Dim lImage As New NControls.Image With {.Bounds = New Rectangle(10, 300, 50, 50), .pImage = Images.EImages.CHECK}
                              Dim lLabel As New NControls.Label With {.Bounds = New Rectangle(300, 10, 200, 40), .pBorderColorRegular = Color.Blue}
                              Dim lCheckbox As New NControls.Checkbox With {.Bounds = New Rectangle(10, 400, 200, 30), .pLabel = "Paid"}
                              Dim lForm = mShowForm(Of ControlsForm)(lPanel, lImage, lLabel, lCheckbox)

                              ' Sizes are given as strings: "50%" is half the parent's width and
                              ' "120" is pixels. On a 1024-wide form the panel becomes 512 x 120.
                              lPanel.pWidth = "50%"
                              lPanel.pHeight = "120"
                              Assert.Equal(New System.Drawing.Size(lForm.Width \ 2, 120), lPanel.Size)

                              lLabel.Text = "Cow"
                              Using lShot As Bitmap = mShot(lLabel)
                                  ' The corner pixel (0, 0) must be exactly the regular border
                                  ' colour.
                                  Assert.Equal(Color.Blue.ToArgb(), lShot.GetPixel(0, 0).ToArgb())
                                  ' Searches x 1..60, y 5..34 of the label for a dark pixel of the
                                  ' text "Cow".
                                  Assert.Contains(Enumerable.Range(1, 60).SelectMany(Function(x) Enumerable.Range(5, 30).Select(Function(y) lShot.GetPixel(x, y).R)), Function(r) r < 100)
                              End Using

                              ' The image takes the form's back colour only once drawn, so the
                              ' check polls instead of reading it once.
                              Assert.True(mPumpUntil(Function() lImage.BackColor = lForm.BackColor), "the image is drawn on its parent's colour")

                              ' The checkbox lays itself out over the parent's width when painted.
                              Assert.True(mPumpUntil(Function() lCheckbox.Width = lForm.ClientSize.Width - 6), "layout")
                              ' The click lands at (8, 8), near the checkbox's left edge, instead
                              ' of at the default centre.
                              mClick(lCheckbox, 8, 8)
                              Assert.True(mPumpUntil(Function() lCheckbox.pValue), "checked")
                          End Sub)
    End Sub

    Private Shared Function mRecords() As List(Of ControlsRecord)
        ' Ids 1..3 with hotkeys "1".."3" and codes "C1".."C3"; index 1 ("Pig") has hotkey "2" and
        ' index 2 is "Hen".
        Return New List(Of ControlsRecord) From {New ControlsRecord(1, "1", "Cow"), New ControlsRecord(2, "2", "Pig"), New ControlsRecord(3, "3", "Hen")}
    End Function

    <Fact>
    Public Sub Grid_DoubleClickEnterAndSingleSelectMove_RaiseESelect()
        FormsTests.mRunUi(Sub()
                              Dim lRecords = mRecords()
                              Dim lGrid As New Grid With {.Bounds = New Rectangle(10, 10, 400, 200)}
                              Dim lForm = mShowForm(Of ControlsForm)(lGrid)
                              lGrid.pDataSource = lRecords
                              Dim lSelects As Integer = 0
                              AddHandler lGrid.eSelect, Sub() lSelects += 1

                              ' The bounds of row 1, column 0. Clicking 5 px left of that cell, 3
                              ' px below its top, hits row 1 outside its first cell.
                              Dim lCell As Rectangle = lGrid.GetCellBounds(1, 0)
                              mClick(lGrid, lCell.X - 5, lCell.Y + 3)
                              ' A second click at once after the first is read as a double click,
                              ' which must raise eSelect exactly once.
                              mClick(lGrid, lCell.X - 5, lCell.Y + 3)
                              Assert.True(mPumpUntil(Function() lSelects = 1), "double click")
                              lGrid.Focus()
                              ' Enter on the focused grid raises a second eSelect, and pSelected
                              ' is then the very object of row 1.
                              mKeys(&HFF0D)
                              Assert.True(mPumpUntil(Function() lSelects = 2), "enter")
                              Assert.Same(lRecords(1), lGrid.pSelected)
                              ' With single select on, just moving the current cell to row 2
                              ' raises eSelect and selects "Hen", with no click or key.
                              lGrid.pEnableSingleSelect = True
                              lGrid.CurrentCell = New DataGridCell(2, 0)
                              Assert.True(mPumpUntil(Function() lSelects = 3), "move")
                              Assert.Same(lRecords(2), lGrid.pSelected)
                          End Sub)
    End Sub

    <Fact>
    Public Sub Choice_HotkeyUnknownCodeAndListForm()
        FormsTests.mRunUi(Sub()
                              Dim lRecords = mRecords()
                              Dim lChoice As New Choice With {.Bounds = New Rectangle(3, 10, 234, 45), .pTitle = "Animal"}
                              ' The four ControlsRecord property names the choice reads from each
                              ' record it is filled with.
                              lChoice.mSet(Of ControlsRecord)("pId", "pHotkey", "pCode", "pDescription")
                              lChoice.mFill(lRecords)
                              Dim lForm = mShowForm(Of ControlsForm)(lChoice)
                              Dim lChanged As Integer = 0
                              AddHandler lChoice.eChanged, Sub() lChanged += 1
                              ' The first text box inside the choice is the field that receives
                              ' the typed code.
                              Dim lField As TextBox = lChoice.Controls.OfType(Of TextBox)().First()
                              ' The user reads each message shown and taps its OK.
                              Dim lMessages As New List(Of String)
                              ' A Windows Forms timer ticks on the UI thread whenever messages are
                              ' pumped, so it can close messages shown while the test waits.
                              Dim lTimer As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                              AddHandler lTimer.Tick, Sub()
                                                          Dim lMessage = Application.OpenForms.OfType(Of NForms.NTemplates.Message)().FirstOrDefault()
                                                          ' Ticks with no visible message do nothing, so each
                                                          ' message shown is read and acknowledged once.
                                                          If lMessage Is Nothing OrElse Not lMessage.Visible Then Exit Sub
                                                          lMessages.Add(lMessage.Controls.Find("wLblMessage", True)(0).Text)
                                                          CType(lMessage.Controls.Find("wBtnOk", True)(0), NControls.Button).mClick(False)
                                                      End Sub

                              lChoice.mFocus()
                              Assert.True(mPumpUntil(Function() lField.Focused), "focus")
                              ' "2" then Enter matches "Pig" by its hotkey, giving one eChanged.
                              ' The failure text lists any messages that appeared instead.
                              mKeys(Asc("2"), &HFF0D)
                              Assert.True(mPumpUntil(Function() lChanged = 1), String.Join("|", lMessages))
                              Assert.Same(lRecords(1), lChoice.pValue)

                              lChoice.mFocus()
                              Assert.True(mPumpUntil(Function() lField.Focused), "focus")
                              ' "9" matches no record, so the invalid-code message appears and is
                              ' closed by the timer. lForm.Visible confirms control is back on the
                              ' form, and the value stays "Pig".
                              mKeys(Asc("9"), &HFF0D)
                              Assert.True(mPumpUntil(Function() lMessages.Count = 1 AndAlso lForm.Visible), "message: " & String.Join("|", lMessages))
                              Assert.Equal(ValteVio.Language.CONTROL_CHOICELIST_INVALIDCODE, lMessages(0))
                              Assert.Same(lRecords(1), lChoice.pValue)

                              ' The choice's first button opens the list form, which is polled for
                              ' because it appears asynchronously.
                              mClick(lChoice.Controls.OfType(Of NControls.Button)().First())
                              Dim lList As NChoice.Form = Nothing
                              Assert.True(mPumpUntil(Function()
                                                         lList = Application.OpenForms.OfType(Of NChoice.Form)().FirstOrDefault()
                                                         Return lList IsNot Nothing AndAlso lList.Visible
                                                     End Function), "list: " & String.Join("|", lMessages))
                              Dim lGrid = CType(lList.Controls.Find("wDgrOverview", True)(0), Grid)
                              Dim lCell As Rectangle = lGrid.GetCellBounds(2, 0)
                              ' Clicking 5 px inside row 2's first cell makes row 2 current.
                              ' wBtnSelect then picks "Hen" and raises the second eChanged.
                              mClick(lGrid, lCell.X + 5, lCell.Y + 3)
                              Assert.True(mPumpUntil(Function() lGrid.CurrentRowIndex = 2), "row")
                              mClick(lList.Controls.Find("wBtnSelect", True)(0))
                              Assert.True(mPumpUntil(Function() lChanged = 2 AndAlso lForm.Visible), "picked")
                              Assert.Same(lRecords(2), lChoice.pValue)
                          End Sub)
    End Sub

    <Fact>
    Public Sub MouseFilter_RaisesTheProgramsMouseEvents_MovedPast10Pixels()
        FormsTests.mRunUi(Sub()
                              Dim lForm = mShowForm(Of System.Windows.Forms.Form)()
                              Dim lSeen As New List(Of String)
                              ' The filter is one shared instance that outlives the test, so every
                              ' handler added here is removed in Finally.
                              Dim lFilter As NBasic.NEvent.Filter = NBasic.NEvent.Instance.pFilter
                              Dim lDown = Sub(s As Object, e As NBasic.NEvent.MouseEventArgs) lSeen.Add("down " & e.mIsMoved())
                              Dim lMove = Sub(s As Object, e As NBasic.NEvent.MouseEventArgs) lSeen.Add("move " & e.mIsMoved())
                              Dim lUp = Sub(s As Object, e As NBasic.NEvent.MouseEventArgs) lSeen.Add("up " & e.mIsMoved())
                              Dim lWheel = Sub(s As Object, e As NBasic.NEvent.MouseEventArgs) lSeen.Add("wheel " & e.pDelta)
                              AddHandler lFilter.MouseDown, lDown
                              AddHandler lFilter.MouseMove, lMove
                              AddHandler lFilter.MouseUp, lUp
                              AddHandler lFilter.MouseWheel, lWheel
                              Try
                                  ' Placing the pointer at (100, 100) and waiting for any event
                                  ' shows the filter is live. The list is then cleared before the
                                  ' measured steps.
                                  mMouse(New Point(90, 100))
                                  mMouse(New Point(100, 100))
                                  Assert.True(mPumpUntil(Function() lSeen.Count > 0))
                                  lSeen.Clear()
                                  ' Each step is (x, button, press): left press at 100, move to
                                  ' 108, move to 120, left release at 120, wheel-up press at 120.
                                  ' Each step waits for at least one new event.
                                  For Each lStep In {Tuple.Create(100, 1UI, 1), Tuple.Create(108, 0UI, 0), Tuple.Create(120, 0UI, 0), Tuple.Create(120, 1UI, 0), Tuple.Create(120, 4UI, 1)}
                                      Dim lCount As Integer = lSeen.Count
                                      mMouse(New Point(lStep.Item1, 100), lStep.Item2, lStep.Item3)
                                      Assert.True(mPumpUntil(Function() lSeen.Count > lCount), String.Join("|", lSeen))
                                  Next
                                  ' Releases button 4 so the wheel button is not left pressed; no
                                  ' event is awaited.
                                  mMouse(New Point(120, 100), 4, 0)
                                  ' Mono adds moves of its own at a press and a release.
                                  Dim lEvents As List(Of String) = lSeen.Skip(lSeen.IndexOf("down False")).ToList()
                                  ' A move to 108 (8 px) is within the threshold and one to 120
                                  ' (20 px) is past it, so the release reports moved. The wheel
                                  ' press gives delta 120.
                                  Assert.Equal("down False|up True|wheel 120", String.Join("|", lEvents.Where(Function(e) Not e.StartsWith("move"))))
                                  ' Among moves before the release, the distinct values must
                                  ' appear in this order: first unmoved, then moved.
                                  Assert.Equal("move False|move True", String.Join("|", lEvents.Take(lEvents.IndexOf("up True")).Where(Function(e) e.StartsWith("move")).Distinct()))
                              Finally
                                  RemoveHandler lFilter.MouseDown, lDown
                                  RemoveHandler lFilter.MouseMove, lMove
                                  RemoveHandler lFilter.MouseUp, lUp
                                  RemoveHandler lFilter.MouseWheel, lWheel
                              End Try
                          End Sub)
    End Sub

    <Fact>
    Public Sub Unit_InPixelsOrPercent_GivesItsSizeInAParent()
        ' A pixel unit ignores the parent's size; 25 % of 320 is 80.
        Assert.Equal(12, Unit.mPixel(12).mGet(320))
        Assert.Equal(80, Unit.mPercentage(25).mGet(320))
        Dim lLeft As Unit = Unit.mPixel(12)
        ' Adding 8 gives 20, and the next line shows lLeft is still 12, so + returns a new value.
        Assert.Equal(20, (lLeft + 8D).mGet(320))
        Assert.Equal(12, lLeft.mGet(320))
        ' Pixel 12 plus 8 % still gives 12 in a 320 parent, not 12 + 25.6.
        Assert.Equal(12, (Unit.mPixel(12) + Unit.mPercentage(8)).mGet(320))
        ' A height of Nothing becomes 0.
        Assert.Equal(New SizeF(30, 0), New BRIGHT_Framework.NControls.NBase.NModels.Size(30, Nothing).pSizeF)
        ' 2.5 becomes 2 and 3.5 becomes 4: halves go to the even neighbour.
        Assert.Equal(New Point(2, 4), New Position(2.5D, 3.5D).pPoint)
    End Sub

    <Fact>
    Public Sub Images_EachMemberGivesItsImage()
        Assert.Null(Images.mGet(Images.EImages.NOTSET))
        ' Every enum member except NOTSET must yield a bitmap; each one is disposed right after
        ' the check.
        For Each lImage As Images.EImages In [Enum].GetValues(GetType(Images.EImages))
            If lImage = Images.EImages.NOTSET Then Continue For
            Using lBitmap As Bitmap = Images.mGet(lImage)
                Assert.True(lBitmap IsNot Nothing, lImage.ToString())
            End Using
        Next
    End Sub

End Class
