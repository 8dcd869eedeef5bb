' Closes the form from a button, passes header adding to the header update routine, and fills a
' date range covering the chosen month and year.
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()

        Me.Close()
    End Sub

    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()

    End Sub
    Private Sub loaddate()
        dpFromDate.Text = "01" & "/" & dpMonth.Text & "/" & dpYear.Text
        ' Adding one month to the first day and then subtracting one day gives the month's last
        ' day, so February in a leap year ends on the 29th.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

End Class
