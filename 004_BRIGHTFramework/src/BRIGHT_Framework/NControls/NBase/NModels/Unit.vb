' Represents a length as a value tagged with a unit type, either pixels or a percentage, and
' resolves it to whole pixels against a parent size through mGet. A bare Decimal converts
' implicitly to a pixel unit, and mPixel and mPercentage build either kind.
Namespace BRIGHT_Framework.NControls.NBase.NModels
    Public Class Unit
        Private _type As NEnums.EUnitType
        Private _value As Decimal

        Public Sub New()

        End Sub

        Public Sub New(iType As NEnums.EUnitType, iValue As Decimal)
            _type = iType
            _value = iValue
        End Sub

        Public Shared Widening Operator CType(iValue As Decimal) As Unit
            Return New Unit(NEnums.EUnitType.PIXEL, iValue)
        End Operator


        ''' <summary>
        ''' The result is a new Unit with the left operand's type, so neither operand is changed.
        ''' The right value is added only when the types match: 10 px + 5 px gives 15 px, but 10 px
        ''' + 20 % stays 10 px.
        ''' </summary>
        Public Shared Operator +(iUnit1 As Unit, iUnit2 As Unit) As Unit
            Dim iUnit As Unit = Nothing
            With iUnit1
                iUnit = New Unit(.pType, .pValue)
                If (.pType = iUnit2.pType) Then
                    iUnit.pValue += iUnit2.pValue
                End If
            End With
            Return iUnit
        End Operator

        Public Shared Function mPixel(iVale As Decimal) As Unit
            Return New Unit(NEnums.EUnitType.PIXEL, iVale)
        End Function

        Public Shared Function mPercentage(iVale As Decimal) As Unit
            Return New Unit(NEnums.EUnitType.PERCENTAGE, iVale)
        End Function

        ''' <summary>
        ''' A percentage takes that share of iParentSize, and the Double result is rounded half to
        ''' even when stored as Int32, so parent 250 at 33 gives 82.5 and then 82. A pixel value is
        ''' rounded the same way, and any other type gives 0.
        ''' </summary>
        Public Function mGet(iParentSize As Int32) As Int32
            Dim iSize As Int32 = 0
            Select Case _type
                Case NEnums.EUnitType.PERCENTAGE
                    iSize = iParentSize / 100 * _value
                Case NEnums.EUnitType.PIXEL
                    iSize = _value
            End Select
            Return iSize
        End Function


        Public Property pType() As NEnums.EUnitType
            Get
                Return _type
            End Get
            Set(value As NEnums.EUnitType)
                _type = value
            End Set
        End Property

        Public Property pValue() As Decimal
            Get
                Return _value
            End Get
            Set(value As Decimal)
                _value = value
            End Set
        End Property
    End Class
End Namespace
