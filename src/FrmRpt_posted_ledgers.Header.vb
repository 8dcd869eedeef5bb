' Handles closing the form, sends header adds through the header-edit update, and sets a from/to
' date range covering the month and year chosen in two pickers.
Imports adodb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub
    Private Sub loaddate()
        ' The start date is built as text, so it only lands on the first of the month if the
        ' picker reads day first.
        dpFromDate.Text = "01/" + dpMonth.Text + "/" + dpYear.Text
        ' Going forward one month and then back one day gives the chosen month's last day, such as
        ' 29 for a leap-year February or 31 for March.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub
End Class
