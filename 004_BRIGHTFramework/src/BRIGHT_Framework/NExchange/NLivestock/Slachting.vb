Namespace BRIGHT_Framework.NExchange.NLivestock
  ''' <summary>
  ''' One slaughter result. Weights, grade, fat and colour stay as strings without parsing.
  ''' </summary>
  <Serializable()> _
  Public Class Slachting

#Region "Fields"
    ''' <summary>
    ''' Datum and Tijd are separate unparsed strings, so ordering slaughters needs both parsed
    ''' together. Sorting by the Datum text works only if every value uses the same fixed format.
    ''' </summary>
    Private _datum As String
    Private _tijd As String
    ''' <summary>
    ''' Stored as text, so "10" sorts before "9". Nothing here makes the value unique within an
    ''' animal's Slacht list.
    ''' </summary>
    Private _volgnr As String
    ''' <summary>
    ''' The warm, cold and settlement weights are three separate values. None is computed from
    ''' another here, so this class does not keep them consistent.
    ''' </summary>
    Private _warmgewicht As String
    Private _koudgewicht As String
    Private _afrekengewicht As String
    ''' <summary>
    ''' The grade is stored exactly as given, with no check against any fixed set of values.
    ''' </summary>
    Private _seurop As String
    ''' <summary>
    ''' Vet and Kleur are free text too. Differences in case or spacing are kept, so values that are
    ''' otherwise equal compare unequal.
    ''' </summary>
    Private _vet As String
    Private _kleur As String
#End Region

#Region "Properties"
    Public Property Datum() As String
      Get
        Return Me._datum
      End Get
      Set(ByVal value As String)
        Me._datum = value
      End Set
    End Property
    Public Property Tijd() As String
      Get
        Return Me._tijd
      End Get
      Set(ByVal value As String)
        Me._tijd = value
      End Set
    End Property
    Public Property Volgnr() As String
      Get
        Return Me._volgnr
      End Get
      Set(ByVal value As String)
        Me._volgnr = value
      End Set
    End Property
    Public Property Warmgewicht() As String
      Get
        Return Me._warmgewicht
      End Get
      Set(ByVal value As String)
        Me._warmgewicht = value
      End Set
    End Property
    Public Property Koudgewicht() As String
      Get
        Return Me._koudgewicht
      End Get
      Set(ByVal value As String)
        Me._koudgewicht = value
      End Set
    End Property
    Public Property Afrekengewicht() As String
      Get
        Return Me._afrekengewicht
      End Get
      Set(ByVal value As String)
        Me._afrekengewicht = value
      End Set
    End Property
    Public Property Seurop() As String
      Get
        Return Me._seurop
      End Get
      Set(ByVal value As String)
        Me._seurop = value
      End Set
    End Property
    Public Property Vet() As String
      Get
        Return Me._vet
      End Get
      Set(ByVal value As String)
        Me._vet = value
      End Set
    End Property
    Public Property Kleur() As String
      Get
        Return Me._kleur
      End Get
      Set(ByVal value As String)
        Me._kleur = value
      End Set
    End Property
#End Region

  End Class
End Namespace
