Namespace BRIGHT_Framework.NWindows.NForms.NTemplates
    ''' <summary>
    ''' Base form of the templates (Message, State, PhoneCode, the choice list) and of the forms
    ''' whose keys a scanner watches.
    ''' </summary>
    Public Class Base
        Inherits NForms.Form

        Public Sub New()
            MyBase.New()
            ' Scanners listen to the form's KeyDown and KeyUp for their trigger key, so the form
            ' gets the keys before the focused control does.
            Me.KeyPreview = True
            ' The templates take the bounds of the form they cover; the desktop would otherwise
            ' place a new window itself when it is shown.
            Me.StartPosition = FormStartPosition.Manual
        End Sub
    End Class
End Namespace
