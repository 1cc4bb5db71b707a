''' <summary>
''' Converts Gregorian dates to Persian (Shamsi) dates and back, and checks whether Persian dates
''' are valid, leaving the calendar arithmetic to M_Persian by way of day numbers. A Gregorian Date
''' becomes a whole OLE Automation day count plus M_Persian.JDNno, which M_Persian.jdn_persian
''' splits into year, month and day. The reverse path subtracts the same offset and hands the result
''' to Date.FromOADate. Each method that takes a Persian year treats a year below 100 as 1300 plus
''' that year. PersianDateType holds every field of one result, and ToShamsi fills them all in a
''' single setDate call.
''' </summary>
Public Class PersianDate
#Region " Is Func. "

    ''' <summary>
    ''' A year below 100 is moved into the 1300s, so 99 becomes 1399, before M_Persian.leap_persian
    ''' is asked. On an exception it shows the error in a message box and returns False, the Boolean
    ''' default.
    ''' </summary>
    Public Shared Function IsPersianLeapYear(ByVal iYear As Short) As Boolean
        Try
            Select Case iYear
                Case Is < 100
                    iYear += 1300
            End Select
            Return M_Persian.leap_persian(iYear)
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Only text of at most ten characters in year/month/day order is checked, for example
    ''' "1402/12/30". Longer text returns False because nothing sets a result. A missing or
    ''' non-numeric part, or a value too big for Short or Byte, also returns False, through the
    ''' catch.
    ''' </summary>
    Public Shared Function IsPersianDate(ByVal PDate As String) As Boolean
        Try
            If Not PDate.Length > 10 Then
                Dim tmp() As String = DateSpliter(PDate)
                Dim iYear As Short = CType(tmp(0), Integer)
                Select Case CType(tmp(0), Integer)
                    Case Is < 100
                        iYear += 1300

                End Select
                Dim iMonth As Byte = CType(tmp(1), Integer)
                Dim iDay As Byte = CType(tmp(2), Integer)
                Select Case iMonth
                    Case 1 To 6
                        If iDay > 0 And iDay <= 31 Then

                            Return True
                        End If
                    Case 7 To 11

                        If iDay > 0 And iDay <= 30 Then

                            Return True
                        End If
                    Case 12


                        ' Day 30 of month 12 passes only when IsPersianLeapYear is True for the
                        ' adjusted year, while day 29 passes in any year.
                        If (IsPersianLeapYear(iYear) And (iDay > 0 And iDay <= 30)) _
                     Or (Not IsPersianLeapYear(iYear) And (iDay > 0 And iDay <= 29)) Then

                            Return (True)
                        End If
                    Case Else
                        Return False
                End Select

            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Uses the same month and day limits as the text overload, but on parts already parsed. A day
    ''' outside its range leaves the Select without a Return, so the result is the default False.
    ''' Exceptions are shown in a message box instead of being returned.
    ''' </summary>
    Public Shared Function IsPersianDate(ByVal iYear As Short, _
    ByVal iMonth As Byte, _
    ByVal iDay As Byte) As Boolean
        Try
            Select Case iYear
                Case Is < 100
                    iYear += 1300
            End Select
            Select Case iMonth
                Case 1 To 6
                    If iDay > 0 And iDay <= 31 Then

                        Return True
                    End If
                Case 7 To 11
                    If iDay > 0 And iDay <= 30 Then

                        Return True
                    End If
                Case 12
                    If (IsPersianLeapYear(iYear) And (iDay > 0 And iDay <= 30)) _
                     Or (Not IsPersianLeapYear(iYear) And (iDay > 0 And iDay <= 29)) Then

                        Return (True)
                    End If
                Case Else
                    Return False
            End Select
        Catch ex As System.Exception
            MsgBox(ex)
        End Try
    End Function
#End Region
#Region "Public Functions "

#Region "Date Func."

    ''' <summary>
    ''' Splits on either '-' or '/', so "1402-03-07" and "1402/3/7" both give three parts. Callers
    ''' index parts 0 to 2 directly and rely on a catch when there are fewer.
    ''' </summary>
    Private Shared Function DateSpliter(ByVal strdate As String) As String()
        Dim splt As Char() = "-/".ToCharArray
        Return strdate.Split(splt)

    End Function
    ''' <summary>
    ''' Holds the Persian fields of one date, all computed together by setDate. A value built
    ''' without setDate has empty strings and zeros.
    ''' </summary>
    Public Structure PersianDateType
        Private _shortDate, _longDate As String
        Private _year, _month, _day As Integer
        Private _MonthName As String
        Private _DayOfweek As String
        Private _DayIndex, _DayOfYear, _dayToEndofYear As Integer
        Private _isLeapYear As Boolean
        Private _jdn As Int32
        Private _ToString As String

        Friend Sub setDate(ByVal indate As Date)
            Try
                ' Int drops the time of day, so every time within one calendar day gives the same
                ' number. Adding M_Persian.JDNno turns this day count into the number that
                ' M_Persian's functions take, and ToMiladi subtracts it again.
                Dim lngDaysSinceZero As Double = Int(indate.ToOADate)
                Dim Miladi_jdn As Int32 = CInt(lngDaysSinceZero) + M_Persian.JDNno
                Dim iMonth As Integer
                Dim iYear As Integer
                Dim iDay As Integer
                M_Persian.jdn_persian(Miladi_jdn, iYear, iMonth, iDay)
                _jdn = Miladi_jdn
                _day = iDay
                ' The value from dayOfWeek is 0-based. It is stored 1-based, which is why
                ' Persian_DayName is indexed with _DayIndex - 1.
                _DayIndex = M_Persian.dayOfWeek(Miladi_jdn) + 1
                _DayOfweek = M_Persian.Persian_DayName(_DayIndex - 1)
                ' The first day of month 1 gives 1, because the year's first day number is
                ' subtracted and 1 is added.
                _DayOfYear = Miladi_jdn - M_Persian.persian_jdn(iYear, 1, 1) + 1

                ' Counts the days left after this one. On the last day of the year, the next
                ' year's first day is Miladi_jdn + 1, which gives 0.
                _dayToEndofYear = M_Persian.persian_jdn(iYear + 1, 1, 1) - Miladi_jdn - 1
                _month = iMonth
                _MonthName = M_Persian.persian_MonthName(iMonth - 1)
                _year = iYear

                ' Month and day are padded to two digits but the year is not, so year 1402, month
                ' 3, day 7 gives "1402/03/07".
                _shortDate = IIf(iMonth < 10, iYear & "/0" & iMonth, iYear & "/" & iMonth)
                _shortDate = _shortDate & "/" & IIf(iDay < 10, "0" & iDay, iDay)
                _longDate = _DayOfweek & " ، " & iDay & " " & _MonthName & " ، " & iYear

                _isLeapYear = M_Persian.leap_persian(iYear)
                ' A year above zero is spelled out as it is. A year of zero or below is spelled as
                ' its absolute value and followed by a fixed Persian suffix.
                If iYear > 0 Then
                    _ToString = _DayOfweek & " ، " & NumberToString.DigitSpelling(iDay, False) & " " & _MonthName & " ، " & NumberToString.DigitSpelling(iYear, False)
                Else
                    _ToString = _DayOfweek & " ، " & NumberToString.DigitSpelling(iDay, False) & " " & _MonthName & " ، " & NumberToString.DigitSpelling(Math.Abs(iYear), False) & " قبل از هجرت "
                End If

            Catch ex As System.Exception
                MsgBox(ex.Message & "Err no1")
            End Try
        End Sub

        Public ReadOnly Property IsLeapYear() As Boolean
            Get
                Return _isLeapYear
            End Get
        End Property

        Public ReadOnly Property shortDate() As String
            Get
                Return _shortDate
            End Get
        End Property

        Public ReadOnly Property longDate() As String
            Get
                Return _longDate
            End Get
        End Property

        Public ReadOnly Property Year() As Integer
            Get
                Return _year
            End Get
        End Property

        Public ReadOnly Property month() As Integer
            Get
                Return _month
            End Get
        End Property

        Public ReadOnly Property DayTOendOFYear() As Integer
            Get
                Return _dayToEndofYear
            End Get
        End Property

        Public ReadOnly Property Day() As Integer
            Get
                Return _day
            End Get
        End Property

        Public ReadOnly Property Monthame() As String
            Get
                Return _MonthName
            End Get
        End Property

        Public ReadOnly Property DayInweek() As String
            Get
                Return _DayOfweek
            End Get
        End Property

        Public ReadOnly Property DayIndex() As Integer
            Get
                Return _DayIndex
            End Get
        End Property

        Public ReadOnly Property DayOfyear() As Integer
            Get
                Return _DayOfYear
            End Get
        End Property

        ''' <summary>
        ''' Returns the Int32 day number, converted implicitly to String.
        ''' </summary>
        Public ReadOnly Property jdn() As String
            Get
                Return _jdn
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return _ToString
        End Function

        ''' <summary>
        ''' Returns the same spelled-out text as ToString, built once in setDate.
        ''' </summary>
        Public Function to_String() As String
            Return _ToString
        End Function
    End Structure

    ''' <summary>
    ''' Errors inside setDate are caught and shown in a message box instead of being thrown, so a
    ''' failed conversion returns whatever fields were set before the failure.
    ''' </summary>
    Public Shared Function ToShamsi(ByVal inDate As Date) As PersianDateType
        Dim tmp As New PersianDateType
        tmp.setDate(inDate)
        Return tmp
    End Function

    ''' <summary>
    ''' The parts here are Western and are joined month first. The string is read as a Date
    ''' month first in every culture.
    ''' </summary>
    Public Shared Function ToShamsi(ByVal iyear As Short, ByVal iMonth As Byte, ByVal iDay As Byte) As PersianDateType
        Dim tmp As New PersianDateType
        Dim date1 As Date
        Try
            ' Parsing fails for input such as month 13 or day 31 of a 30-day month. The raised
            ' error 13 then stops the method before setDate runs.
            date1 = Date.Parse(iMonth & "/" & iDay & "/" & iyear, Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            Err.Raise(13, "PersianToolsPack ", iMonth & "/" & iDay & "/" & iyear & "(MM/dd/yyyy) is not valid Date.")
        End Try
        tmp.setDate(date1)
        Return tmp

    End Function

    Public Shared Function ToMiladi(ByVal strDate As String) As Date
        ' Validation comes first and absorbs malformed text. The string is then split and parsed
        ' again under the same 1300 rule, so the Short and Byte casts below receive values that
        ' already passed. Invalid text raises error 13 instead.
        If IsPersianDate(strDate) Then
            Dim iyear As Integer
            Dim tmp() As String = Nothing
            Dim imonth As Integer
            Dim iday As Integer
            Dim Persian_jdn As Long
            tmp = DateSpliter(strDate)
            iyear = CType(tmp(0), Integer)
            imonth = CType(tmp(1), Integer)
            iday = CType(tmp(2), Integer)
            Select Case iyear
                Case Is < 100
                    iyear += 1300
            End Select
            Persian_jdn = M_Persian.persian_jdn(CType(iyear, Short), CType(imonth, Byte), CType(iday, Byte))
            ' FromOADate of a whole number gives midnight of that Gregorian day.
            Return Date.FromOADate(Persian_jdn - M_Persian.JDNno)
        Else
            Err.Raise(13, "PersianToolsPack ", strDate & " is not valid Persian Date." & vbCrLf & "Use Date in yyyy/mm/dd format.")
        End If
    End Function
    ''' <summary>
    ''' Unlike the text overload, this one does no validation: the parts go straight to
    ''' M_Persian.persian_jdn after the 1300 rule.
    ''' </summary>
    Public Shared Function ToMiladi(ByVal iYear As Short, _
        ByVal iMonth As Byte, _
        ByVal iDay As Byte) As Date
        Select Case iYear
            Case Is < 100
                iYear += 1300
        End Select

        Dim Persian_jdn As Long
        Persian_jdn = M_Persian.persian_jdn(iYear, iMonth, iDay)
        Return Date.FromOADate(Persian_jdn - M_Persian.JDNno)

    End Function


#End Region
#End Region

End Class
