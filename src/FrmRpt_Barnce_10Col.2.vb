Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CloseFrom runs while the form is still open, before Close releases it.
        CloseFrom()
        Me.Close()
    End Sub

    Private Sub ADD_Header()
        ' Adding a header goes through the same routine as editing one.
        UPDATE_Edit_Header()
    End Sub

    Private Sub loaddate()
        ' The string is day first, then month, then year; it only parses to the intended day when
        ' the picker's format and culture read dates in that order.
        Me.dpFromDate.Text = "01/" & Me.dpMonth.Text & "/" & Me.dpYear.Text
        ' Reading dpFromDate.Value here relies on the Text assignment above having already updated
        ' Value, so these lines must stay in this order.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        ' Going forward one month from the 1st and back one day gives the month's last day. For
        ' month 02 this is the 1st of March minus one day, so the 28th, or the 29th in a leap
        ' year.
        Me.dpToDate.Value = DateAdd(DateInterval.Day, -1, Me.dpToDate.Value)
    End Sub
End Class
