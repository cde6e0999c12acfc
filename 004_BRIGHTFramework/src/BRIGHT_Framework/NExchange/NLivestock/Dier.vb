Namespace BRIGHT_Framework.NExchange.NLivestock
  ''' <summary>
  ''' One animal in a transport trip. Apart from Diersoort, every value is held as an unparsed
  ''' string, including dates, times, weight and amount. The properties store and return exactly
  ''' what was assigned, with no trimming, validation or culture conversion.
  ''' </summary>
  <Serializable()> _
  Public Class Dier

#Region "Fields"
    ''' <summary>
    ''' A Byte, so only 0 to 255 fit. Because the class is Serializable, field-based serializers
    ''' record these private field names, so renaming a field changes the serialized shape.
    ''' </summary>
    Private _diersoort As Byte
    ''' <summary>
    ''' Landcode and Levensnummer are two separate strings that nothing here joins or checks
    ''' together, so one can be set while the other is still Nothing. Dier does not override Equals,
    ''' so two instances holding the same pair still compare unequal by reference, and matching code
    ''' must compare both strings itself.
    ''' </summary>
    Private _landcode As String
    Private _levensnummer As String
    ''' <summary>
    ''' Dates and times come in separate strings, e.g. Laaddatum with Laadtijd. Nothing here
    ''' combines or orders them, so loading before unloading is not enforced.
    ''' </summary>
    Private _geboortedatum As String
    Private _geslacht As String
    Private _haarkleur As String
    Private _ras As String
    ''' <summary>
    ''' Each parent is described by plain strings rather than by a reference to another Dier. No
    ''' link to a parent record exists, and a parent value may name an animal that appears nowhere
    ''' else.
    ''' </summary>
    Private _moederLandcode As String
    Private _moederLevensnummer As String
    Private _vaderLandcode As String
    Private _vaderLevensnummer As String
    ''' <summary>
    ''' The father has this extra origin value and the mother has no matching field, so code that
    ''' fills both parents cannot treat them the same way.
    ''' </summary>
    Private _vaderHerkomstUBN As String
    ''' <summary>
    ''' Origin and destination each have the same four values in the same order: UBN, BeslagnrBE,
    ''' Naam and Landcode. None is required, and a new instance holds Nothing rather than an empty
    ''' string in each, so readers must handle both.
    ''' </summary>
    Private _herkomstUBN As String
    Private _herkomstBeslagnrBE As String
    Private _herkomstNaam As String
    Private _herkomstLandcode As String
    Private _bestemmingUBN As String
    Private _bestemmingBeslagnrBE As String
    Private _bestemmingNaam As String
    Private _bestemmingLandcode As String
    Private _laaddatum As String
    Private _laadtijd As String
    Private _losdatum As String
    Private _lostijd As String
    ''' <summary>
    ''' The trader values form a group like the origin and destination ones, but without a Landcode.
    ''' Nothing ties them to the transporter values on Rit.
    ''' </summary>
    Private _handelaarErkenningsnummer As String
    Private _handelaarBeslagnrBE As String
    Private _handelaarNaam As String
    Private _paspoortVersienrBE As String
    Private _paspoortBestalgnrBE As String
    ''' <summary>
    ''' Gewicht and Bedrag stay text, so no decimal separator is assumed. Any conversion to a number
    ''' belongs to the code that reads them.
    ''' </summary>
    Private _gewicht As String
    Private _bedrag As String
    ''' <summary>
    ''' Held as text rather than as a Boolean, so any value is accepted. Code reading it must decide
    ''' how to treat anything other than the values it expects, including Nothing on a new instance.
    ''' </summary>
    Private _vKI_JN As String
    Private _redenEinde As String
    Private _levensdagen As String
    Private _aanvoerdatumHouder As String
    Private _verzamelplaatsUBN As String
    Private _verzamelplaatsDatum As String
    ''' <summary>
    ''' The code and its description are stored side by side, and neither is looked up from the
    ''' other. They can disagree, or one can be empty while the other is set.
    ''' </summary>
    Private _opmerkingCode As String
    Private _opmerkingBeschrijving As String
    ''' <summary>
    ''' The three lists start as Nothing and stay so until assigned, so readers must test for
    ''' Nothing before iterating.
    ''' </summary>
    Private _geneesmiddelen As List(Of Geneesmiddel)
    Private _hBMetingen As List(Of HBMeting)
    Private _slacht As List(Of Slachting)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Because the type is Byte, a new Dier reports 0 until assigned, so 0 cannot be told apart
    ''' from a value that was never set. With integer overflow checks on, a caller converting an
    ''' Integer such as 300 with CByte gets an OverflowException before this setter is reached.
    ''' </summary>
    Public Property Diersoort() As Byte
      Get
        Return Me._diersoort
      End Get
      Set(ByVal value As Byte)
        Me._diersoort = value
      End Set
    End Property
    ''' <summary>
    ''' Like every String property here, the getter returns Nothing on a new instance. The setter
    ''' raises no change notification, because the class does not implement INotifyPropertyChanged,
    ''' so bound views will not refresh on their own.
    ''' </summary>
    Public Property Landcode() As String
      Get
        Return Me._landcode
      End Get
      Set(ByVal value As String)
        Me._landcode = value
      End Set
    End Property
    Public Property Levensnummer() As String
      Get
        Return Me._levensnummer
      End Get
      Set(ByVal value As String)
        Me._levensnummer = value
      End Set
    End Property
    Public Property Geboortedatum() As String
      Get
        Return Me._geboortedatum
      End Get
      Set(ByVal value As String)
        Me._geboortedatum = value
      End Set
    End Property
    Public Property Geslacht() As String
      Get
        Return Me._geslacht
      End Get
      Set(ByVal value As String)
        Me._geslacht = value
      End Set
    End Property
    Public Property Haarkleur() As String
      Get
        Return Me._haarkleur
      End Get
      Set(ByVal value As String)
        Me._haarkleur = value
      End Set
    End Property
    Public Property Ras() As String
      Get
        Return Me._ras
      End Get
      Set(ByVal value As String)
        Me._ras = value
      End Set
    End Property
    Public Property MoederLandcode() As String
      Get
        Return Me._moederLandcode
      End Get
      Set(ByVal value As String)
        Me._moederLandcode = value
      End Set
    End Property
    Public Property MoederLevensnummer() As String
      Get
        Return Me._moederLevensnummer
      End Get
      Set(ByVal value As String)
        Me._moederLevensnummer = value
      End Set
    End Property
    Public Property VaderLandcode() As String
      Get
        Return Me._vaderLandcode
      End Get
      Set(ByVal value As String)
        Me._vaderLandcode = value
      End Set
    End Property
    Public Property VaderLevensnummer() As String
      Get
        Return Me._vaderLevensnummer
      End Get
      Set(ByVal value As String)
        Me._vaderLevensnummer = value
      End Set
    End Property
    Public Property VaderHerkomstUBN() As String
      Get
        Return Me._vaderHerkomstUBN
      End Get
      Set(ByVal value As String)
        Me._vaderHerkomstUBN = value
      End Set
    End Property
    Public Property HerkomstUBN() As String
      Get
        Return Me._herkomstUBN
      End Get
      Set(ByVal value As String)
        Me._herkomstUBN = value
      End Set
    End Property
    Public Property HerkomstBeslagnrBE() As String
      Get
        Return Me._herkomstBeslagnrBE
      End Get
      Set(ByVal value As String)
        Me._herkomstBeslagnrBE = value
      End Set
    End Property
    Public Property HerkomstNaam() As String
      Get
        Return Me._herkomstNaam
      End Get
      Set(ByVal value As String)
        Me._herkomstNaam = value
      End Set
    End Property
    Public Property HerkomstLandcode() As String
      Get
        Return Me._herkomstLandcode
      End Get
      Set(ByVal value As String)
        Me._herkomstLandcode = value
      End Set
    End Property
    Public Property BestemmingUBN() As String
      Get
        Return Me._bestemmingUBN
      End Get
      Set(ByVal value As String)
        Me._bestemmingUBN = value
      End Set
    End Property
    Public Property BestemmingBeslagnrBE() As String
      Get
        Return Me._bestemmingBeslagnrBE
      End Get
      Set(ByVal value As String)
        Me._bestemmingBeslagnrBE = value
      End Set
    End Property
    Public Property BestemmingNaam() As String
      Get
        Return Me._bestemmingNaam
      End Get
      Set(ByVal value As String)
        Me._bestemmingNaam = value
      End Set
    End Property
    Public Property BestemmingLandcode() As String
      Get
        Return Me._bestemmingLandcode
      End Get
      Set(ByVal value As String)
        Me._bestemmingLandcode = value
      End Set
    End Property
    ''' <summary>
    ''' The date comes in its own string and is never parsed. A value in an unexpected format is
    ''' kept as it is and only fails later, wherever a reader converts it.
    ''' </summary>
    Public Property Laaddatum() As String
      Get
        Return Me._laaddatum
      End Get
      Set(ByVal value As String)
        Me._laaddatum = value
      End Set
    End Property
    Public Property Laadtijd() As String
      Get
        Return Me._laadtijd
      End Get
      Set(ByVal value As String)
        Me._laadtijd = value
      End Set
    End Property
    Public Property Losdatum() As String
      Get
        Return Me._losdatum
      End Get
      Set(ByVal value As String)
        Me._losdatum = value
      End Set
    End Property
    Public Property Lostijd() As String
      Get
        Return Me._lostijd
      End Get
      Set(ByVal value As String)
        Me._lostijd = value
      End Set
    End Property
    Public Property HandelaarErkenningsnummer() As String
      Get
        Return Me._handelaarErkenningsnummer
      End Get
      Set(ByVal value As String)
        Me._handelaarErkenningsnummer = value
      End Set
    End Property
    Public Property HandelaarBeslagnrBE() As String
      Get
        Return Me._handelaarBeslagnrBE
      End Get
      Set(ByVal value As String)
        Me._handelaarBeslagnrBE = value
      End Set
    End Property
    Public Property HandelaarNaam() As String
      Get
        Return Me._handelaarNaam
      End Get
      Set(ByVal value As String)
        Me._handelaarNaam = value
      End Set
    End Property
    Public Property PaspoortVersienrBE() As String
      Get
        Return Me._paspoortVersienrBE
      End Get
      Set(ByVal value As String)
        Me._paspoortVersienrBE = value
      End Set
    End Property
    Public Property PaspoortBestalgnrBE() As String
      Get
        Return Me._paspoortBestalgnrBE
      End Get
      Set(ByVal value As String)
        Me._paspoortBestalgnrBE = value
      End Set
    End Property
    Public Property Gewicht() As String
      Get
        Return Me._gewicht
      End Get
      Set(ByVal value As String)
        Me._gewicht = value
      End Set
    End Property
    ''' <summary>
    ''' Kept as text, so "12,50" and "12.50" are both stored unchanged and compare as different
    ''' strings. Summing amounts across a trip's Dieren needs each value parsed with an agreed
    ''' culture first.
    ''' </summary>
    Public Property Bedrag() As String
      Get
        Return Me._bedrag
      End Get
      Set(ByVal value As String)
        Me._bedrag = value
      End Set
    End Property
    Public Property VKI_JN() As String
      Get
        Return Me._vKI_JN
      End Get
      Set(ByVal value As String)
        Me._vKI_JN = value
      End Set
    End Property
    Public Property RedenEinde() As String
      Get
        Return Me._redenEinde
      End Get
      Set(ByVal value As String)
        Me._redenEinde = value
      End Set
    End Property
    ''' <summary>
    ''' Stored as given. It is not computed from Geboortedatum, and the two can disagree.
    ''' </summary>
    Public Property Levensdagen() As String
      Get
        Return Me._levensdagen
      End Get
      Set(ByVal value As String)
        Me._levensdagen = value
      End Set
    End Property
    Public Property AanvoerdatumHouder() As String
      Get
        Return Me._aanvoerdatumHouder
      End Get
      Set(ByVal value As String)
        Me._aanvoerdatumHouder = value
      End Set
    End Property
    Public Property VerzamelplaatsUBN() As String
      Get
        Return Me._verzamelplaatsUBN
      End Get
      Set(ByVal value As String)
        Me._verzamelplaatsUBN = value
      End Set
    End Property
    Public Property VerzamelplaatsDatum() As String
      Get
        Return Me._verzamelplaatsDatum
      End Get
      Set(ByVal value As String)
        Me._verzamelplaatsDatum = value
      End Set
    End Property
    Public Property OpmerkingCode() As String
      Get
        Return Me._opmerkingCode
      End Get
      Set(ByVal value As String)
        Me._opmerkingCode = value
      End Set
    End Property
    Public Property OpmerkingBeschrijving() As String
      Get
        Return Me._opmerkingBeschrijving
      End Get
      Set(ByVal value As String)
        Me._opmerkingBeschrijving = value
      End Set
    End Property
    ''' <summary>
    ''' Returns the list itself, not a copy, so changes made through it show in this animal.
    ''' </summary>
    Public Property Geneesmiddelen() As List(Of Geneesmiddel)
      Get
        Return Me._geneesmiddelen
      End Get
      Set(ByVal value As List(Of Geneesmiddel))
        ' Stores the reference passed in, so the caller and this animal then share one list.
        ' Assigning Nothing is accepted and puts the property back into its unset state.
        Me._geneesmiddelen = value
      End Set
    End Property
    ''' <summary>
    ''' This list is shared in the same way as Geneesmiddelen. Later Add or Remove calls on the
    ''' caller's list change this animal too.
    ''' </summary>
    Public Property HBMetingen() As List(Of HBMeting)
      Get
        Return Me._hBMetingen
      End Get
      Set(ByVal value As List(Of HBMeting))
        ' HBMeting is also marked Serializable, so a field-based serializer writes these readings
        ' as part of the Dier it belongs to.
        Me._hBMetingen = value
      End Set
    End Property
    ''' <summary>
    ''' The list allows zero, one or several Slachting entries per animal. Nothing here limits the
    ''' count or orders the entries by Datum or Volgnr.
    ''' </summary>
    Public Property Slacht() As List(Of Slachting)
      Get
        Return Me._slacht
      End Get
      Set(ByVal value As List(Of Slachting))
        Me._slacht = value
      End Set
    End Property
#End Region

  End Class
End Namespace
