' Carries one group record as a serializable set of header values plus a list of RegiGroupItem
' entries. Clone builds a copy through the public properties and clones each item, so the copy's
' list can be changed without touching the original. All properties simply read and write their
' field, except pSerialno, which caps values above 9999.
Namespace BRIGHT_Framework.NExchange.NBrightMobile.NRequest
  <Serializable()> _
  Public Class RegiGroup
    Implements ICloneable


#Region "Fields"
    Private _regiGroupId As Integer = 000
    Private _code As String
    Private _description As String
    Private _relationNumber As Nullable(Of Long)
    Private _relationName As String
    Private _employeeName As String
    Private _workOrderNumber As String
    Private _stable As String
    Private _section As String
    Private _herdCode As String
    Private _weeknumber As Nullable(Of Integer)
    Private _numberOfAnimals As Nullable(Of Integer)
    ''' <summary>
    ''' 0000 is the integer 0. pSerialno's setter caps only upward, so values from 9999 down,
    ''' negatives included, are stored unchanged.
    ''' </summary>
    Private _serialno As Integer = 0000
    Private _creationDateTime As Date
    ''' <summary>
    ''' Created with each instance so Clone can add to the new object's list straight away.
    ''' pRegiGroupItems can replace it, and Clone's loop expects a list here, not Nothing.
    ''' </summary>
    Private _regiGroupItems As New List(Of RegiGroupItem)
#End Region

#Region "Clone"
    ''' <summary>
    ''' Strings and nullable values are copied as they are, which leaves the two objects independent
    ''' because neither can be changed in place. A field added to the class must also be copied
    ''' here, or the clone keeps its default.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
      Dim newRegiGroup = New RegiGroup()

      newRegiGroup.pRegiGroupId = Me._regiGroupId
      newRegiGroup.pCode = Me._code
      newRegiGroup.pDescription = Me._description
      newRegiGroup.pRelationName = Me._relationName
      newRegiGroup.pRelationNumber = Me._relationNumber
      newRegiGroup.pEmployeeName = Me._employeeName
      newRegiGroup.pWorkOrderNumber = Me._workOrderNumber
      newRegiGroup.pStable = Me._stable
      newRegiGroup.pSection = Me._section
      newRegiGroup.pHerdCode = Me._herdCode
      newRegiGroup.pWeeknumber = Me._weeknumber
      newRegiGroup.pNumberOfAnimals = Me._numberOfAnimals
      ' Going through the setter reapplies the 9999 cap. This changes nothing, because _serialno
      ' was already capped when it was set.
      newRegiGroup.pSerialno = Me._serialno
      newRegiGroup.pCreationDateTime = Me._creationDateTime

      ' Each item is cloned into the new object's own list, so the two objects share no items. A
      ' Nothing entry would throw when Clone is called on it.
      For Each item As RegiGroupItem In Me._regiGroupItems
        newRegiGroup.pRegiGroupItems.Add(DirectCast(item.Clone(), RegiGroupItem))
      Next

      Return newRegiGroup
    End Function
#End Region

#Region "Properties"
    Public Property pRegiGroupId() As Integer
      Get
        Return Me._regiGroupId
      End Get
      Set(ByVal value As Integer)
        Me._regiGroupId = value
      End Set
    End Property
    Public Property pCode() As String
      Get
        Return Me._code
      End Get
      Set(ByVal value As String)
        Me._code = value
      End Set
    End Property
    Public Property pDescription() As String
      Get
        Return Me._description
      End Get
      Set(ByVal value As String)
        Me._description = value
      End Set
    End Property
    Public Property pRelationNumber() As Nullable(Of Long)
      Get
        Return Me._relationNumber
      End Get
      Set(ByVal value As Nullable(Of Long))
        Me._relationNumber = value
      End Set
    End Property
    Public Property pRelationName() As String
      Get
        Return Me._relationName
      End Get
      Set(ByVal value As String)
        Me._relationName = value
      End Set
    End Property
    Public Property pEmployeeName() As String
      Get
        Return Me._employeeName
      End Get
      Set(ByVal value As String)
        Me._employeeName = value
      End Set
    End Property
    Public Property pWorkOrderNumber() As String
      Get
        Return Me._workOrderNumber
      End Get
      Set(ByVal value As String)
        Me._workOrderNumber = value
      End Set
    End Property
    Public Property pStable() As String
      Get
        Return Me._stable
      End Get
      Set(ByVal value As String)
        Me._stable = value
      End Set
    End Property
    Public Property pSection() As String
      Get
        Return Me._section
      End Get
      Set(ByVal value As String)
        Me._section = value
      End Set
    End Property
    Public Property pHerdCode() As String
      Get
        Return Me._herdCode
      End Get
      Set(ByVal value As String)
        Me._herdCode = value
      End Set
    End Property
    Public Property pWeeknumber() As Nullable(Of Integer)
      Get
        Return Me._weeknumber
      End Get
      Set(ByVal value As Nullable(Of Integer))
        Me._weeknumber = value
      End Set
    End Property
    Public Property pNumberOfAnimals() As Nullable(Of Integer)
      Get
        Return Me._numberOfAnimals
      End Get
      Set(ByVal value As Nullable(Of Integer))
        Me._numberOfAnimals = value
      End Set
    End Property
    Public Property pSerialno() As Integer
      Get
        Return Me._serialno
      End Get
      Set(ByVal value As Integer)
        ' Example: setting 12345 stores 9999, while 42 is stored as 42.
        If value > 9999 Then
          Me._serialno = 9999
        Else
          _serialno = value
        End If
      End Set
    End Property
    Public Property pCreationDateTime() As Date
      Get
        Return Me._creationDateTime
      End Get
      Set(ByVal value As Date)
        Me._creationDateTime = value
      End Set
    End Property
    ''' <summary>
    ''' The getter hands out the live list and the setter keeps the given reference, so callers and
    ''' this object share one list.
    ''' </summary>
    Public Property pRegiGroupItems() As List(Of RegiGroupItem)
      Get
        Return Me._regiGroupItems
      End Get
      Set(ByVal value As List(Of RegiGroupItem))
        Me._regiGroupItems = value
      End Set
    End Property
#End Region

  End Class
End Namespace
