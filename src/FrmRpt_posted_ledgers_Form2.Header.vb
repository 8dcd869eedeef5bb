' Closes the form after CloseFrom runs, forwards header adds to UPDATE_Edit_Header, and sets a
' from/to date range spanning one chosen month.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub

    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub

    Private Sub loaddate()
        ' Text is day first, then month, then year, so the from-date is the first day of the
        ' chosen month.
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Going forward one month and back one day (next line) gives the month's last day: from
        ' the 1st of February, this lands on the 1st of March, then the 28th or 29th of February.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub
End Class
