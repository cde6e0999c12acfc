Namespace BRIGHT_Framework.NExchange.NLivestock
  ''' <summary>
  ''' One transport trip with its vehicle, transporter and the animals carried.
  ''' </summary>
  <Serializable()> _
  Public Class Rit

#Region "Fields"
    ''' <summary>
    ''' Like the other text fields of the trip, this starts as Nothing and is stored as given, with
    ''' no trimming or validation.
    ''' </summary>
    Private _melding As String
    Private _transporteurErkenningsnummer As String
    Private _transporteurBeslagnrBE As String
    Private _transporteurNaam As String
    ''' <summary>
    ''' The vehicle and trailer plates are independent strings. A trip without a trailer can leave
    ''' AutoAanhangerKenteken as Nothing or empty, and readers must handle both cases.
    ''' </summary>
    Private _autoKenteken As String
    Private _autoAanhangerKenteken As String
    ''' <summary>
    ''' The delivery date and time are separate strings and are not compared with the Laaddatum or
    ''' Losdatum of any animal in Dieren. A trip's delivery can therefore fall before an animal's
    ''' loading.
    ''' </summary>
    Private _afleverdatum As String
    Private _aflevertijd As String
    ''' <summary>
    ''' An Integer defaults to 0, so a new trip reports zero animals while Dieren is still Nothing.
    ''' </summary>
    Private _aantalDieren As Integer
    Private _dieren As List(Of Dier)
#End Region

#Region "Properties"
    Public Property Melding() As String
      Get
        Return Me._melding
      End Get
      Set(ByVal value As String)
        Me._melding = value
      End Set
    End Property
    Public Property TransporteurErkenningsnummer() As String
      Get
        Return Me._transporteurErkenningsnummer
      End Get
      Set(ByVal value As String)
        Me._transporteurErkenningsnummer = value
      End Set
    End Property
    Public Property TransporteurBeslagnrBE() As String
      Get
        Return Me._transporteurBeslagnrBE
      End Get
      Set(ByVal value As String)
        Me._transporteurBeslagnrBE = value
      End Set
    End Property
    Public Property TransporteurNaam() As String
      Get
        Return Me._transporteurNaam
      End Get
      Set(ByVal value As String)
        Me._transporteurNaam = value
      End Set
    End Property
    Public Property AutoKenteken() As String
      Get
        Return Me._autoKenteken
      End Get
      Set(ByVal value As String)
        Me._autoKenteken = value
      End Set
    End Property
    Public Property AutoAanhangerKenteken() As String
      Get
        Return Me._autoAanhangerKenteken
      End Get
      Set(ByVal value As String)
        Me._autoAanhangerKenteken = value
      End Set
    End Property
    Public Property Afleverdatum() As String
      Get
        Return Me._afleverdatum
      End Get
      Set(ByVal value As String)
        Me._afleverdatum = value
      End Set
    End Property
    Public Property Aflevertijd() As String
      Get
        Return Me._aflevertijd
      End Get
      Set(ByVal value As String)
        Me._aflevertijd = value
      End Set
    End Property
    ''' <summary>
    ''' Set independently of Dieren, and nothing here keeps it equal to Dieren.Count. For example,
    ''' 30 is accepted with a list of 28 animals.
    ''' </summary>
    Public Property AantalDieren() As Integer
      Get
        Return Me._aantalDieren
      End Get
      Set(ByVal value As Integer)
        Me._aantalDieren = value
      End Set
    End Property
    ''' <summary>
    ''' Nothing until assigned, and the getter hands out the list itself rather than a copy.
    ''' </summary>
    Public Property Dieren() As List(Of Dier)
      Get
        Return Me._dieren
      End Get
      Set(ByVal value As List(Of Dier))
        ' Keeps the caller's list reference and does not touch AantalDieren. After a list of 28
        ' animals is assigned, AantalDieren still holds its earlier value until it is set on its
        ' own.
        Me._dieren = value
      End Set
    End Property
#End Region

  End Class
End Namespace
