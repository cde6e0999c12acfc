Option Strict On
Option Explicit On
Imports System.Runtime.CompilerServices
Imports BRIGHT_Framework.NTools

Namespace BRIGHT_Framework
Public Module NToolsNExtensionsDateTime
#Region "Public Enums"
  Public Enum EFirstDayOfWeek
    Sunday = FirstDayOfWeek.Sunday
    Monday = FirstDayOfWeek.Monday
    Tuesday = FirstDayOfWeek.Tuesday
    Wednesday = FirstDayOfWeek.Wednesday
    Thursday = FirstDayOfWeek.Thursday
    Friady = FirstDayOfWeek.Friday
    Saturday = FirstDayOfWeek.Saturday
  End Enum
#End Region

#Region "Public Functions (Get)"
  ''' <summary>
  ''' Haalt het daynummer van iDate terug
  ''' </summary>
  ''' <returns>Daynummer</returns>
  <Extension()> Public Function mGetDaynumber(iDate As Date,
                                              Optional iFirstDayOfWeek As Microsoft.VisualBasic.FirstDayOfWeek = Microsoft.VisualBasic.FirstDayOfWeek.Monday) As Integer
    Dim lReturn As Integer = -1

    ' Weekday counts 1–7 from iFirstDayOfWeek. With the default Monday, Monday = 1 and Sunday = 7.
    lReturn = Weekday(iDate, iFirstDayOfWeek)

    Return lReturn
  End Function

  ''' <summary>
  ''' Haalt het jaar van de weeknummer van iDate terug
  ''' </summary>
  ''' <returns>Jaarnummer van de weeknummer van iDate</returns>
  <Obsolete("Use mGetWeeknumberYear_Iso8601", True)>
  <Extension()> Public Function mGetWeeknumberYear(iDate As Date,
                                                   Optional iFirstDayOfWeek As EFirstDayOfWeek = EFirstDayOfWeek.Monday) As Integer
    Dim lReturn As Integer = -1
    Return lReturn

  End Function

  ''' <summary>
  ''' Haalt het weeknummer terug
  ''' </summary>
  ''' <returns>Weeknummer terug</returns>
  <Obsolete("Use mGetWeeknumberYear_Iso8601", True)>
  <Extension()> Public Function mGetWeeknumberWeek(iDate As Date,
                                                   Optional iFirstDayOfWeek As EFirstDayOfWeek = EFirstDayOfWeek.Monday) As Integer
    Dim lReturn As Integer = -1
    Return lReturn
  End Function

  ''' <summary>
  ''' Haalt het ISO week terug
  ''' </summary>
  <Extension()>
  Public Function mGetWeeknumberWeek_Iso8601(iDate As Date,
                                             Optional iFirstDayOfWeek As EFirstDayOfWeek = EFirstDayOfWeek.Monday) As Integer
    Dim lReturn As Integer = -1

    Dim dt As Date = iDate

    ' ISO weekday number, Monday = 1 through Sunday = 7. DayOfWeek has Sunday = 0, so (0 + 6) Mod
    ' 7 + 1 = 7 and Monday gives (1 + 6) Mod 7 + 1 = 1.
    Dim ThursDayWeekDayNr As Integer = 1 + (CInt(dt.DayOfWeek) + 6) Mod 7
    ' Moves to the Thursday of the same Monday-based week, e.g. a Sunday (7) goes back 3 days. An
    ' ISO week belongs to the year that holds its Thursday.
    Dim thursDay As Date = dt.AddDays(4 - ThursDayWeekDayNr)

    Dim jan1 As Date = New Date(thursDay.Year, 1, 1)

    ' The week counts from the Thursday's own January 1st. A Thursday 0–6 days after it is week 1,
    ' 7–13 days after it is week 2.
    lReturn = CInt(Math.Floor((thursDay - jan1).TotalDays / 7) + 1)

    Return lReturn
  End Function

  <Extension()>
  Public Function mGetWeeknumberYear_Iso8601(iDate As Date,
                                             Optional iFirstDayOfWeek As EFirstDayOfWeek = EFirstDayOfWeek.Monday) As Integer
    Dim lReturn As Integer = -1

    Dim dt As Date = iDate

    ' Same Thursday shift as mGetWeeknumberWeek_Iso8601. The year returned can differ from
    ' iDate.Year in the first or last days of a year, so pair it with that week number, not with
    ' iDate.Year.
    Dim ThursDayWeekDayNr As Integer = 1 + (CInt(dt.DayOfWeek) + 6) Mod 7
    Dim thursDay As Date = dt.AddDays(4 - ThursDayWeekDayNr)

    lReturn = thursDay.Year

    Return lReturn
  End Function

  ''' <summary>
  ''' Haalt de eerste datum op de eerste dag van de week van iDate terug
  ''' </summary>
  ''' <param name="iDate">DateTime</param>
  <Extension()>
  Public Function mGetWeeknumberFirstDate(iDate As Date,
                                          Optional iFirstDayOfWeek As EFirstDayOfWeek = EFirstDayOfWeek.Monday) As Date
    Dim lReturn As Date = iDate

    'algorithme:
    '1:min (0=zondag)
    '2:max 7

    lReturn = lReturn.AddDays(1 - Weekday(lReturn, CType(iFirstDayOfWeek, Microsoft.VisualBasic.FirstDayOfWeek)))

    Return lReturn
  End Function

  ''' <summary>
  ''' Haalt de naam van iDateTime terug
  ''' </summary>
  <Extension()> Public Function mGetName(iDate As Date,
                                          Optional iShort As Boolean = False) As Object
    Dim lReturn As String = ""
    ' The day has no leading zero. The result is built as a String even though the function
    ' returns Object.
    lReturn &= iDate.Day
    lReturn &= " "
    lReturn &= iDate.mGetNameMonth(iShort)
    lReturn &= " "
    lReturn &= iDate.Year
    Return lReturn
  End Function

  <Extension()> Public Function mGetNameDay(iDate As Date,
                                            Optional iShort As Boolean = False) As String
    Dim lReturn As String = ""
    lReturn = NType.DateTime.mGetDayName(iDate.DayOfWeek, iShort)
    Return lReturn
  End Function

  <Extension()> Public Function mGetNameMonth(iDate As Date,
                                              Optional iShort As Boolean = False) As String
    Dim lReturn As String = Nothing
    lReturn = NType.DateTime.mGetMonthName(iDate.Month, iShort)
    Return lReturn
  End Function

  <Extension()> Public Function mGetKeyDate(iDate As Date) As String
    ' Fixed-width digits, so these keys sort as text in chronological order.
    Return String.Format("{0:yyyyMMdd}", iDate)
  End Function

  <Extension()> Public Function mGetKeyTime(iDate As Date) As String
    ' HH is the 24-hour clock, so 1 PM gives "13".
    Return String.Format("{0:HHmmss}", iDate)
  End Function

  <Extension()> Public Function mGetKeyDateTime(iDate As Date) As String
    Return String.Format("{0:yyyyMMddHHmmss}", iDate)
  End Function

  <Extension()> Public Function mGetFormatedDate(iDate As Date) As String
    Return String.Format("{0:dd-MM-yyyy}", iDate)
  End Function

  <Extension()> Public Function mGetFormatedDateTime(iDate As Date) As String
    Return String.Format("{0:dd-MM-yyyy HH:mm:ss}", iDate)
  End Function

  <Extension()> Public Function mGetFormatedTime(iDate As Date) As String
    Return String.Format("{0:HH:mm:ss}", iDate)
  End Function

  ''' <summary>
  ''' Haalt het jaar en het weeknummer op van een DateTime.
  ''' </summary>
  ''' <param name="iDate">DateTime</param>
  ''' <param name="iSplitByDash">Geeft aan of het jaar en weeknummer door een '-' gescheiden moeten worden</param>
  ''' <returns>Jaar (WeekJaar) en Weeknummer van de DateTime</returns>
  <Obsolete("Use mGetFormatedYearWeek_Iso8601", True)>
  <Extension()> Public Function mGetFormatedYearWeek(iDate As Date,
                                                     Optional iSplitByDash As Boolean = True) As String
    Dim lReturn As String = ""
    Return lReturn
  End Function

  <Extension()> Public Function mGetFormatedYearWeek_Iso8601(iDate As Date,
                                                             Optional iSplitByDash As Boolean = True) As String
    Dim lReturn As String = ""
    ' The year is padded to 4 digits and the week to 2, so week 5 is written "05". Both parts come
    ' from the ISO functions, so the year matches the week.
    lReturn &= iDate.mGetWeeknumberYear_Iso8601.ToString("0000")
    If iSplitByDash Then lReturn &= "-"
    lReturn &= iDate.mGetWeeknumberWeek_Iso8601.ToString("00")
    Return lReturn
  End Function

#End Region

End Module
End Namespace
