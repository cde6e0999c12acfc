' Wraps one object listed by a Choice control. Its primary key, hotkey, code and description are
' read once in the constructor, through the property accessors the control supplies. The
' properties below return those captured values, so later changes to the object are not reflected.
Namespace BRIGHT_Framework.NWindows.NControls.NChoice
    Public Class Item

#Region "Constructors"

        Sub New(ByVal iControl As Choice, ByVal iObject As Object)

            _control = iControl
            _object = iObject

            ' All four of the control's accessors must be set before an Item is built. The hotkey,
            ' code and description results are assigned to String fields.
            _primaryKey = _control.pPropertyPrimaryKey.GetValue(_object, Nothing)
            _hotkey = _control.pPropertyHotKey.GetValue(_object, Nothing)
            _code = _control.pPropertyCode.GetValue(_object, Nothing)
            _description = _control.pPropertyDescription.GetValue(_object, Nothing)

        End Sub

#End Region

#Region "Private Vars"

        Private _control As Choice
        Private _object As Object
        Private _primaryKey As Object
        Private _hotkey As String
        Private _code As String
        Private _description As String

#End Region

#Region "Public Vars"

        Public ReadOnly Property pObject() As Object
            Get
                Return _object
            End Get
        End Property

        Public ReadOnly Property pPrimaryKey() As Object
            Get
                Return _primaryKey
            End Get
        End Property

        Public ReadOnly Property pHotkey() As String
            Get
                Return _hotkey
            End Get
        End Property

        Public ReadOnly Property pCode() As String
            Get
                Return _code
            End Get
        End Property

        Public ReadOnly Property pDescription() As String
            Get
                Return _description
            End Get
        End Property

#End Region

    End Class
End Namespace
