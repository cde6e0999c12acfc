' Model of one log file: a date and the items stored under it. Getter and setter both drop the
' time of day, so every timestamp on one day maps to one value.
Option Strict On
Option Explicit On
Option Infer Off
Namespace NModels
Public Class File
    Private _date As Date
    Private _items As List(Of Item) = New List(Of Item)

    Public Property pDate() As Date
        Get
            Return _date.Date
        End Get
        Set(ByVal Value As Date)
            _date = Value.Date
        End Set
    End Property

    Public Property pItems() As List(Of Item)
        Get
            Return _items
        End Get
        Set(ByVal Value As List(Of Item))
            _items = Value
        End Set
    End Property

End Class
End Namespace
