''' <summary>
''' Opens a date-picker form as a modal dialog below this control; when that form reports a date,
''' the control shows its long form, keeps it for value and re-raises the event.
''' </summary>
Public Class PersianDatePicker

    Public Event DateSelected(ByVal pdt As PersianDate.PersianDateType)

    Dim WithEvents frmMonth As New FrmDatePicker
    Private Sub btnDropDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDropDown.Click
        Dim p As New Point(0, 0)
        p = PointToScreen(p)
        ' The form opens one control-width left of this control's screen origin, then is kept at
        ' least 5 pixels from the top-left.
        frmMonth.Left = p.X - Me.Width
        frmMonth.Top = p.Y + Me.Height

        If frmMonth.Left < 5 Then frmMonth.Left = 5
        If frmMonth.Top < 5 Then frmMonth.Top = 5

        frmMonth.ShowDialog()

    End Sub
    Private Sub frmMonth_DateSelected(ByVal pdt As PersianDate.PersianDateType) Handles frmMonth.DateSelected
        txbDate.Text = pdt.longDate
        _pdt = pdt

        RaiseEvent DateSelected(pdt)
    End Sub

    Private _pdt As PersianDate.PersianDateType
    ''' <summary>
    ''' Holds the default PersianDateType until a date is first selected.
    ''' </summary>
    Public ReadOnly Property value() As PersianDate.PersianDateType
        Get
            Return _pdt
        End Get
    End Property

End Class
