' Describes one grid column: its width, its header title, and how a record object becomes display
' text and a sort key. Both values come from mGetValue, which walks a dotted member path by
' reflection over properties and fields and then lets an optional DRecordValue delegate replace
' that result. mGetRecordVisible formats the value for display. mGetRecordOrderBy falls back to
' the unformatted visible value when no sort source is set. The owning collection and the call
' stack captured at construction only feed the diagnostic text written when a member path cannot
' be resolved.
Namespace BRIGHT_Framework.NWindows.NControls.NGridview.NModels
    <System.Serializable()> _
    Public Class Column

#Region "Attributes"

        ''' <summary>
        ''' Width rule for the column; Cell.mUpdateSize resolves it against the row width through
        ''' its mGet method.
        ''' </summary>
        Private _width As BRIGHT_Framework.NControls.NBase.NModels.Unit

        ''' <summary>
        ''' Owning column collection, assigned through pCollection. It is used only to add the
        ''' data-source and column-add stacks to the mGetValue error message, so it may be Nothing.
        ''' </summary>
        Private _collection As NCollections.Columns

        ''' <summary>
        ''' Call stack captured in the constructor and reported as ColumnNew when a member path
        ''' fails to resolve.
        ''' </summary>
        Private _stackNew As String

        Private _headerTitle As String

        ''' <summary>
        ''' Display source: a dotted member path, an optional delegate that overrides it, and an
        ''' optional composite format string applied to the resolved value.
        ''' </summary>
        Private _recordVisibleMember As String, _recordVisibleCustom As DRecordValue, _recordVisibleFormat As String
        ''' <summary>
        ''' Sort source, set up the same way as the display source. When neither its member nor its
        ''' delegate is set, mGetRecordOrderBy sorts by the visible value. The direction starts as
        ''' ascending.
        ''' </summary>
        Private _recordOrderByMember As String, _recordOrderByCustom As DRecordValue, _recordOrderByDirection As BRIGHT_Framework.NControls.NBase.NEnums.EOrderDirection = BRIGHT_Framework.NControls.NBase.NEnums.EOrderDirection.ASCENDING, _recordOrderBySerialno As Integer?
        ''' <summary>
        ''' Cell reads this when trimming and positioning text: LEFT keeps the start of an overlong
        ''' text and RIGHT keeps its end.
        ''' </summary>
        Private _recordAlignHorizontal As BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal = BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal.LEFT
        Private _recordAlignVertical As BRIGHT_Framework.NControls.NBase.NEnums.EAlignVertical = BRIGHT_Framework.NControls.NBase.NEnums.EAlignVertical.MIDDLE

#End Region

#Region "Delegates"

        ''' <summary>
        ''' Custom value provider that receives this column and the record object and returns the
        ''' raw value. Its result replaces any value found through the member path.
        ''' </summary>
        Public Delegate Function DRecordValue(ByVal iColumn As Column, ByVal iObject As Object) As Object

#End Region

#Region "Properties"

        Public Property pWidth() As BRIGHT_Framework.NControls.NBase.NModels.Unit
            Get
                Return _width
            End Get
            Set(ByVal value As BRIGHT_Framework.NControls.NBase.NModels.Unit)
                _width = value
            End Set
        End Property

        Protected Friend Property pCollection() As NCollections.Columns
            Get
                Return _collection
            End Get
            Set(ByVal value As NCollections.Columns)
                _collection = value
            End Set
        End Property

        Public Property pHeaderTitle() As String
            Get
                Return _headerTitle
            End Get
            Set(ByVal value As String)
                _headerTitle = value
            End Set
        End Property

        Public Property pRecordVisibleMember() As String
            Get
                Return _recordVisibleMember
            End Get
            Set(ByVal value As String)
                _recordVisibleMember = value
            End Set
        End Property

        Public Property pRecordVisibileCustom() As DRecordValue
            Get
                Return _recordVisibleCustom
            End Get
            Set(ByVal value As DRecordValue)
                _recordVisibleCustom = value
            End Set
        End Property

        Public Property pRecordVisibleFormat() As String
            Get
                Return _recordVisibleFormat
            End Get
            Set(ByVal value As String)
                _recordVisibleFormat = value
            End Set
        End Property

        Public Property pRecordOrderByMember() As String
            Get
                Return _recordOrderByMember
            End Get
            Set(ByVal value As String)
                _recordOrderByMember = value
            End Set
        End Property

        Public Property pRecordOrderByCustom() As DRecordValue
            Get
                Return _recordOrderByCustom
            End Get
            Set(ByVal value As DRecordValue)
                _recordOrderByCustom = value
            End Set
        End Property

        Public Property pRecordOrderByDirection() As BRIGHT_Framework.NControls.NBase.NEnums.EOrderDirection
            Get
                Return _recordOrderByDirection
            End Get
            Set(ByVal value As BRIGHT_Framework.NControls.NBase.NEnums.EOrderDirection)
                _recordOrderByDirection = value
            End Set
        End Property

        Public Property pRecordOrderBySerialno() As Integer?
            Get
                Return _recordOrderBySerialno
            End Get
            Set(ByVal value As Integer?)
                _recordOrderBySerialno = value
            End Set
        End Property

        Public Property pRecordAlignHorizontal() As BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal
            Get
                Return _recordAlignHorizontal
            End Get
            Set(ByVal value As BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal)
                _recordAlignHorizontal = value
            End Set
        End Property

        Public Property pRecordAlignVertical() As BRIGHT_Framework.NControls.NBase.NEnums.EAlignVertical
            Get
                Return _recordAlignVertical
            End Get
            Set(ByVal value As BRIGHT_Framework.NControls.NBase.NEnums.EAlignVertical)
                _recordAlignVertical = value
            End Set
        End Property

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Records where the column was created, so a later member-path failure can point back to
        ''' it.
        ''' </summary>
        Public Sub New()
            _stackNew = BRIGHT_Framework.NTools.NApplication.Stack.mGetStack()
        End Sub

#End Region

#Region "InternalMethods"

        ''' <summary>
        ''' Returns Nothing when the value is Nothing, and otherwise the formatted or ToString text.
        ''' For example, format "[{0}]" with value 7 gives "[7]". Cell converts the result with CStr
        ''' to get its text.
        ''' </summary>
        Protected Friend Function mGetRecordVisible(ByVal iObject As Object) As Object
            Dim lRecordVisible As Object = Nothing
            Dim lValueAsReturn As Object = Me.mGetValue(_recordVisibleMember, _recordVisibleCustom, iObject)

            If (lValueAsReturn Is Nothing) Then
                lRecordVisible = Nothing
            Else
                If (Not _recordVisibleFormat Is Nothing) Then
                    lRecordVisible = String.Format(_recordVisibleFormat, lValueAsReturn)
                Else
                    lRecordVisible = lValueAsReturn.ToString()
                End If
            End If

            Return lRecordVisible
        End Function

        ''' <summary>
        ''' Prefers the sort member or delegate. When both are Nothing, it uses the raw visible
        ''' value without the display format, so the key keeps whatever type the member or delegate
        ''' returned. If a sort source is set but yields Nothing, the result is Nothing rather than
        ''' the visible value.
        ''' </summary>
        Protected Friend Function mGetRecordOrderBy(ByVal iObject As Object) As Object
            Dim lRecordOrderBy As Object = Nothing
            ' This is evaluated even when no sort source is set; in that case mGetValue simply
            ' returns Nothing.
            Dim lValueAsOrderBy As Object = Me.mGetValue(_recordOrderByMember, _recordOrderByCustom, iObject)

            If (_recordOrderByMember Is Nothing) AndAlso (_recordOrderByCustom Is Nothing) Then
                lRecordOrderBy = Me.mGetValue(_recordVisibleMember, _recordVisibleCustom, iObject)
            ElseIf (Not lValueAsOrderBy Is Nothing) Then
                lRecordOrderBy = lValueAsOrderBy
            End If

            Return lRecordOrderBy
        End Function

        ''' <summary>
        ''' Resolves a record value from the member path first and then from the delegate, which
        ''' wins when set. Any exception, whether from a missing member, a getter or the delegate,
        ''' is logged and swallowed. Callers then get Nothing, or the member-path value if only the
        ''' delegate failed.
        ''' </summary>
        Private Function mGetValue(ByVal iRecordMember As String, ByVal iRecordCustom As DRecordValue, ByVal iObject As Object) As Object
            Dim lValue As Object = Nothing

            Try
                If Not (iObject Is Nothing) Then
                    If Not (iRecordMember Is Nothing) Then
                        Dim lValueInteristing As Object = iObject
                        ' Each dot-separated segment is looked up on the runtime type of the
                        ' current value. For example, "Customer.Address.City" reads Customer, then
                        ' Address on that result, then City.
                        For Each lString As String In iRecordMember.Split("."c)
                            ' A Nothing partway through ends the walk, and the whole path yields
                            ' Nothing instead of failing.
                            If (lValueInteristing Is Nothing) Then Exit For

                            Dim lType As System.Type = lValueInteristing.GetType()

                            ' Lookup by name alone finds only public members and matches
                            ' case-sensitively.
                            Dim lPropertyInfo As System.Reflection.PropertyInfo = lType.GetProperty(lString)
                            Dim lFieldInfo As System.Reflection.FieldInfo = lType.GetField(lString)

                            ' A segment that is neither a property nor a field counts as a
                            ' configuration error. The thrown message names the segment, the full
                            ' path, the record type and the captured stacks, and the catch below
                            ' logs it.
                            If (lPropertyInfo Is Nothing) AndAlso (lFieldInfo Is Nothing) Then
                                Dim lMessage As String = ""
                                lMessage &= "Member '" & lString & "' doesn`t exist in '" & iRecordMember & "' by type '" & iObject.GetType().FullName & "'."
                                lMessage &= vbNewLine & "DataSource: " & If((Not _collection Is Nothing) AndAlso (Not _collection.pGridview Is Nothing) AndAlso (Not _collection.pGridview.pStackDataSource Is Nothing), _collection.pGridview.pStackDataSource, "EMPTY")
                                lMessage &= vbNewLine & "ColumnAdd: " & If((Not _collection Is Nothing) AndAlso (Not _collection.pStackAdd Is Nothing), _collection.pStackAdd, "EMPTY")
                                lMessage &= vbNewLine & "ColumnNew: " & If((Not _stackNew Is Nothing), _stackNew, "EMPTY")
                                lMessage &= vbNewLine & "Call: " & New StackTrace().ToString()

                                Throw New Exception(lMessage)
                            End If

                            ' A property takes precedence over a field with the same name.
                            If Not (lPropertyInfo Is Nothing) Then
                                lValueInteristing = lPropertyInfo.GetValue(lValueInteristing, Nothing)
                            ElseIf Not (lFieldInfo Is Nothing) Then
                                lValueInteristing = lFieldInfo.GetValue(lValueInteristing)
                            End If
                        Next
                        lValue = lValueInteristing
                    End If

                    ' Runs after the member path and receives the original record, not the walked
                    ' value.
                    If Not (iRecordCustom Is Nothing) Then
                        lValue = iRecordCustom.Invoke(Me, iObject)
                    End If
                End If
            Catch lException As Exception
                CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, lException)
            End Try

            Return lValue
        End Function

#End Region

    End Class
End Namespace
