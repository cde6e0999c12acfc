' A two-step licence phone-code dialog. On load it copies the calling form's window appearance,
' sets translated labels and shows an initial code from LicencePhoneCode for the user to read out.
' The check button first switches to a second panel, and on the next press it submits the code
' entered there to LicencePhoneCode.mSetNewCode. The _step field decides which panel is visible
' and what the button does. The _result field holds the outcome that callers read through pResult.
Option Explicit On
Option Strict On

#Region " Imports "

Imports BRIGHT_Framework.NCommon

Imports BRIGHT_Framework.NWindows.NForms
Imports BRIGHT_Framework.NWindows.NControls

Imports ValteVio

#End Region

Namespace BRIGHT_Framework.NWindows.NForms.NTemplates
Public Class PhoneCode
    Inherits Base

    Public Sub New()
        Me.InitializeComponent()
    End Sub

#Region " Declarations "

    ''' <summary>
    ''' NOTSET is only the field's default before the first load. The load resets the field to
    ''' NOCHANGE, so closing without submitting reports NOCHANGE, or NOKEY if a submit has already
    ''' failed.
    ''' </summary>
    Public Enum EResult
        NOTSET
        NOCHANGE
        CHANGED
        NOKEY
    End Enum

    Private _previous As Form
    Private _result As EResult

    ''' <summary>
    ''' Set back to GETPHONECODE on every load. Only hOnCheck moves it forward, and mUpdatePhoneCode
    ''' reads it to pick the visible panel.
    ''' </summary>
    Private _step As ESTEP
    Public Enum ESTEP
        GETPHONECODE
        SETPHONECODE
    End Enum

#End Region

#Region " On "

    ''' <summary>
    ''' _previous must be assigned before mLoadBounds, which reads its bounds and window settings.
    ''' </summary>
    Protected Overrides Sub mOnLoad(ByVal iPrevious As Form)
        _previous = iPrevious

        mLoadBounds()
        mLoadTranslation()
        mLoadPhoneCode()

        MyBase.mOnLoad(iPrevious)
    End Sub

#End Region

#Region " Event handlers "

    ''' <summary>
    ''' The first press only advances the step. The second press submits the code. On failure the
    ''' dialog stays open on step two, so the user can correct the code and press again.
    ''' </summary>
    Protected Sub hOnCheck(ByVal iSender As Object, ByVal iEventArgs As System.EventArgs) Handles wBtnCheck.Click
        If _step = ESTEP.GETPHONECODE Then
            ' Step number one - Disable the first phoneCode part and enable the second one
            _step = ESTEP.SETPHONECODE
            mUpdatePhoneCode()
        Else
            ' Start changing licence with the new phone code
            If LicencePhoneCode.mSetNewCode(wPhcSecondCode.pCode) Then
                _result = EResult.CHANGED
                mMessage(Message.EMode.OK, Language.BRIGHT_LICENCE_SETPHONECODE_OK, 2000, True)
                Me.Close()
            Else
                _result = EResult.NOKEY
                mMessage(Message.EMode.FAILED, Language.BRIGHT_LICENCE_SETPHONECODE_FAILED, -1, False)
            End If
        End If
    End Sub

    Protected Sub hOnCancel(ByVal iSender As Object, ByVal iEventArgs As System.EventArgs) Handles wBtnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " Methods "

    Private Sub mLoadBounds()
        Me.Bounds = _previous.Bounds

        ' Any exception while copying window settings is swallowed. The settings after the failing
        ' line stay at their defaults, and the form still loads.
        Try
            Select Case NGeneral.EDeviceType.MOBILE
                Case NGeneral.EDeviceType.MOBILE
                    Me.WindowState = _previous.WindowState
                Case Else
                    Me.WindowState = FormWindowState.Normal
            End Select

            Me.FormBorderStyle = _previous.FormBorderStyle
            Me.TopMost = _previous.TopMost
            Me.ControlBox = _previous.ControlBox
            Me.MinimizeBox = _previous.MinimizeBox
            Me.MaximizeBox = _previous.MaximizeBox
            Me.Icon = _previous.Icon

            ' ShowInTaskbar is copied through reflection, and it is skipped when the property
            ' lookup returns Nothing.
            Dim lPropertyInfo As System.Reflection.PropertyInfo = Me.GetType().GetProperty("ShowInTaskbar")
            If lPropertyInfo IsNot Nothing Then
                lPropertyInfo.SetValue(Me, lPropertyInfo.GetValue(_previous, Nothing), Nothing)
            End If

        Catch ex As Exception
            ' niet erg
        End Try
    End Sub

    Private Sub mLoadTranslation()
        Me.wLblContact.Text = Language.BRIGHT_LICENCE_PHONECODE_CONTACT
        wLblFirstCode.pText = Language.BRIGHT_LICENCE_GETPHONECODE + ":"
        wLblSecondCode.pText = Language.BRIGHT_LICENCE_SETPHONECODE + ":"
    End Sub

    Private Sub mLoadPhoneCode()
        ' Start every time with the first step and default values for the phoneCodeParts
        _step = ESTEP.GETPHONECODE
        _result = EResult.NOCHANGE
        ' Clearing both codes first keeps a second code typed in an earlier showing from remaining
        ' on screen.
        Me.wPhcFirstCode.pCode = Nothing
        Me.wPhcSecondCode.pCode = Nothing

        Me.wPhcFirstCode.pCode = LicencePhoneCode.mGetInitialPhoneCode()
        Me.mUpdatePhoneCode()
    End Sub

    ''' <summary>
    ''' ESTEP has two values, so exactly one of the two blocks runs. Each block sets panel
    ''' visibility, the button image and the focus to match the step.
    ''' </summary>
    Private Sub mUpdatePhoneCode()
        If _step = ESTEP.GETPHONECODE Then
            ' Step 1 : Show the first code so the user can enter it on a phone
            Me.wPnlFirstCode.Visible = True
            Me.wPnlSecondCode.Visible = False

            wBtnCheck.pImage = NImages.Images.EImages.ARROWRIGHT
            wBtnCheck.Focus()
        End If

        If _step = ESTEP.SETPHONECODE Then
            ' Step 2 : Enter the second code which is given by phone
            Me.wPnlFirstCode.Visible = False
            Me.wPnlSecondCode.Visible = True

            wBtnCheck.pImage = NImages.Images.EImages.CHECK
            wPhcSecondCode.mFocus()
        End If
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Callers read this after the dialog closes to learn whether the licence was changed.
    ''' </summary>
    Public ReadOnly Property pResult() As EResult
        Get
            Return _result
        End Get
    End Property

#End Region

#Region "Old events"

    Private Sub wBtnCancel_Click(ByVal iSender As Object, ByVal iEventArgs As System.EventArgs) Handles wBtnCancel.Click

    End Sub
#End Region
End Class
End Namespace
