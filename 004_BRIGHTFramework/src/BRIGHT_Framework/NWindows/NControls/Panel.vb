' A panel whose width and height can be given as text: either a fixed pixel count or a percentage
' of the parent's size, applied by mUpdateSize. Setting pWidth or pHeight stores the text and
' resizes at once. The sizes are not recalculated when the parent resizes unless mUpdateSize is
' called again. The standard Size, Width and Height are hidden from the designer's property list
' but still pass straight to the base panel.
Imports System.ComponentModel
Imports System.Drawing

Namespace BRIGHT_Framework.NWindows.NControls

    Public Class Panel
        Inherits System.Windows.Forms.Panel

        'Properties store
        Private _scrollExecuted As Boolean
        ''' <summary>
        ''' Size text such as "50%" or "200". Nothing or an empty string leaves that dimension
        ''' alone.
        ''' </summary>
        Private _width As String
        Private _height As String

        Protected Friend Sub mUpdateSize()

            If _width IsNot Nothing AndAlso _width.Length > 0 Then
                ' A percent sign anywhere marks a percentage. All percent signs are removed and
                ' the rest must convert with CInt. Parent must be set before a percentage is
                ' applied.
                If _width.Contains("%") Then
                    'Percentage metric
                    'Retrieve % value
                    Dim iX As Integer = CInt(_width.Replace("%", ""))

                    'Update width
                    Dim iWidth As Integer = Me.Parent.Width * (iX / 100)

                    ' Example: a parent 300 wide with "50%" gives 300 * 0.5 = 150.
                    MyBase.Width = iWidth

                Else
                    'Fixed metric
                    MyBase.Width = CInt(_width)

                End If

            End If


            ' Height follows the same rules as width, independently of it.
            If _height IsNot Nothing AndAlso _height.Length > 0 Then
                If _height.Contains("%") Then
                    'Percentage metric
                    'Retrieve % value
                    Dim iY As Integer = CInt(_height.Replace("%", ""))

                    'Update height
                    Dim iHeight As Integer = Me.Parent.Height * (iY / 100)

                    ' Example: a parent 250 high with "25%" gives 62.5, which rounds to even, 62.
                    MyBase.Height = iHeight

                Else
                    'Fixed metric
                    MyBase.Height = CInt(_height)

                End If

            End If

        End Sub

        'Properties
        '----------------------------------------------------------------------------------------------------------------------------------------
        <Browsable(False)> _
        Public Shadows Property Size() As System.Drawing.Size
            Get
                Return MyBase.Size
            End Get
             Set(ByVal value As System.Drawing.Size)
                MyBase.Size = value

            End Set
        End Property

        ''' <summary>
        ''' A value set here lasts only until the next mUpdateSize call while pWidth is not empty.
        ''' </summary>
        <Browsable(False)> _
        Public Shadows Property Width() As Integer
            Get
                Return MyBase.Width
            End Get
            Set(ByVal value As Integer)
                MyBase.Width = value
            End Set
        End Property

        Public Property pWidth() As String
            Get
                Return _width
            End Get
            Set(ByVal value As String)
                _width = value
                ' Resizes at once, so Parent must already be set when the value is a percentage.
                mUpdateSize()
            End Set
        End Property

        <Browsable(False)> _
        Public Shadows Property Height() As Integer
            Get
                Return MyBase.Height
            End Get
            Set(ByVal value As Integer)
                MyBase.Height = value
            End Set
        End Property


        Public Property pHeight() As String
            Get
                Return _height
            End Get
            Set(ByVal value As String)
                _height = value
                ' Applies both dimensions again, so a width given as a percentage is recomputed
                ' against the parent's current width too.
                mUpdateSize()
            End Set
        End Property

        ''' <summary>
        ''' Reports _scrollExecuted, which starts as False.
        ''' </summary>
        Public ReadOnly Property pScrollExecuted() As Boolean
            Get
                Return _scrollExecuted
            End Get
        End Property

    End Class

End Namespace
