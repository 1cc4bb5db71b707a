''' <summary>
''' Converts between Persian calendar dates and Julian day numbers using a 2820-year cycle, and
''' gives a weekday index for a day number. persian_jdn builds a day number from a year, month and
''' day; jdn_persian inverts it by finding the cycle, then the year within it, then the month and
''' day from the remaining offset. MMod keeps remainders nonnegative, so negative years and offsets
''' land in range. Year zero is skipped: nonpositive years shift by one.
''' </summary>
Friend Module M_Persian
    Friend Const JDNno As Integer = 2415019
    Friend persian_MonthName() As String = {"فروردين", "ارديبهشت", "خرداد", "تير", _
            "مرداد", "شهريور", "مهر", "آبان", "آذر", "دي", "بهمن", "اسفند"}
    Friend Persian_DayName() As String = {"شنبه", "يکشنبه", "دوشنبه", _
            "سه‌شنبه", "چهارشنبه", "پنج‌شنبه", "جمعه"}

    ''' <summary>
    ''' Rounds away from zero: Int(-3.2) is -4, so 3.2 becomes 4.
    ''' </summary>
    Private Function Ceil(ByVal number As Single) As Long
        Ceil = -Math.Sign(number) * Int(-Math.Abs(number))
    End Function

    Friend Function leap_persian(ByVal iYear As Short) As Boolean
        If iYear > 0 Then
            leap_persian = ((((MMod(iYear - 474, 2820) + 474) + 38) * 682) Mod 2816) < 682
        Else
            leap_persian = ((((MMod(iYear - 473, 2820) + 474) + 38) * 682) Mod 2816) < 682
        End If
    End Function

    Friend Function persian_jdn(ByVal iYear As Short, ByVal iMonth As Byte, ByVal iDay As Byte) As Long
        Dim psYear As Long
        If iYear >= 0 Then psYear = iYear - 474 Else psYear = iYear - 473

        Dim retsYear As Long = 474 + MMod(psYear, 2820)
        Dim DOM As Long
        ' Months 1 to 6 have 31 days and later months 30, so month 8 starts after 6*31+30 = 216
        ' days, which equals (8-1)*30+6.
        If iMonth <= 7 Then DOM = (iMonth - 1) * 31 Else DOM = ((iMonth - 1) * 30) + 6

        persian_jdn = iDay + DOM + Int((retsYear * 682 - 110) / 2816) + _
                (retsYear - 1) * 365 + Int(psYear / 2820) * 1029983 + 1948320
    End Function

    Public Sub jdn_persian(ByVal jdn As Long, ByRef iYear As Short, ByRef iMonth As Byte, ByRef iDay As Byte)
        Dim sX, sY As Object
        Dim diffjdn, Leap4nb As Long
        Dim Num1461, Num4nb As Integer
        diffjdn = jdn - persian_jdn(475, 1, 1)
        Num1461 = Int(diffjdn / 1029983)
        Leap4nb = MMod(diffjdn, 1029983)
        ' The last day of a cycle is mapped straight to cycle year 2820.
        If Leap4nb = 1029982 Then
            Num4nb = 2820
        Else
            sX = Int(Leap4nb / 366)
            sY = MMod(Leap4nb, 366)
            Num4nb = Int(((2134 * sX) + (2816 * sY) + 2815) / 1028522) + sX + 1
        End If
        iYear = Num4nb + 2820 * Num1461 + 474
        If iYear <= 0 Then iYear = iYear - 1
        Dim diffjw As Integer = jdn - persian_jdn(iYear, 1, 1) + 1
        ' A one-based offset up to 186 lies in the six 31-day months; offset 200 gives
        ' Ceil(194/30) = 7.
        If (diffjw <= (31 * 6)) Then
            iMonth = Ceil(diffjw / 31)
        Else
            iMonth = Ceil((diffjw - 6) / 30)
        End If

        iDay = jdn - persian_jdn(iYear, iMonth, 1) + 1
    End Sub

    Private Function MMod(ByVal numerator As Long, ByVal denominator As Long) As Long
        MMod = ((numerator Mod denominator) + denominator) Mod denominator
    End Function

    Friend Function dayOfWeek(ByVal jdn As Long) As Integer
        dayOfWeek = ((jdn + 3) - 1) Mod 7
    End Function

End Module
