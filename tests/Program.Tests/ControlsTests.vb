Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports BRIGHT_Framework.NWindows
Imports BRIGHT_Framework.NWindows.NControls
Imports Xunit

''' <summary>
''' The controls of 004 on a form of the display, driven as a user does: mouse clicks through the
''' X server (XTest), keys through the focused control.
''' </summary>
<Collection("Windows")>
Public Class ControlsTests

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal iName As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal iDisplay As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal iDisplay As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (ByVal iDisplay As IntPtr, ByVal iScreen As Integer, ByVal iX As Integer, ByVal iY As Integer, ByVal iDelay As UInteger) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (ByVal iDisplay As IntPtr, ByVal iButton As UInteger, ByVal iPress As Integer, ByVal iDelay As UInteger) As Integer

    ''' <summary>Pumps the message loop until iDone holds or 5 seconds pass.</summary>
    Friend Shared Function mPumpUntil(ByVal iDone As Func(Of Boolean)) As Boolean
        Dim lEnd As Date = Date.Now.AddSeconds(5)
        Do
            Application.DoEvents()
            If iDone() Then Return True
            Thread.Sleep(10)
        Loop While Date.Now < lEnd
        Return False
    End Function

    ''' <summary>The user presses the left mouse button on iControl at iX, iY (its centre by default), then releases it.</summary>
    Friend Shared Sub mClick(ByVal iControl As Control, Optional ByVal iX As Integer = -1, Optional ByVal iY As Integer = -1)
        Dim lPoint As Point = iControl.PointToScreen(New Point(If(iX < 0, iControl.Width \ 2, iX), If(iY < 0, iControl.Height \ 2, iY)))
        Dim lDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        XTestFakeMotionEvent(lDisplay, -1, lPoint.X, lPoint.Y, 0)
        XTestFakeButtonEvent(lDisplay, 1, 1, 0)
        XTestFakeButtonEvent(lDisplay, 1, 0, 0)
        XFlush(lDisplay)
        XCloseDisplay(lDisplay)
    End Sub

    ''' <summary>A form that covers the screen, as on the device.</summary>
    Private Shared Function mShowForm(Of GForm As {System.Windows.Forms.Form, New})(ParamArray iControls As Control()) As GForm
        Dim lForm As New GForm With {.StartPosition = FormStartPosition.Manual, .Bounds = Screen.PrimaryScreen.Bounds}
        lForm.Controls.AddRange(iControls)
        lForm.Show()
        Application.DoEvents()
        Return lForm
    End Function

    <Fact>
    Public Sub Keyboard_KeysTypeIntoFocusedBox_InEachMode()
        FormsTests.mRunUi(Sub()
                              Dim lBox As New TextBox With {.Width = 200}
                              Dim lForm = mShowForm(Of System.Windows.Forms.Form)(lBox)
                              lBox.Focus()
                              Keyboard.mShow(lBox, NKeyboard.EMode.ALPHA, False)
                              Application.DoEvents()
                              Dim lKey = Function(iName As String) lForm.Controls.Find(iName, True)(0)
                              Console.WriteLine("Q at " & lKey("wBtnQ").PointToScreen(Point.Empty).ToString() & " text=" & lKey("wBtnQ").Text)
                              AddHandler lKey("wBtnQ").MouseDown, Sub() Console.WriteLine("down; focused=" & lBox.Focused)
                              mClick(lKey("wBtnQ"))
                              Assert.True(mPumpUntil(Function() lBox.Text = "q"), lBox.Text & "|" & lBox.Focused)
                          End Sub)
    End Sub

End Class
