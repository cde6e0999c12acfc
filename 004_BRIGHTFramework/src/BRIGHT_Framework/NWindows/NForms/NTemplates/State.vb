' A WinForms progress form template shows a main status line with a progress bar and an optional
' sub status line with its own bar beneath it. Both setters can be called from any thread: they
' marshal themselves onto the UI thread through Invoke, then pump messages so the form repaints
' during long work. The Cancel and Close buttons raise their matching event and then close the
' form. Button texts come from the Language strings at init, and the navigation panel shows only
' while a button is visible.
Imports BRIGHT_Framework.NWindows.NForms

Imports CyleVo

Imports CyleVo.NEnums

Imports ValteVio

Namespace BRIGHT_Framework.NWindows.NForms.NTemplates
    Public Class State
        Inherits Base

#Region " Delegates "
        ''' <summary>
        ''' Signature shared by both state setters, so either can re-invoke itself through Invoke.
        ''' </summary>
        Public Delegate Sub dSetState(ByVal iDescription As String, ByVal iPercentage As Decimal)
        Public Delegate Sub eCancelEventHandler()
        Public Delegate Sub eCloseEventHandler()
        Public Event eCancel As eCancelEventHandler
        Public Event eClose As eCloseEventHandler
#End Region

#Region " OnEvents (Overrides) "
        Protected Overrides Sub mOnInit()
            mInitTranslation()

            MyBase.mOnInit()
        End Sub

        ''' <summary>
        ''' The event is raised before Close, so handlers run while the form is still open.
        ''' </summary>
        Private Sub hOnNavigationCancel() Handles wBtnNavigationCancel.Click
            RaiseEvent eCancel()

            Me.Close()
        End Sub

        Private Sub hOnNavigationClose() Handles wBtnNavigationClose.Click
            RaiseEvent eClose()

            Me.Close()
        End Sub
#End Region

#Region " mSetState "
        Public Sub mSetStateMain(ByVal iDescription As String, ByVal iPercentage As Decimal)
            Try
                'do makesure we can call this method from another thread
                If Me.wPnlStateMain.InvokeRequired Then
                    ' Off the UI thread, the same method is queued on the panel's thread with the
                    ' same arguments, and the Else branch then runs there.
                    Dim wDelegate As dSetState = AddressOf Me.mSetStateMain
                    Me.wPnlStateMain.Invoke(wDelegate, New Object() {iDescription, iPercentage})
                Else
                    ' Setting the main state always hides the sub panel, so any earlier sub
                    ' progress is cleared.
                    Me.wPnlStateMain.Visible = True

                    Me.wPnlStateSub.Visible = False

                    Me.wLblStateMain.Text = iDescription

                    ' CInt rounds half to even, so 42.5 gives 42 and 43.5 gives 44; a value
                    ' outside the bar's range throws and ends in the generic Catch.
                    Me.wPgbStateMain.Value = CInt(iPercentage)

                    ' Pumps pending messages so the new text and value paint while the caller
                    ' keeps working.
                    Handler.DoEvents()
                End If
            Catch Ex As System.Threading.ThreadAbortException

            Catch Ex As Exception
                Log.mWrite(EState.FAILED, Ex)

                MsgBox("Failed loading state screen", MsgBoxStyle.Critical)
            End Try
        End Sub

        Public Sub mSetStateSub(ByVal iDescription As String, ByVal iPercentage As Decimal)
            Try
                'do makesure we can call this method from another thread
                If Me.wPnlStateSub.InvokeRequired Then
                    Dim wDelegate As dSetState = AddressOf Me.mSetStateSub
                    Me.wPnlStateSub.Invoke(wDelegate, New Object() {iDescription, iPercentage})
                Else
                    'if negative percentage, hide this panel again
                    If iPercentage < 0 Then
                        Me.wPnlStateSub.Visible = False

                        Me.wPnlStateSub.Refresh()
                    Else
                        ' The main panel is forced visible as well, so a sub state is never shown
                        ' on its own.
                        Me.wPnlStateMain.Visible = True

                        Me.wPnlStateSub.Visible = True
                        Me.wPgbStateSub.Visible = True

                        Me.wLblStateSub.Text = iDescription

                        Me.wPgbStateSub.Value = CInt(iPercentage)

                        Handler.DoEvents()
                    End If
                End If
            Catch Ex As Exception
                Log.mWrite(EState.FAILED, Ex)

                MsgBox("Failed loading state screen", MsgBoxStyle.Critical)
            End Try
        End Sub
#End Region

#Region " mInitTranslation "
        Private Sub mInitTranslation()
            Me.wBtnNavigationCancel.Text = Language.GENERAL_CANCEL
            Me.wBtnNavigationClose.Text = Language.GENERAL_EXIT
        End Sub
#End Region

#Region " Properties "
        Public Property pShowClose() As Boolean
            Get
                Return Me.wBtnNavigationClose.Visible
            End Get
            Set(ByVal iShow As Boolean)
                Me.wBtnNavigationClose.Visible = iShow

                ' The navigation panel stays visible while at least one of its two buttons is
                ' visible.
                Me.wPnlNavigation.Visible = Me.wBtnNavigationClose.Visible Or Me.wBtnNavigationCancel.Visible
            End Set
        End Property
        Public Property pShowCancel() As Boolean
            Get
                Return Me.wBtnNavigationCancel.Visible
            End Get
            Set(ByVal iShow As Boolean)
                Me.wBtnNavigationCancel.Visible = iShow

                Me.wPnlNavigation.Visible = Me.wBtnNavigationClose.Visible Or Me.wBtnNavigationCancel.Visible
            End Set
        End Property
#End Region

    End Class

End Namespace
