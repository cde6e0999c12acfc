Namespace BRIGHT_Framework.NExchange.NLivestock
  ''' <summary>
  ''' One blood reading for an animal. All twelve values are strings stored without parsing, so
  ''' HBWaarde, for example, is not checked to be numeric or within any range.
  ''' </summary>
  <Serializable()> _
  Public Class HBMeting

#Region "Fields"
    Private _afdeling As String
    ''' <summary>
    ''' Held as text, so sequence numbers sort as strings, with "10" before "2" unless they are
    ''' parsed first. Nothing here checks that they are unique within an Afdeling.
    ''' </summary>
    Private _volgnummer As String
    ''' <summary>
    ''' A string rather than a Boolean, so any text is accepted. A new reading holds Nothing, which
    ''' is a different state from an empty string.
    ''' </summary>
    Private _eersteDier_JN As String
    Private _koppelnummer As String
    Private _leeftijdWeken As String
    Private _hemaWeeknummer As String
    Private _hBMeetDatum As String
    ''' <summary>
    ''' The reading number is separate from HBMeetDatum, and nothing orders readings by either one.
    ''' A list of HBMeting keeps whatever order it was filled in.
    ''' </summary>
    Private _hBMetingnr As String
    Private _hBWaarde As String
    Private _hBBijspuitenCC As String
    ''' <summary>
    ''' The field and the property share this exact name. Field-based serializers record the field
    ''' name, so renaming it changes the stored shape.
    ''' </summary>
    Private _hBBuispuitenAantalMaal As String
    Private _hBVerwachting As String
#End Region

#Region "Properties"
    Public Property Afdeling() As String
      Get
        Return Me._afdeling
      End Get
      Set(ByVal value As String)
        Me._afdeling = value
      End Set
    End Property
    Public Property Volgnummer() As String
      Get
        Return Me._volgnummer
      End Get
      Set(ByVal value As String)
        Me._volgnummer = value
      End Set
    End Property
    Public Property EersteDier_JN() As String
      Get
        Return Me._eersteDier_JN
      End Get
      Set(ByVal value As String)
        Me._eersteDier_JN = value
      End Set
    End Property
    Public Property Koppelnummer() As String
      Get
        Return Me._koppelnummer
      End Get
      Set(ByVal value As String)
        Me._koppelnummer = value
      End Set
    End Property
    ''' <summary>
    ''' Kept apart from HemaWeeknummer and HBMeetDatum. None is derived from another here, so they
    ''' can disagree.
    ''' </summary>
    Public Property LeeftijdWeken() As String
      Get
        Return Me._leeftijdWeken
      End Get
      Set(ByVal value As String)
        Me._leeftijdWeken = value
      End Set
    End Property
    Public Property HemaWeeknummer() As String
      Get
        Return Me._hemaWeeknummer
      End Get
      Set(ByVal value As String)
        Me._hemaWeeknummer = value
      End Set
    End Property
    Public Property HBMeetDatum() As String
      Get
        Return Me._hBMeetDatum
      End Get
      Set(ByVal value As String)
        Me._hBMeetDatum = value
      End Set
    End Property
    Public Property HBMetingnr() As String
      Get
        Return Me._hBMetingnr
      End Get
      Set(ByVal value As String)
        Me._hBMetingnr = value
      End Set
    End Property
    ''' <summary>
    ''' Parse before comparing readings, because as strings "9" sorts after "10".
    ''' </summary>
    Public Property HBWaarde() As String
      Get
        Return Me._hBWaarde
      End Get
      Set(ByVal value As String)
        Me._hBWaarde = value
      End Set
    End Property
    Public Property HBBijspuitenCC() As String
      Get
        Return Me._hBBijspuitenCC
      End Get
      Set(ByVal value As String)
        Me._hBBijspuitenCC = value
      End Set
    End Property
    Public Property HBBuispuitenAantalMaal() As String
      Get
        Return Me._hBBuispuitenAantalMaal
      End Get
      Set(ByVal value As String)
        Me._hBBuispuitenAantalMaal = value
      End Set
    End Property
    ''' <summary>
    ''' An expected value stored next to HBWaarde. Nothing here compares the two or derives one from
    ''' the other.
    ''' </summary>
    Public Property HBVerwachting() As String
      Get
        Return Me._hBVerwachting
      End Get
      Set(ByVal value As String)
        Me._hBVerwachting = value
      End Set
    End Property
#End Region

  End Class
End Namespace
