Imports System
Imports System.Windows.Forms
Imports System.Drawing

Namespace BRIGHT_Framework.NWindows.NBasic.NEvent
    Public Class MouseEventArgs
        Inherits System.Windows.Forms.MouseEventArgs

        Private _button As MouseButtons
        Private _pointDown As Point
        Private _pointNow As Point
        Private _handled As Boolean
        Private _delta As Integer

        Public Sub New(ByVal iButton As MouseButtons, ByVal iPointDown As Point, ByVal iPointNow As Point)
            ' The base gets the current point, one click and a wheel delta of 1. pDelta is a
            ' separate field that starts at 0 and is not linked to the base Delta.
            MyBase.New(iButton, 1, iPointNow.X, iPointNow.Y, 1)
            _button = iButton
            _pointDown = iPointDown
            _pointNow = iPointNow
        End Sub

        ''' <summary>
        ''' True once the pointer has moved more than 10 pixels from the down point on either axis.
        ''' Example: down (100,100), now (108,111) counts as moved because Y differs by 11; a
        ''' difference of exactly 10 does not.
        ''' </summary>
        Public Function mIsMoved() As Boolean
            If Math.Abs(_pointNow.X - _pointDown.X) > 10 Then
                Return True
            ElseIf Math.Abs(_pointNow.Y - _pointDown.Y) > 10 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Property pButton As MouseButtons
            Get
                Return Me._button
            End Get
            Set (value As MouseButtons)
                Me._button = value
            End Set
        End Property

        Public Property pPointDown As Point
            Get
                Return Me._pointDown
            End Get
            Set (value As Point)
                Me._pointDown = value
            End Set
        End Property

        Public Property pPointNow As Point
            Get
                Return Me._pointNow
            End Get
            Set (value As Point)
                Me._pointNow = value
            End Set
        End Property

        Public Property pHandled As Boolean
            Get
                Return Me._handled
            End Get
            Set (value As Boolean)
                Me._handled = value
            End Set
        End Property

        Public Property pDelta As Integer
            Get
                Return Me._delta
            End Get
            Set (value As Integer)
                Me._delta = value
            End Set
        End Property
    End Class
End Namespace
