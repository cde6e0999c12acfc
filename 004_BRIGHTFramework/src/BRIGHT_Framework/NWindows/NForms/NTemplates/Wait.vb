Namespace BRIGHT_Framework.NWindows.NForms.NTemplates
    ''' <summary>
    ''' Busy form: laid over a form (same bounds, on top) while that form works.
    ''' </summary>
    Public Class Wait
        Inherits Base

#Region " Fields "
        Private _previous As NForms.Form
        Private ReadOnly wImgWait As NControls.Image
#End Region

#Region " Constructor "
        Public Sub New()
            MyBase.New()
            Me.Name = "Wait"
            wImgWait = New NControls.Image()
            wImgWait.Size = New Size(48, 48)
            wImgWait.pImage = NImages.Images.EImages.SYNCHRONIZE
            Me.Controls.Add(wImgWait)
        End Sub
#End Region

#Region " Methods "
        ''' <summary>
        ''' Shows the busy form over iForm. True when it is shown.
        ''' </summary>
        Public Function mTurnOn(iForm As NForms.Form) As Boolean
            _previous = iForm
            Me.Bounds = iForm.Bounds
            Me.WindowState = iForm.WindowState
            wImgWait.Location = New Point((Me.ClientSize.Width - wImgWait.Width) \ 2, (Me.ClientSize.Height - wImgWait.Height) \ 2)
            Me.TopMost = True
            Me.Show()
            Me.BringToFront()
            Me.Refresh()
            Return Me.Visible
        End Function

        ''' <summary>
        ''' Hides the busy form again. True when it is hidden.
        ''' </summary>
        Public Function mTurnOff() As Boolean
            Me.Hide()
            Return Not Me.Visible
        End Function
#End Region

#Region " Properties "
        ''' <summary>
        ''' The form the busy form is laid over.
        ''' </summary>
        Public Shadows Property pPrevious As NForms.Form
            Get
                Return _previous
            End Get
            Set(value As NForms.Form)
                _previous = value
            End Set
        End Property
#End Region

    End Class
End Namespace
