Namespace BRIGHT_Framework.BS_Tools.BS_Melding
''' <summary>
''' Result of a process: pType tells success (GOED) or failure (FOUT), with a message and an
''' optional exception.
''' </summary>
Public Class Melding

#Region " Enum "
  ''' <summary>
  ''' De type van de melding
  ''' </summary>
  Public Enum EType
    ''' <summary>Het proces is succesvol verlopen</summary>
    GOED

    ''' <summary>Het proces is mislopen</summary>
    FOUT

  End Enum
#End Region

#Region " Constructors "
  ''' <summary>
  ''' Instantieert een lege melding
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Instantieert een nieuwe melding
  ''' </summary>
  ''' <param name="iType">De type van de melding</param>
  ''' <param name="iBericht">De tekst die de melding moet bevatten</param>
  ''' <param name="iException">(optioneel) Een Exception meegeven</param>
  Public Sub New(iType As EType, iBericht As String, Optional iException As Exception = Nothing)
    pType = iType
    pBericht = iBericht
    pException = iException
  End Sub

#End Region

#Region " Properties "
  ''' <summary>
  ''' De type van de melding
  ''' </summary>
  Private _type As EType
  ''' <summary>
  ''' A melding made with the empty constructor has pType GOED, the enum's zero value, and pBericht
  ''' and pException Nothing.
  ''' </summary>
  Public Property pType() As EType
    Get
      Return Me._type
    End Get
    Set(value As EType)
      Me._type = value
    End Set
  End Property

  ''' <summary>
  ''' Een tekstmelding
  ''' </summary>
  Private _bericht As String
  Public Property pBericht() As String
    Get
      Return Me._bericht
    End Get
    Set(value As String)
      Me._bericht = value
    End Set
  End Property

  ''' <summary>
  ''' Een exception
  ''' </summary>
  Private _exception As Exception
  ''' <summary>
  ''' Nothing when no exception was given. It is set separately from pType, so a FOUT melding may
  ''' have none.
  ''' </summary>
  Public Property pException() As Exception
    Get
      Return Me._exception
    End Get
    Set(value As Exception)
      Me._exception = value
    End Set
  End Property
#End Region

End Class
End Namespace
