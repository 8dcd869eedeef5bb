' Closes the cash flow statement form and sets its date range to the whole of the chosen month and
' year.
Partial Public Class FrmRpt_Statement_of_cash_flows1
    Inherits System.Windows.Forms.Form

#Region "Code"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()
    End Sub
    Private Sub ADD_Header()
        Call UPDATE_Edit_Header()
    End Sub
    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        ' Going one month past the first day and then back one day gives the month's last day, so
        ' February ends on the 28th or 29th.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)

    End Sub
#End Region
End Class
