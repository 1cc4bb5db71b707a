Imports System.ComponentModel.Design
Imports System.Reflection
Imports System.Windows.Forms.Design
Imports PersianToolsPack

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The controls run on a form shown under the test's display (Xvfb in CI).
Public Class PersianMonthCalendarTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own form, calendar and
    ''' list of selected dates, and Dispose closes them afterwards.
    ''' </summary>
    Private ReadOnly host As New Form
    Private ReadOnly calendar As New PersianMonthCalendar
    ''' <summary>
    ''' Collects the shortDate of every dateSelect the calendar raises, in order, so tests can check
    ''' both which dates were chosen and that nothing else was raised.
    ''' </summary>
    Private ReadOnly selected As New List(Of String)
    Private ReadOnly today As PersianDate.PersianDateType = PersianDate.ToShamsi(Now)

    Public Sub New()
        AddHandler calendar.dateSelect, Sub(pdt As PersianDate.PersianDateType) selected.Add(pdt.shortDate)
        host.Controls.Add(calendar)
        ' The form is shown and pending messages are pumped so the calendar has done its loading
        ' work, including showing the current month, before a test reads it.
        host.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Function Find(ByVal name As String) As Control
        Return calendar.Controls.Find(name, True)(0)
    End Function

    Private ReadOnly Property Title() As String
        Get
            Return Find("lblYearMonth").Text
        End Get
    End Property

    ' Menu items and the tooltip are components, not controls, so they are read by name.
    Private Function Component(ByVal name As String) As Object
        ' Reads a non-public instance property of the calendar by name; for an unknown name
        ' GetProperty returns Nothing, so the call fails with a NullReferenceException.
        Return GetType(PersianMonthCalendar).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(calendar, Nothing)
    End Function

    Private Sub ShowMonth(ByVal year As Integer, ByVal month As Integer)
        ' The year is set before the month item is clicked, so the grid that the click rebuilds
        ' shows that month of the chosen year.
        CType(Find("YearUpdown"), NumericUpDown).Value = year
        CType(Component("MenuItem" & month), MenuItem).PerformClick()
    End Sub

    Private Function Cell(ByVal tag As Integer, ByVal day As String) As Label
        Return DayCell(calendar, tag, day)
    End Function

    ' A day cell of a calendar's grid: tag is the month it belongs to (0 and 13 across the year end).
    Friend Shared Function DayCell(ByVal calendar As Control, ByVal tag As Integer, ByVal day As String) As Label
        ' Only grid labels carry an Integer Tag, so the weekday header labels are passed over;
        ' when no cell matches both tag and text the result is Nothing.
        For Each l As Label In calendar.Controls.Find("pnl", True)(0).Controls
            If TypeOf l.Tag Is Integer AndAlso CInt(l.Tag) = tag AndAlso l.Text = day Then Return l
        Next
        Return Nothing
    End Function

    ' Raises a left mouse event on a day the way Windows Forms does, through its On... method.
    Friend Shared Sub Mouse(ByVal l As Label, ByVal method As String)
        ' Calls the protected On... method with the left button, one click, point (2, 2) and no
        ' wheel delta, which runs the label's handlers without real input.
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(l, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
    End Sub

    <Fact>
    Public Sub TitleFollowsLoadTheMonthMenuAndNextAndPreviousAcrossYearEnds()
        Assert.Equal(today.Year & "/" & today.month, Title)
        Dim oldDay As Label = Cell(today.month, "1")
        CType(Component("MenuItem12"), MenuItem).PerformClick()
        Assert.Equal(today.Year & "/12", Title)
        ' The rebuilt grid releases the labels it replaced.
        Assert.True(oldDay.IsDisposed)
        ' From month 12 the next button wraps to month 1 of the following year; from month 1 the
        ' previous button wraps back to month 12 of the year before.
        CType(Find("btnNext"), Button).PerformClick()
        Assert.Equal(today.Year + 1 & "/1", Title)
        CType(Find("btnPrev"), Button).PerformClick()
        Assert.Equal(today.Year & "/12", Title)
        CType(Component("MenuItem1"), MenuItem).PerformClick()
        CType(Find("btnPrev"), Button).PerformClick()
        Assert.Equal(today.Year - 1 & "/12", Title)
        CType(Find("btnNext"), Button).PerformClick()
        Assert.Equal(today.Year & "/1", Title)
    End Sub

    <Fact>
    Public Sub TodayButtonSelectsToday()
        ' Moving away first makes the Today button both navigate back and select; selected must
        ' hold exactly one entry, so the navigation itself raised no dateSelect.
        CType(Find("btnNext"), Button).PerformClick()
        CType(Find("btnToDay"), Button).PerformClick()
        Assert.Equal(New String() {today.shortDate}, selected)
        Assert.Equal(today.Year & "/" & today.month, Title)
    End Sub

    <Fact>
    Public Sub PressOnADaySelectsItAndWritesItsGregorianDate()
        ShowMonth(1405, 9)
        Mouse(Cell(9, "10"), "OnMouseDown")
        Assert.Equal(New String() {"1405/09/10"}, selected)
        ' The status line joins the long Persian date with the Gregorian date written in the
        ' current culture's short date format.
        Assert.Equal("سه‌شنبه ، 10 آذر ، 1405 برابر است با: " & New Date(2026, 12, 1).ToShortDateString, Find("lblStatus").Text)
        Assert.Equal(Color.Yellow, Cell(9, "10").BackColor)
    End Sub

    <Fact>
    Public Sub MonthGridStartsOnSaturdayAtTheRightWithNeighbouringDaysFaded()
        ' Azar 1405 begins on a Sunday, so the rightmost cell of the first week is 30 Aban.
        ShowMonth(1405, 9)
        Dim first As Label = Cell(9, "1")
        Dim last As Label = Cell(8, "30")
        ' The two cells share a row, and the faded day sits one cell to the right with a one-pixel
        ' gap, so the grid runs right to left.
        Assert.Equal(first.Top, last.Top)
        Assert.Equal(first.Left + first.Width + 1, last.Left)
        Assert.Equal(Color.Violet, last.ForeColor)
        Assert.Equal(Color.Black, first.ForeColor)
        Assert.Equal(Color.Violet, Cell(10, "1").ForeColor)
        Dim saturday As Label = Nothing
        ' The header row is at Top 0; its label in the same column as 30 Aban names the weekday of
        ' that column.
        For Each l As Label In Find("pnl").Controls
            If l.Top = 0 And l.Left = last.Left Then saturday = l
        Next
        Assert.Equal("شنبه", saturday.Text)
        ShowMonth(today.Year, today.month)
        Assert.Equal(Color.Tomato, Cell(today.month, CStr(today.Day)).BackColor)
    End Sub

    <Fact>
    Public Sub PressOnAFadedDayMovesToItsMonthAcrossYearEnds()
        ShowMonth(1405, 9)
        ' Tag 10 is the next month, so pressing its faded day 1 moves the grid to month 10; tag 13
        ' below does the same across the year end.
        Mouse(Cell(10, "1"), "OnMouseDown")
        Assert.Equal("1405/10", Title)
        ShowMonth(1405, 12)
        Mouse(Cell(13, "1"), "OnMouseDown")
        Assert.Equal("1406/1", Title)
        ' Farvardin 1406 begins on a Sunday, after 29 Esfand 1405.
        Mouse(Cell(0, "29"), "OnMouseDown")
        Assert.Equal("1405/12", Title)
        Assert.Equal(New String() {"1405/10/01", "1406/01/01", "1405/12/29"}, selected)
    End Sub

    <Fact>
    Public Sub HoveringADayShowsItsDateAsATooltip()
        ShowMonth(1405, 12)
        Dim tip As ToolTip = CType(Component("tl"), ToolTip)
        Mouse(Cell(12, "5"), "OnMouseMove")
        ' The tooltip text is not zero padded, unlike shortDate, and a faded cell with tag 13
        ' gives the date in the following year.
        Assert.Equal("1405/12/5", tip.GetToolTip(Cell(12, "5")))
        Mouse(Cell(13, "1"), "OnMouseMove")
        Assert.Equal("1406/1/1", tip.GetToolTip(Cell(13, "1")))
    End Sub
End Class

Public Class DialogTests
    <Fact>
    Public Sub DatePickerPutsTheDayChosenInThePopUpIntoTheBox()
        Dim host As New Form
        Dim picker As New PersianDatePicker
        Dim raised As New List(Of String)
        AddHandler picker.DateSelected, Sub(pdt As PersianDate.PersianDateType) raised.Add(pdt.shortDate)
        host.Controls.Add(picker)
        host.Show()
        Dim today As PersianDate.PersianDateType = PersianDate.ToShamsi(Now)
        Dim popUp As Form = Nothing
        ' While the pop-up is shown modally, a timer presses day 10 of its calendar.
        Dim chooser As New Timer With {.Interval = 100}
        ' A Windows Forms timer ticks on the UI thread, so it still runs while PerformClick below
        ' is blocked inside the modal pop-up's message loop.
        AddHandler chooser.Tick, Sub()
                                     For Each f As Form In Application.OpenForms
                                         If f.GetType().Name = "FrmDatePicker" Then popUp = f
                                     Next
                                     ' Until the pop-up is open the tick does nothing and the
                                     ' timer keeps running; once the pop-up is found the timer
                                     ' stops, so day 10 is pressed once.
                                     If popUp Is Nothing Then Return
                                     chooser.Stop()
                                     ' The pop-up's calendar is taken to open on the current
                                     ' month, whose cells carry today.month as their tag.
                                     Dim day As Label = PersianMonthCalendarTests.DayCell(popUp, today.month, "10")
                                     PersianMonthCalendarTests.Mouse(day, "OnMouseDown")
                                 End Sub
        chooser.Start()
        CType(picker.Controls.Find("btnDropDown", True)(0), Button).PerformClick()

        ' Round-tripping through the Gregorian date gives a PersianDateType with every field
        ' filled in, to compare against what the picker holds.
        Dim chosen As PersianDate.PersianDateType = PersianDate.ToShamsi(PersianDate.ToMiladi(today.Year, today.month, 10))
        Assert.False(popUp.Visible)
        Assert.Equal(New String() {chosen.shortDate}, raised)
        Assert.Equal(chosen.shortDate, picker.value.shortDate)
        Assert.Equal(chosen.longDate, picker.Controls.Find("txbDate", True)(0).Text)
        host.Dispose()
    End Sub

    <Fact>
    Public Sub AboutShowsTheLibrarysTitleAndVersion()
        Dim about As New frmAbout
        ' The form is shown so its controls are created and filled; the expected title and version
        ' are read straight from the library assembly.
        about.Show()
        Dim library As Assembly = GetType(frmAbout).Assembly
        Assert.Equal(library.GetCustomAttribute(Of AssemblyTitleAttribute)().Title, about.Controls("lbl1").Text)
        Assert.Equal(library.GetName().Version.ToString(), about.Controls("Label1").Text)
        Assert.NotNull(CType(about.Controls("PictureBox1"), PictureBox).Image)
        about.Dispose()
    End Sub

    <Fact>
    Public Sub DesignerMovesTheCalendarButDoesNotResizeIt()
        Dim surface As New DesignSurface()
        surface.BeginLoad(GetType(Form))
        Dim designerHost As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim calendar As System.ComponentModel.IComponent = designerHost.CreateComponent(GetType(PersianMonthCalendar))
        Dim designer As ControlDesigner = CType(designerHost.GetDesigner(calendar), ControlDesigner)
        Assert.IsType(Of MyDesigner)(designer)
        ' Moveable and Visible without any Sizeable flag give the calendar move handles but no
        ' resize grips.
        Assert.Equal(SelectionRules.Moveable Or SelectionRules.Visible, designer.SelectionRules)
        surface.Dispose()
    End Sub
End Class
