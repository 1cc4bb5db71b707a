' Shows a Persian-calendar month as a right-to-left grid of day labels, with a header row of day
' names and six week rows. The fields iPersianYear and iPersianMonth hold the month on display,
' and every navigation handler updates them before calling initCalendar. initCalendar gets its day
' numbers from MonthGrid, disposes the old labels, builds new ones and attaches the mouse
' handlers. A left click on a day stores it in _selectedDate, raises dateSelect and redraws the
' month. Every cell is sized from _Size, the measured size of one day name, so the control's size
' follows its font.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.CodeDom
Imports System.Resources
<Designer(GetType(MyDesigner)), DefaultEvent("dateSelect")> Public Class PersianMonthCalendar
    ''' <summary>
    ''' The month on display. Both stay 0 until Load runs, and other code uses month 0 to mean that
    ''' no month has been drawn yet.
    ''' </summary>
    Private iPersianYear, iPersianMonth As Integer
    Dim pd As New PersianDate
    Dim l As Label
    ''' <summary>
    ''' The size of one grid cell. It is measured from Persian_DayName(4) in the current font and
    ''' drives every width, height and position in the control.
    ''' </summary>
    Private _Size As SizeF
    Private _titleBackColor, _titleForeColor As System.Drawing.Color


    Private _font As New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Starts as today's date. initCalendar paints the matching cell yellow unless it is also
    ''' today, which gets Tomato.
    ''' </summary>
    Private _selectedDate As PersianDate.PersianDateType = PersianDate.ToShamsi(DateTime.Now)
    Public Event dateSelect(ByVal pdt As PersianDate.PersianDateType)

    Public Overrides Property Font() As Font

        Get
            Return _font
        End Get
        Set(ByVal Value As Font)
            ' The new font is measured first so that the redraw below uses the new cell size.
            ' Before Load the month is still 0, so the control is only redrawn when a month is
            ' already shown.
            _font = Value
            If l Is Nothing Then l = New Label
            Using g As Graphics = l.CreateGraphics
                _Size = g.MeasureString(Persian_DayName(4), _font)
            End Using
            If iPersianMonth <> 0 Then initCalendar(iPersianYear, iPersianMonth)
        End Set
    End Property

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        l = New Label
        Using g As Graphics = l.CreateGraphics
            _Size = g.MeasureString(Persian_DayName(4), _font)
        End Using
        l = Nothing


        ' There are seven columns, each one cell wide plus a 1-pixel gap, and one more pixel for
        ' the left edge. For example, a cell width of 40 gives 1 + 7 * 41 = 288.
        Me.Width = 1 + 7 * (_Size.Width + 1)
        ' The grid has seven rows, the day-name header and six weeks, each one cell high plus 2
        ' pixels. The title and status panels are added on top of that.
        Me.Height = 1 + 7 * (_Size.Height + 2) + Me.pnlTitle.Height + Me.pnlStatus.Height
        Me.pnlStatus.Width = Me.Width
        Me.pnl.Width = Me.Width
        Me.pnlTitle.Width = Me.Width
    End Sub

    Private Sub PersianMonthCalendar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        iPersianYear = PersianDate.ToShamsi(DateTime.Now).Year
        iPersianMonth = PersianDate.ToShamsi(DateTime.Now).month
        initCalendar(iPersianYear, iPersianMonth)
    End Sub

    Private Sub btnToDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToDay.Click
        iPersianYear = PersianDate.ToShamsi(Now).Year
        iPersianMonth = PersianDate.ToShamsi(Now).month
        ' Raises the event for today but leaves _selectedDate unchanged, so the yellow highlight
        ' stays on the earlier selection.
        RaiseEvent dateSelect(PersianDate.ToShamsi(Now))
        Me.lblStatus.Text = PersianDate.ToShamsi(Now).longDate & " برابر است با: " & Now.ToShortDateString
        initCalendar(iPersianYear, iPersianMonth)
    End Sub

    Private Sub lblYearMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblYearMonth.Click

        Dim screenPoint, clientPoint As Point
        ' MousePosition is in screen coordinates, so it is converted to label coordinates to find
        ' which half of the caption was clicked.
        screenPoint = New Point(MousePosition.X, MousePosition.Y)
        clientPoint = lblYearMonth.PointToClient(screenPoint)

        ' A click on the left half of the caption opens the year spinner. A click on the right
        ' half opens the month menu at the pointer.
        If clientPoint.X < lblYearMonth.Width / 2 Then
            YearUpdown.Value = iPersianYear
            YearUpdown.Visible = True
        Else
            ctxMonthMenu.Show(lblYearMonth, clientPoint)
        End If

    End Sub
    Private Sub YearUpdown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles YearUpdown.ValueChanged
        Try
            ' If the spinner changes before any month is set, month 1 is used. Any error in the
            ' conversion or the redraw is swallowed.
            If iPersianMonth = 0 Then iPersianMonth = 1
            iPersianYear = Convert.ToInt32(YearUpdown.Value)
            initCalendar(Convert.ToInt32(YearUpdown.Value), iPersianMonth)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The twelve menu handlers differ only in the month they set. Each one keeps the current year
    ''' and redraws.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        iPersianMonth = 1
        initCalendar(iPersianYear, 1)
    End Sub
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        iPersianMonth = 2
        initCalendar(iPersianYear, 2)
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        iPersianMonth = 3
        initCalendar(iPersianYear, 3)
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        iPersianMonth = 4
        initCalendar(iPersianYear, 4)
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        iPersianMonth = 5
        initCalendar(iPersianYear, 5)
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        iPersianMonth = 6
        initCalendar(iPersianYear, 6)
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        iPersianMonth = 7
        initCalendar(iPersianYear, 7)
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        iPersianMonth = 8
        initCalendar(iPersianYear, 8)
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        iPersianMonth = 9
        initCalendar(iPersianYear, 9)
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        iPersianMonth = 10
        initCalendar(iPersianYear, 10)
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        iPersianMonth = 11
        initCalendar(iPersianYear, 11)
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        iPersianMonth = 12
        initCalendar(iPersianYear, 12)
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        Me.YearUpdown.Visible = False
        ' Going back from month 1 wraps to month 12 of the previous year. The year is then held at
        ' 1300, so going back from 1300/1 shows 1300/12 instead of 1299/12.
        If iPersianMonth = 1 Then
            iPersianMonth = 12
            iPersianYear -= 1
        Else
            iPersianMonth -= 1
        End If
        If iPersianYear <= 1300 Then iPersianYear = 1300
        ' Setting the spinner's value raises YearUpdown_ValueChanged when the year actually
        ' changes, and that handler also redraws with the same year and month.
        Me.YearUpdown.Value = iPersianYear
        initCalendar(iPersianYear, iPersianMonth)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Me.YearUpdown.Visible = False
        If iPersianMonth = 12 Then
            iPersianMonth = 1
            iPersianYear += 1
        Else
            iPersianMonth += 1
        End If
        ' Going forward is held at 1500 in the same way, so going forward from 1500/12 shows
        ' 1500/1.
        If iPersianYear >= 1500 Then iPersianYear = 1500
        Me.YearUpdown.Value = iPersianYear
        initCalendar(iPersianYear, iPersianMonth)
    End Sub

    Private Sub initCalendar(ByVal iYear As Integer, ByVal iMonth As Integer)
        Dim bDayNumber(5, 6, 2) As Byte
        ' Old day labels are removed and released before the grid is rebuilt. Every rebuild creates
        ' new labels and attaches handlers to them.
        Dim oldLabels(pnl.Controls.Count - 1) As Control
        pnl.Controls.CopyTo(oldLabels, 0)
        pnl.Controls.Clear()
        For Each old As Control In oldLabels
            old.Dispose()
        Next
        bDayNumber = MonthGrid(iYear, iMonth)
        ' The caption reads the fields, not the parameters, so callers must set iPersianYear and
        ' iPersianMonth before calling this.
        lblYearMonth.Text = iPersianYear & "/" & iPersianMonth
        Try
            For i As Integer = 0 To 6
                l = New Label
                With l

                    ' The columns are mirrored so that name 0 lands in the rightmost column,
                    ' giving a right-to-left week. The header labels get no mouse handlers.
                    .Text = Persian_DayName(6 - i)
                    .Tag = "lbl"
                    .Width = _Size.Width
                    .Height = _Size.Height
                    .Left = i * (l.Width + 1) + 1
                    .Top = 0
                    .BackColor = Drawing.Color.PeachPuff
                    .RightToLeft = RightToLeft.Inherit
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = _font
                End With
                pnl.Controls.Add(l)
            Next i

            For i As Integer = 0 To 5
                For j As Integer = 0 To 6
                    l = New Label
                    With l
                        ' MonthGrid fills only one of the three elements for each cell. The
                        ' previous month is checked first, then the current month, then the next
                        ' month. Tag holds the cell's month, which can be 0 or 13 at the edges of
                        ' the year. The mouse handlers map those values to month 12 of the
                        ' previous year or month 1 of the next year.
                        If bDayNumber(i, 6 - j, 1) <> 0 Then
                            .Text = bDayNumber(i, 6 - j, 1)
                            .Tag = iMonth - 1
                            .ForeColor = Drawing.Color.Violet
                        ElseIf bDayNumber(i, 6 - j, 0) <> 0 Then
                            .Text = bDayNumber(i, 6 - j, 0)
                            .Tag = iMonth
                            .ForeColor = Drawing.Color.Black
                        ElseIf bDayNumber(i, 6 - j, 2) <> 0 Then
                            .Text = bDayNumber(i, 6 - j, 2)
                            .Tag = iMonth + 1
                            .ForeColor = Drawing.Color.Violet
                        End If
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = _font
                        .Width = _Size.Width
                        .Height = _Size.Height
                        ' j counts columns from the left while the array column is 6 - j, so array
                        ' column 0 appears at the right. This matches the mirrored header.
                        .Left = j * (l.Width + 1) + 1
                        .Top = _Size.Height + 1 + i * (l.Height + 1)
                        .RightToLeft = RightToLeft.Inherit
                        ' The highlight test uses only the current-month element of the cell.
                        If PersianDate.ToMiladi(iYear, iMonth, bDayNumber(i, 6 - j, 0)) = Now.Date Then
                            l.BackColor = Drawing.Color.Tomato
                        ElseIf PersianDate.ToMiladi(iYear, iMonth, bDayNumber(i, 6 - j, 0)) = PersianDate.ToMiladi(_selectedDate.shortDate) Then
                            l.BackColor = Drawing.Color.Yellow
                        Else
                            l.BackColor = Drawing.Color.White
                        End If
                    End With
                    pnl.Controls.Add(l)
                    AddHandler l.MouseDown, New MouseEventHandler(AddressOf MyEventHandler_mouseDown)
                    AddHandler l.MouseEnter, New EventHandler(AddressOf MyEventHandler_mouseEnter)
                    AddHandler l.MouseLeave, New EventHandler(AddressOf MyEventHandler_mouseLeave)
                    AddHandler l.MouseMove, New MouseEventHandler(AddressOf MyEventHandler_mouseMove)
                Next j
            Next i
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub MyEventHandler_mouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim clickedMonth As Integer
        Dim l As Label = CType(sender, Label)
        ' Tag 0 means a day of the previous month and Tag 13 a day of the next month. In both
        ' cases the shown year and month move across the year boundary before the date is built.
        clickedMonth = Val(l.Tag)
        If clickedMonth = 0 Then
            iPersianYear -= 1
            iPersianMonth = 12
        ElseIf clickedMonth = 13 Then
            iPersianYear += 1
            iPersianMonth = 1
        Else
            iPersianMonth = clickedMonth
        End If
        ' The day number comes from the label's text. It is converted to a Gregorian date and back
        ' so that PDate carries the full date fields, including longDate, that are used below.
        Dim clickedDate As Date = PersianDate.ToMiladi(iPersianYear, iPersianMonth, Val(l.Text))
        Dim PDate As PersianDate.PersianDateType = PersianDate.ToShamsi(clickedDate)
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                _selectedDate = PDate
                Me.lblStatus.ForeColor = Color.Tomato
                Me.lblStatus.Text = PDate.longDate & " برابر است با: " & PersianDate.ToMiladi(PDate.shortDate).ToShortDateString
                RaiseEvent dateSelect(PDate)
                ' The redraw shows the month of the clicked day and moves the yellow highlight to
                ' it. A right click changes the shown year and month but does not redraw.
                initCalendar(iPersianYear, iPersianMonth)
            Case Windows.Forms.MouseButtons.Right

        End Select
    End Sub
    Private Sub MyEventHandler_mouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim l As Label = CType(sender, Label)
        Dim s As String
        Dim PersianMonth, PersianYear As Integer
        ' Builds the tooltip as year/month/day. It applies the same 0 and 13 wrapping as the click
        ' handler but does not change the shown month.
        If Val(l.Tag) = iPersianMonth Then
            s = iPersianYear & "/" & iPersianMonth & "/" & l.Text
        Else
            PersianMonth = Val(l.Tag)
            If PersianMonth = 0 Then
                PersianYear = iPersianYear - 1
                PersianMonth = 12
            ElseIf PersianMonth = 13 Then
                PersianYear = iPersianYear + 1
                PersianMonth = 1
            Else
                PersianYear = iPersianYear
            End If
            s = PersianYear & "/" & PersianMonth & "/" & l.Text
        End If
        tl.SetToolTip(l, s)
    End Sub
    Private Sub MyEventHandler_mouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim l As Label = CType(sender, Label)

            ' A new 12-point underlined font is created on each enter. MyEventHandler_mouseLeave
            ' disposes it.
            Dim f As Font = New Font(_font.FontFamily, 12, FontStyle.Underline)
            l.Font = f
            l.ForeColor = Drawing.Color.Red
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub MyEventHandler_mouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim l As Label = CType(sender, Label)
        ' The hover font that MyEventHandler_mouseEnter made is released here.
        Dim f As Font = l.Font
        l.Font = _font
        If f IsNot _font Then f.Dispose()
        ' The text colour goes back to black for days of the shown month and violet for the
        ' others, as initCalendar set it.
        If Val(l.Tag) = iPersianMonth Then
            l.ForeColor = Drawing.Color.Black
        Else
            l.ForeColor = Drawing.Color.Violet
        End If
    End Sub


    Private Function MonthGrid(ByVal iYear As Integer, ByVal iMonth As Integer) As Byte(,,)
        ' -----------------------------------------------------------------------
        ' Purpose   : Builds a 3-dimensional array of integers containing day
        '             numbers for the current month. The third dimension of
        '             the array is used to indicate days that fall in the
        '             next or previous month.
        ' Returns   : 3-dimensional array of the following format:
        '                 Current Month:   Day Number in 1st element
        '                 Previous Month:  Day Number in 2nd element
        '                 Next Month:      Day Number in 3rd element
        ' -----------------------------------------------------------------------
        Dim D, R, C, iStartDay As Integer

        Dim daCurrent, daCalc As Date
        ' iStartDay is the column of day 1, taken from DayIndex minus one. Row 0 columns before it
        ' hold the previous month's days, and the columns from it onward hold days 1, 2 and so on.
        daCurrent = PersianDate.ToMiladi(iYear, iMonth, 1)
        iStartDay = PersianDate.ToShamsi(daCurrent).DayIndex - 1
        Dim objArray(5, 6, 2) As Byte
        D = 0
        Try
            For R = 0 To 5
                For C = 0 To 6
                    ' D counts cells from 1 to 42, so D - iStartDay is the day number that a cell
                    ' would have in the current month. For example, with iStartDay = 3, row 1
                    ' column 0 has D = 8 and shows day 5.
                    D = D + 1
                    If C >= iStartDay And R = 0 Then
                        objArray(R, C, 0) = CByte(C - iStartDay + 1)
                    ElseIf C < iStartDay And R = 0 Then
                        ' C - iStartDay is negative here, so it counts back from day 1. With
                        ' iStartDay = 3, column 0 gets the previous month's day that falls three
                        ' days before day 1.
                        daCalc = daCurrent.AddDays(C - iStartDay)
                        objArray(R, C, 1) = CByte(PersianDate.ToShamsi(daCalc).Day)
                    ElseIf PersianDate.IsPersianDate(iYear, iMonth, D - iStartDay) Then
                        objArray(R, C, 0) = CByte(D - iStartDay)
                    Else
                        daCalc = daCurrent.AddDays(D - iStartDay - 1)
                        objArray(R, C, 2) = CByte(PersianDate.ToShamsi(daCalc).Day)
                    End If
                Next C
            Next R
        Catch ex As Exception

        End Try

        Return objArray

    End Function

    Private Sub pnlTitle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitle.MouseMove
        ' Moving over the title bar hides the year spinner that the caption click opened.
        YearUpdown.Visible = False
    End Sub
    Private Sub lblYearMonth_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblYearMonth.Resize

        ' Repeats the size calculation from the constructor whenever the caption is resized.
        Me.Width = 1 + 7 * (_Size.Width + 1)
        Me.Height = 1 + 7 * (_Size.Height + 2) + Me.pnlTitle.Height + Me.pnlStatus.Height
        ' pnlTitle keeps its docked width: setting it here would resize this label again.
        Me.pnlStatus.Width = Me.Width
        Me.pnl.Width = Me.Width
    End Sub

    Private Function SetSize(ByVal f As Font) As Size
        l = New Label
        Using g As Graphics = l.CreateGraphics
            _Size = g.MeasureString(Persian_DayName(4), _font)
        End Using
    End Function
End Class
