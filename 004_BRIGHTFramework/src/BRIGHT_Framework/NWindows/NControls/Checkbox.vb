Imports System
Imports System.Drawing

Imports System.Windows.Forms

Namespace BRIGHT_Framework.NWindows.NControls
Partial Public Class Checkbox
    Inherits Control

    Private _enabled As Boolean = True

#Region "Construcor(s)"
    Public Sub New()
        Me.mSetupControls()
    End Sub

#End Region

#Region "Overriding method(s)"
    ''' <summary>
    ''' Layout is reapplied on every paint. When undocked, the control spans the parent's client
    ''' width with 3 px on each side and needs a parent. When docked Top or Bottom, or undocked, its
    ''' height is the inner box plus 2 px.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal iEventArgs As System.Windows.Forms.PaintEventArgs)
        If Me.Dock = DockStyle.None Then
            Me.Left = 3
            Me.Width = Me.Parent.ClientSize.Width - 6
        End If
        Select Case Me.Dock
            Case DockStyle.Top, DockStyle.Bottom, DockStyle.None
                Me.Height = Me._chbField.Height + 2
        End Select

        Me._chbField.Font = Me.Font
        Me._chbField.Top = 1
        Me._chbField.Left = 1
        Me._chbField.Width = Me.Width - 2
        Me._chbField.Height = Me.Height - 2
        ' The inner box follows pEnabled, not the base Enabled, and only from the next paint.
        Me._chbField.Enabled = Me._enabled
        Me.BackColor = Color.White
        MyBase.OnPaint(iEventArgs)
    End Sub
#End Region

#Region "Method(s)"
    Private Sub mSetupControls()
        Me._chbField = New System.Windows.Forms.CheckBox

        Me._chbField.Font = New System.Drawing.Font("Tahoma", 10, FontStyle.Regular)
        ' The inner box takes no tab stop. Its 15 px height gives an outer height of 17 on the
        ' first paint.
        Me._chbField.TabStop = False
        Me._chbField.Height = 15
        Me.Controls.Add(Me._chbField)
    End Sub

    Private Function mGetForm() As NForms.Form
        Dim vControl As Control
        Dim vResult As NForms.Form = Nothing

        vControl = Me
        While vControl IsNot Nothing
            If TypeOf vControl Is NForms.Form Then
                Exit While
            End If

            vControl = vControl.Parent
        End While

        vResult = CType(vControl, NForms.Form)

        Return vResult
    End Function
#End Region

#Region "Properties"

    Public Property pValue As Boolean
        Get
            Return Me._chbField.Checked
        End Get
        Set(ByVal value As Boolean)
            Me._chbField.Checked = value
        End Set
    End Property

    Public Property pLabel As String
        Get
            Return Me._chbField.Text
        End Get
        Set(ByVal value As String)
            Me._chbField.Text = value
        End Set
    End Property

    Public Property pEnabled As Boolean
        Get
            Return Me._enabled
        End Get
        Set(ByVal value As Boolean)
            Me._enabled = value
        End Set
    End Property

#End Region

End Class
End Namespace
