' Closes the report form when Button1 is clicked, and sets the from and to date pickers to span
' the whole month chosen in the month and year pickers.
Partial Public Class FrmRpt_business
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Close()
    End Sub
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub
    Private Sub loaddate()
        ' Builds the month's first day as day-first text from the month and year pickers.
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        ' Adding one month and then stepping back one day lands on the month's last day, for
        ' example 01/02 → 01/03 → 28/02, or 29/02 in a leap year.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

End Class
