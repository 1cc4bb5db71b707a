Imports PersianToolsPack

Public Class PersianDateTests
    ' 15 December 2026 is a Tuesday, 24 Azar 1405, Julian Day Number 2461390.
    Private ReadOnly Tuesday As Date = New Date(2026, 12, 15)

    <Fact>
    Public Sub ToShamsiGivesEveryPartOfThePersianDate()
        ' The 15 hours are added to show that the time of day does not change the date's parts.
        Dim pdt As PersianDate.PersianDateType = PersianDate.ToShamsi(Tuesday.AddHours(15))
        Assert.Equal(1405, pdt.Year)
        Assert.Equal(9, pdt.month)
        Assert.Equal(24, pdt.Day)
        Assert.Equal("آذر", pdt.Monthame)
        Assert.Equal("سه‌شنبه", pdt.DayInweek)
        Assert.Equal(4, pdt.DayIndex)
        ' Day of year 270 is six 31-day months (186) plus two 30-day months (60) plus 24; in a
        ' common 365-day year, 95 days remain after it.
        Assert.Equal(270, pdt.DayOfyear)
        Assert.Equal(95, pdt.DayTOendOFYear)
        Assert.False(pdt.IsLeapYear)
        Assert.Equal("2461390", pdt.jdn)
        Assert.Equal("1405/09/24", pdt.shortDate)
        Assert.Equal("سه‌شنبه ، 24 آذر ، 1405", pdt.longDate)
        ' ToString spells the day and the year out in Persian words instead of digits, and
        ' otherwise follows the long date's layout.
        Assert.Equal("سه‌شنبه ، بيست و چهار آذر ، يك هزار و چهارصد و پنج", pdt.ToString())
        Assert.Equal(pdt.ToString(), pdt.to_String())
        Assert.Equal("1405/09/24", PersianDate.ToShamsi(2026, 12, 15).shortDate)
        ' The parts are read month first under a culture that writes the day first, too.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under en-GB a text like 12/1/2026 means 12 January; getting 10 Azar, which is 1
        ' December, shows the parts are not swapped.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Assert.Equal("1405/09/10", PersianDate.ToShamsi(2026, 12, 1).shortDate)
        Finally
            ' The culture is restored in Finally so later tests, which run one at a time, keep the
            ' thread's original culture.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ToMiladiGivesTheGregorianDate()
        Assert.Equal(Tuesday, PersianDate.ToMiladi("1405/09/24"))
        Assert.Equal(Tuesday, PersianDate.ToMiladi(1405, 9, 24))
        ' A two-digit year is 13yy: 99 is 1399, which began on 20 March 2020.
        Assert.Equal(New Date(2020, 3, 20), PersianDate.ToMiladi("99-01-01"))
        Assert.Equal(New Date(2020, 3, 20), PersianDate.ToMiladi(99, 1, 1))
    End Sub

    <Fact>
    Public Sub YearEndsRoundTripByTheArithmeticLeapRule()
        ' By the code's 2820-year rule 1404 is a leap year and 1403 a common one.
        Assert.True(PersianDate.IsPersianLeapYear(1404))
        ' The rule is also expected to treat year 4 as a leap year, as it does 1404.
        Assert.True(PersianDate.IsPersianLeapYear(4))
        Assert.False(PersianDate.IsPersianLeapYear(1403))
        ' The last day of a leap year, 12/30, round-trips with no days left; the next day is
        ' Farvardin 1 of 1405, which is 21 March 2026.
        Dim lastOfLeap As Date = PersianDate.ToMiladi("1404/12/30")
        Assert.Equal("1404/12/30", PersianDate.ToShamsi(lastOfLeap).shortDate)
        Assert.Equal(0, PersianDate.ToShamsi(lastOfLeap).DayTOendOFYear)
        Assert.Equal("1405/01/01", PersianDate.ToShamsi(lastOfLeap.AddDays(1)).shortDate)
        Assert.Equal(New Date(2026, 3, 21), lastOfLeap.AddDays(1))
        ' In the common year 1403 the last day is 12/29, which is day 186 + 150 + 29 = 365.
        Dim lastOfCommon As Date = PersianDate.ToMiladi("1403/12/29")
        Assert.Equal("1403/12/29", PersianDate.ToShamsi(lastOfCommon).shortDate)
        Assert.Equal(365, PersianDate.ToShamsi(lastOfCommon).DayOfyear)
        Assert.Equal("1404/01/01", PersianDate.ToShamsi(lastOfCommon.AddDays(1)).shortDate)
    End Sub

    <Fact>
    Public Sub BadDatesRaiseError13()
        ' Month 13, a 30 Esfand in the common year 1403, and text that is not a date at all are
        ' all rejected.
        For Each bad As String In New String() {"1405/13/01", "1403/12/30", "yesterday"}
            ' Starting at 0 makes the assertion fail when no exception is raised; 13 is the Visual
            ' Basic runtime's type-mismatch error number.
            Dim number As Integer = 0
            Try
                PersianDate.ToMiladi(bad)
            Catch ex As Exception
                number = Err.Number
            End Try
            Assert.Equal(13, number)
        Next
        Dim gregorianNumber As Integer = 0
        Try
            ' 30 February is not a Gregorian date, and the Gregorian overload reports it with the
            ' same number.
            PersianDate.ToShamsi(2026, 2, 30)
        Catch ex As Exception
            gregorianNumber = Err.Number
        End Try
        Assert.Equal(13, gregorianNumber)
    End Sub

    <Fact>
    Public Sub IsPersianDateChecksMonthDayAndNumbers()
        ' The first six months have 31 days and the later ones fewer, so 06/31 passes while 07/31
        ' and 8/31 fail.
        Assert.True(PersianDate.IsPersianDate("1405/06/31"))
        ' 99 is read as 1399, which the rule treats as a leap year, so 12/30 passes there but not
        ' in 1405.
        Assert.True(PersianDate.IsPersianDate("99-12-30"))
        Assert.False(PersianDate.IsPersianDate("1405/07/31"))
        Assert.False(PersianDate.IsPersianDate("1405/12/30"))
        Assert.False(PersianDate.IsPersianDate("1405/13/01"))
        Assert.False(PersianDate.IsPersianDate("1405/00/01"))
        Assert.False(PersianDate.IsPersianDate("1405/09/xx"))
        Assert.False(PersianDate.IsPersianDate("1405/09"))
        Assert.False(PersianDate.IsPersianDate("1405/09/24 10"))
        Assert.True(PersianDate.IsPersianDate(1404, 12, 30))
        Assert.True(PersianDate.IsPersianDate(5, 1, 31))
        Assert.False(PersianDate.IsPersianDate(1405, 12, 30))
        Assert.False(PersianDate.IsPersianDate(1405, 8, 31))
        Assert.False(PersianDate.IsPersianDate(1405, 13, 1))
        Assert.False(PersianDate.IsPersianDate(1405, 1, 0))
    End Sub
End Class

Public Class NumberToStringTests
    <Fact>
    Public Sub DigitSpellingGivesThePersianWords()
        ' Passing True appends the currency word rial to the spelled number.
        Assert.Equal("يك هزار و سيصد و شصت و پنج", NumberToString.DigitSpelling(1365))
        Assert.Equal("يك هزار و سيصد و شصت و پنج ريال", NumberToString.DigitSpelling(1365, True))
    End Sub

    <Fact>
    Public Sub DigitSpellingSpellsEachGroupAndSkipsEmptyOnes()
        ' Zero has its own word; 1000005 has an empty thousands group, which is left out, so only
        ' the millions and the units are joined.
        Assert.Equal("صفر", NumberToString.DigitSpelling(0))
        Assert.Equal("هفده", NumberToString.DigitSpelling(17))
        Assert.Equal("شصت", NumberToString.DigitSpelling(60))
        Assert.Equal("يكصد و ده", NumberToString.DigitSpelling(110))
        Assert.Equal("يك ميليون و پنج", NumberToString.DigitSpelling(1000005))
    End Sub

    <Fact>
    Public Sub DigitSpellingPast18DigitsGivesItsErrorText()
        ' The largest 18-digit number is still spelled; 10 to the 18th, with 19 digits, returns
        ' the error text instead of raising.
        Assert.DoesNotContain("Err.", NumberToString.DigitSpelling(999999999999999999))
        Assert.Equal("Err. number is so Big!!!", NumberToString.DigitSpelling(1000000000000000000))
    End Sub
End Class
