Namespace BRIGHT_Framework.NWindows.NForms
    ''' <summary>
    ''' Keeps the program's forms: each form registers itself when made, and a form is asked for
    ''' by its type, one instance per type. Also pumps the message loop and ends the program.
    ''' </summary>
    Public Class Handler

#Region " Fields "
        Private Shared ReadOnly _forms As New List(Of Form)
#End Region

#Region " Methods "
        ''' <summary>
        ''' Keeps a newly made form.
        ''' </summary>
        Public Shared Sub mRegister(iForm As Form)
            SyncLock _forms
                _forms.Add(iForm)
            End SyncLock
        End Sub

        ''' <summary>
        ''' The registered form of type GForm, made when there is none.
        ''' </summary>
        Public Shared Function mGetForm(Of GForm As Form)() As GForm
            Return CType(mGetForm(GetType(GForm)), GForm)
        End Function

        ''' <summary>
        ''' The registered form of the given type, made when there is none (a disposed form no
        ''' longer counts).
        ''' </summary>
        Public Shared Function mGetForm(iType As Type) As Form
            SyncLock _forms
                _forms.RemoveAll(Function(f) f.IsDisposed)
                Dim lForm As Form = _forms.FirstOrDefault(Function(f) f.GetType() Is iType)
                If lForm IsNot Nothing Then Return lForm
            End SyncLock
            ' The new form registers itself in its constructor.
            Return CType(Activator.CreateInstance(iType), Form)
        End Function

        ''' <summary>
        ''' Processes the messages waiting in the message queue.
        ''' </summary>
        Public Shared Sub DoEvents()
            System.Windows.Forms.Application.DoEvents()
        End Sub

        ''' <summary>
        ''' Ends the program: closes all forms and stops the message loops.
        ''' </summary>
        Public Shared Sub mExit()
            System.Windows.Forms.Application.Exit()
        End Sub
#End Region

    End Class
End Namespace
