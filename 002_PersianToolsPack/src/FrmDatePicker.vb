' Hosts a PersianMonthCalendar at the form's top-left corner, sizes the form to match it on load,
' and relays the calendar's dateSelect event as DateSelected before closing.
Partial Friend Class FrmDatePicker

    Private Sub FrmDatePicker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pm.Left = 0
        pm.Top = 0

        Me.Height = pm.Height
        Me.Width = pm.Width
        pm.Parent = Me
        pm.Show()
    End Sub

    Private WithEvents pm As New PersianMonthCalendar
    Public Event DateSelected(ByVal pdt As PersianDate.PersianDateType)

    Private Sub pm_dateSelect(ByVal pdt As PersianDate.PersianDateType) Handles pm.dateSelect
        RaiseEvent DateSelected(pdt)
        ' Closing right after raising the event means handlers run while the form is still open,
        ' and each pick ends the picker.
        Me.Close()
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
