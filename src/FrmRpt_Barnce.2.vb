Imports ADODB
Partial Public Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CloseFrom runs while the form is still open, before Me.Close.
        CloseFrom()
        Me.Close()
    End Sub
#Region "Save Method"
    ''' <summary>
    ''' Adding a header goes through the same path as editing one. Changes to UPDATE_Edit_Header
    ''' affect both.
    ''' </summary>
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub


    Private Sub loaddate()
        ' Day is fixed at 01 and the picker parses this text, so the day/month order must match
        ' the current culture or the wrong date is set or parsing fails.
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Reads dpFromDate.Value, so the start date must already be set above. Adding one month
        ' rolls over the year, e.g. 01/12/2023 gives 01/01/2024.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        ' Stepping back one day from the next month's first day gives this month's last day,
        ' whatever its length, e.g. 01/03/2024 gives 29/02/2024.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

#End Region

End Class
