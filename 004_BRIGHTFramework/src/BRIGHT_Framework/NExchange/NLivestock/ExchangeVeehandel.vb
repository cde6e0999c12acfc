' Serializable container for one message: header text values and a list of Rit entries, each
' exposed through a plain get/set property with no checks.
Namespace BRIGHT_Framework.NExchange.NLivestock
  <Serializable()> _
  Public Class ExchangeVeehandel 
#Region "Fields"
    Private _berichtVersie As String
    Private _houderUBN As String
    Private _houderNummerExtern As String
    Private _houderNaam As String
    Private _medewerkerNaam As String
    ''' <summary>
    ''' No initializer, so Ritten is Nothing until a list is assigned; callers must set one before
    ''' adding entries.
    ''' </summary>
    Private _ritten As List(Of Rit)
#End Region

#Region "Properties"
    Public Property BerichtVersie() As String
      Set(ByVal iValue As String)
        Me._berichtVersie = iValue
      End Set
      Get
        Return Me._berichtVersie
      End Get
    End Property
    Public Property HouderUBN() As String
      Set(ByVal iValue As String)
        Me._houderUBN = iValue
      End Set
      Get
        Return Me._houderUBN
      End Get
    End Property
    Public Property HouderNummerExtern() As String
      Set(ByVal iValue As String)
        Me._houderNummerExtern = iValue
      End Set
      Get
        Return Me._houderNummerExtern
      End Get
    End Property
    Public Property HouderNaam() As String
      Set(ByVal iValue As String)
        Me._houderNaam = iValue
      End Set
      Get
        Return Me._houderNaam
      End Get
    End Property
    Public Property MedewerkerNaam() As String
      Set(ByVal iValue As String)
        Me._medewerkerNaam = iValue
      End Set
      Get
        Return Me._medewerkerNaam
      End Get
    End Property
    ''' <summary>
    ''' The setter keeps the caller's list reference rather than copying it, so later changes to
    ''' that list show up here.
    ''' </summary>
    Public Property Ritten() As List(Of Rit)
      Set(ByVal iValue As List(Of Rit))
        Me._ritten = iValue
      End Set
      Get
        Return Me._ritten
      End Get
    End Property
#End Region

  End Class
End Namespace
