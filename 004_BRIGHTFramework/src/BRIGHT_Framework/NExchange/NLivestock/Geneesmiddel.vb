' Serializable record of seven text values, each behind a plain get/set property with no parsing
' or validation.
Namespace BRIGHT_Framework.NExchange.NLivestock
  <Serializable()> _
  Public Class Geneesmiddel

#Region "Fields"
    ''' <summary>
    ''' Date values are kept as strings, so no date format is enforced; the code that writes them
    ''' and the code that reads them must agree on one.
    ''' </summary>
    Private _datumEersteBehandeling As String
    Private _datumLaatsteBehandeling As String
    ''' <summary>
    ''' Stored as text too, so a non-numeric value is accepted as is, and any arithmetic needs a
    ''' parse first.
    ''' </summary>
    Private _aantalBehandelingen As String
    Private _diagnoseBehandeling As String
    Private _geneesmiddelNaam As String
    Private _regNLmiddel As String
    ''' <summary>
    ''' Also a date held as text. Comparing such strings orders them by characters, not by date,
    ''' unless the format happens to sort that way.
    ''' </summary>
    Private _datumEindeWachttermijn As String
#End Region

#Region "Properties"
    Public Property DatumEersteBehandeling() As String
      Get
        Return Me._datumEersteBehandeling
      End Get
      Set(ByVal value As String)
        Me._datumEersteBehandeling = value
      End Set
    End Property
    Public Property DatumLaatsteBehandeling() As String
      Get
        Return Me._datumLaatsteBehandeling
      End Get
      Set(ByVal value As String)
        Me._datumLaatsteBehandeling = value
      End Set
    End Property
    Public Property AantalBehandelingen() As String
      Get
        Return Me._aantalBehandelingen
      End Get
      Set(ByVal value As String)
        Me._aantalBehandelingen = value
      End Set
    End Property
    Public Property DiagnoseBehandeling() As String
      Get
        Return Me._diagnoseBehandeling
      End Get
      Set(ByVal value As String)
        Me._diagnoseBehandeling = value
      End Set
    End Property
    Public Property GeneesmiddelNaam() As String
      Get
        Return Me._geneesmiddelNaam
      End Get
      Set(ByVal value As String)
        Me._geneesmiddelNaam = value
      End Set
    End Property
    Public Property RegNLmiddel() As String
      Get
        Return Me._regNLmiddel
      End Get
      Set(ByVal value As String)
        Me._regNLmiddel = value
      End Set
    End Property
    Public Property DatumEindeWachttermijn() As String
      Get
        Return Me._datumEindeWachttermijn
      End Get
      Set(ByVal value As String)
        Me._datumEindeWachttermijn = value
      End Set
    End Property
#End Region

  End Class
End Namespace
