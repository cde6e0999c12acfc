' Holds one item of a RegiGroup as serializable text values plus an integer id. Clone returns a
' new item with the same values, and RegiGroup.Clone uses it for each entry of its list.
Namespace BRIGHT_Framework.NExchange.NBrightMobile.NRequest
  <Serializable()> _
  Public Class RegiGroupItem
    Implements ICloneable

#Region "Clone"
    Public Function Clone() As Object Implements System.ICloneable.Clone
      ' All eight fields are copied through the property setters in one object initializer. Since
      ' strings are immutable, sharing their references keeps the copy independent. Any field
      ' added later must also be listed here, or the copy will hold its default.
      Return New RegiGroupItem With {.pRegiGroupItemId = Me._regiGroupItemId, .pScan = Me._scan, .pTagNumber = Me._tagNumber, .pTagWorkNumber = Me._tagWorkNumber, .pBaseCountryIso2 = Me._baseCountryIso2, .pBaseInputTypeCode = Me._baseInputTypeCode, .pSerialno = Me._serialno, .pBloodTube = Me._bloodTube}
    End Function
#End Region

#Region "Fields"
    Private _regiGroupItemId As Integer
    Private _scan As String
    Private _tagNumber As String
    Private _tagWorkNumber As String
    Private _baseCountryIso2 As String
    Private _baseInputTypeCode As String
    ''' <summary>
    ''' Unlike the Integer serial number on RegiGroup, this one is text and has no upper cap.
    ''' </summary>
    Private _serialno As String
    Private _bloodTube As String
#End Region

#Region "Properties"
    Public Property pRegiGroupItemId() As Integer
      Get
        Return Me._regiGroupItemId
      End Get
      Set(ByVal value As Integer)
        Me._regiGroupItemId = value
      End Set
    End Property
    Public Property pScan() As String
      Get
        Return Me._scan
      End Get
      Set(ByVal value As String)
        Me._scan = value
      End Set
    End Property
    Public Property pTagNumber() As String
      Get
        Return Me._tagNumber
      End Get
      Set(ByVal value As String)
        Me._tagNumber = value
      End Set
    End Property
    Public Property pTagWorkNumber() As String
      Get
        Return Me._tagWorkNumber
      End Get
      Set(ByVal value As String)
        Me._tagWorkNumber = value
      End Set
    End Property
    Public Property pBaseCountryIso2() As String
      Get
        Return Me._baseCountryIso2
      End Get
      Set(ByVal value As String)
        Me._baseCountryIso2 = value
      End Set
    End Property
    Public Property pBaseInputTypeCode() As String
      Get
        Return Me._baseInputTypeCode
      End Get
      Set(ByVal value As String)
        Me._baseInputTypeCode = value
      End Set
    End Property
    Public Property pSerialno() As String
      Get
        Return Me._serialno
      End Get
      Set(ByVal value As String)
        Me._serialno = value
      End Set
    End Property
    Public Property pBloodTube() As String
      Get
        Return Me._bloodTube
      End Get
      Set(ByVal value As String)
        Me._bloodTube = value
      End Set
    End Property
#End Region

  End Class
End Namespace
