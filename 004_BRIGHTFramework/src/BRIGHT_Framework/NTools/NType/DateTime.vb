Imports ValteVio.Language
Namespace BRIGHT_Framework.NTools.NType
Public Class DateTime

    ''' <summary>
    ''' Returns the Monday of ISO week iWeek of iYear.
    ''' </summary>
    Public Shared Function mGetDate(ByVal iYear As Integer, ByVal iWeek As Integer) As System.DateTime
        'Bepaal eerste dag van de week voor het gevraagde jaar
        '   Helaas geeft clsDatum.mWeek_Get alleen voor eerste dagen van jaar met zondag als eerste dag van het jaar de verkeerde week.
        '   mWeek_Get_Iso8601 geeft voor andere dagen van het jaar in mogelijkheid een foute week. Dit moet eerst wordt bepaald:
        Dim mDate As New System.DateTime(iYear, 1, 1)
        'Naar de maandag van de week
        mDate = mDate.AddDays(1 - If(mDate.DayOfWeek = 0, 7, mDate.DayOfWeek))

        ' That Monday can still belong to the last week of the previous ISO year, when the year
        ' starts on Friday to Sunday. Step forward one week until it lies in week 1 of iYear.
        While NToolsNExtensionsDateTime.mGetWeeknumberYear_Iso8601(mDate, NToolsNExtensionsDateTime.EFirstDayOfWeek.Monday) < iYear OrElse NToolsNExtensionsDateTime.mGetWeeknumberWeek_Iso8601(mDate, NToolsNExtensionsDateTime.EFirstDayOfWeek.Monday) < 1
            mDate = mDate.AddDays(7)
        End While

        'Voeg aantal weken toe aan eerste maandag van het jaar om de gevraagde dag uit te bekomen
        mDate = mDate.AddDays((iWeek - 1) * 7)

        Return mDate

    End Function

    ''' <summary>
    ''' Geef naam van dag van week
    ''' </summary>
    ''' <param name="iDayOfWeek">System.DateTime.DayOfWeek item.</param>
    ''' <param name="iShort">Geef afkortingsvorm van naam van dag</param>
    ''' <returns>Geef tekst die naam van dag voorstelt</returns>
    Public Shared Function mGetDayName(ByVal iDayOfWeek As System.DayOfWeek, Optional ByVal iShort As Boolean = False) As String
        ' A value outside the DayOfWeek members returns "".
        Dim mResult As String = ""

        Select Case iDayOfWeek
            Case DayOfWeek.Monday
                mResult = If(iShort, GENERAL_MONDAY_SHORT, GENERAL_MONDAY)
            Case DayOfWeek.Tuesday
                mResult = If(iShort, GENERAL_TUESDAY_SHORT, GENERAL_TUESDAY)
            Case DayOfWeek.Wednesday
                mResult = If(iShort, GENERAL_WEDNESDAY_SHORT, GENERAL_WEDNESDAY)
            Case DayOfWeek.Thursday
                mResult = If(iShort, GENERAL_THURSDAY_SHORT, GENERAL_THURSDAY)
            Case DayOfWeek.Friday
                mResult = If(iShort, GENERAL_FRIDAY_SHORT, GENERAL_FRIDAY)
            Case DayOfWeek.Saturday
                mResult = If(iShort, GENERAL_SATURDAY_SHORT, GENERAL_SATURDAY)
            Case DayOfWeek.Sunday
                mResult = If(iShort, GENERAL_SUNDAY_SHORT, GENERAL_SUNDAY)
        End Select

        Return mResult
    End Function

    ''' <summary>
    ''' Geef naam van maand
    ''' </summary>
    ''' <param name="iMonth">Maandnummer dat naam vraagt.</param>
    ''' <param name="iShort">Afkorting van maandnaam vragen.</param>
    ''' <returns>Geef string die naam van maand voorstelt.</returns>
    Public Shared Function mGetMonthName(ByVal iMonth As Integer, Optional ByVal iShort As Boolean = False) As String
        ' A month outside 1 to 12 returns Nothing.
        Dim mResult As String = Nothing

        Select Case iMonth
            Case 1
                mResult = If(iShort, GENERAL_JANUARY_SHORT, GENERAL_JANUARY)
            Case 2
                mResult = If(iShort, GENERAL_FEBRUARY_SHORT, GENERAL_FEBRUARY)
            Case 3
                mResult = If(iShort, GENERAL_MARCH_SHORT, GENERAL_MARCH)
            Case 4
                mResult = If(iShort, GENERAL_APRIL_SHORT, GENERAL_APRIL)
            Case 5
                mResult = If(iShort, GENERAL_MAY_SHORT, GENERAL_MAY)
            Case 6
                mResult = If(iShort, GENERAL_JUNE_SHORT, GENERAL_JUNE)
            Case 7
                mResult = If(iShort, GENERAL_JULY_SHORT, GENERAL_JULY)
            Case 8
                mResult = If(iShort, GENERAL_AUGUST_SHORT, GENERAL_AUGUST)
            Case 9
                mResult = If(iShort, GENERAL_SEPTEMBER_SHORT, GENERAL_SEPTEMBER)
            Case 10
                mResult = If(iShort, GENERAL_OCTOBER_SHORT, GENERAL_OCTOBER)
            Case 11
                mResult = If(iShort, GENERAL_NOVEMBER_SHORT, GENERAL_NOVEMBER)
            Case 12
                mResult = If(iShort, GENERAL_DECEMBER_SHORT, GENERAL_DECEMBER)
        End Select

        Return mResult
    End Function

    ''' <summary>
    ''' Bereken aantal dagen
    ''' </summary>
    ''' <param name="iDateFrom">Start datum</param>
    ''' <param name="iDateUntil">Eind datum</param>
    ''' <returns>Aantal dagen</returns>
    Public Shared Function mGetNumberOfDays(ByVal iDateFrom As System.DateTime, ByVal iDateUntil As System.DateTime) As Decimal
        Dim mResult As Decimal = 0D
        ' Days drops partial days and truncates toward zero. For example, 36 hours gives 1, and an
        ' earlier iDateUntil gives a negative count.
        mResult = iDateUntil.Subtract(iDateFrom).Days
        Return mResult
    End Function


    ''' <summary>
    ''' Bereken aantal weken
    ''' </summary>
    ''' <param name="iDateFrom">Start datum</param>
    ''' <param name="iDateUntil">Eind datum</param>
    ''' <returns>Aantal weken en 1/10 dagen</returns>
    Public Shared Function mGetNumberOfWeeks(ByVal iDateFrom As System.DateTime, ByVal iDateUntil As System.DateTime) As Decimal

        Dim mResult As Decimal = 0D
        'param. bereken aantal dagen
        Dim mNumber As Decimal = mGetNumberOfDays(iDateFrom, iDateUntil)
        ' Whole weeks plus leftover days as one decimal digit, not a fraction of a week. For
        ' example, 17 days gives 2 + 3/10 = 2.3.
        mResult = Math.Floor(mNumber / 7) + ((mNumber Mod 7) / 10)

        Return mResult
    End Function

    ''' <summary>
    ''' bereken aantal maanden
    ''' </summary>
    ''' <param name="iDateFrom">Start datum</param>
    ''' <param name="iDateUntil">Eind datum</param>
    ''' <returns>Aantal maanden, indien volledige maanden dan getal, indien er zijn aantal dagen (resterende dagen), dan getal.dagdag</returns>
    Public Shared Function mGetNumberOfMonths(ByVal iDateFrom As System.DateTime, ByVal iDateUntil As System.DateTime) As Decimal
        Dim mResult As Decimal = 0D
        ' Counting months from year zero makes the difference work across years. For example,
        ' month 11 to month 2 of the next year gives 14 - 11 = 3.
        Dim iMonthfrom As Integer = iDateFrom.Year * 12 + iDateFrom.Month
        Dim iMonthUntil As Integer = iDateUntil.Year * 12 + iDateUntil.Month
        Dim mMonths As Integer = iMonthUntil - iMonthfrom ' dit is het rechtstreeks aantal te geven 'volledige maanden'
        Dim mdays As Integer = iDateUntil.Day - iDateFrom.Day ' dit is berekening voor 'dag verschil'.
        If mdays < 0 Then
            ' Month + 1 rolls December over into January. The day before the 1st is the last day
            ' of iDateFrom's month, so .Day is that month's length.
            Dim DaysInPreviousMonth As System.DateTime = DateSerial(iDateFrom.Year, iDateFrom.Month + 1, 1).AddDays(-1)
            mMonths -= 1
            mdays += DaysInPreviousMonth.Day
        End If
        ' Leftover days go in hundredths. For example, from the 30th of a 31-day month to the 5th
        ' of the month after: 1 month and -25 days becomes 0 months and 6 days, which gives 0.06.
        mResult = mMonths + mdays / 100 ' totaal aantal maanden

        Return mResult
    End Function

End Class
End Namespace
