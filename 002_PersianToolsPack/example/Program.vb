' Example host for PersianToolsPack: a form with a PersianDatePicker, a PersianMonthCalendar and a
' button that opens the About dialog. Every date chosen in either control is written to the
' console as its shortDate.
Module Program
    Private WithEvents picker As New PersianToolsPack.PersianDatePicker
    Private WithEvents calendar As New PersianToolsPack.PersianMonthCalendar
    Private WithEvents btnAbout As New Button

    Sub Main()
        Dim frm As New Form
        frm.Text = "PersianToolsPack example"
        frm.ClientSize = New Size(calendar.Width + 20, calendar.Height + 80)
        picker.Location = New Point(10, 10)
        btnAbout.Location = New Point(picker.Right + 10, 10)
        btnAbout.Text = "About"
        calendar.Location = New Point(10, 45)
        frm.Controls.AddRange(New Control() {picker, btnAbout, calendar})
        Application.Run(frm)
    End Sub

    Private Sub picker_DateSelected(ByVal pdt As PersianToolsPack.PersianDate.PersianDateType) Handles picker.DateSelected
        Console.WriteLine("PersianDatePicker: " & pdt.shortDate)
    End Sub

    Private Sub calendar_dateSelect(ByVal pdt As PersianToolsPack.PersianDate.PersianDateType) Handles calendar.dateSelect
        Console.WriteLine("PersianMonthCalendar: " & pdt.shortDate)
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbout.Click
        Dim about As New PersianToolsPack.frmAbout
        about.ShowDialog()
    End Sub
End Module
