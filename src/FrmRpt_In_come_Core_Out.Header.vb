' Builds a monthly supplier statement: a first-to-last-day date range is derived from the month
' and year pickers, then supplier bills and payments in that range are copied into the
' RPT_OPEN_SUPP report table, each amount placed in a column chosen by its currency. Inst reads
' the range that loaddate writes into dpFromDate and dpToDate, so loaddate should run first. The
' close button runs CloseFrom before closing the form.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()
    End Sub

    Private Sub ADD_Header()
        Call UPDATE_Edit_Header()
    End Sub
    Private Sub loaddate()
        ' The start date is set through Text as day 01 of the chosen month and year, in
        ' day/month/year order.
        Me.dpFromDate.Text = "01" & "/" & Me.dpMonth.Text & "/" & Me.dpYear.Text
        ' Adding one month and then subtracting one day gives the month's last day, e.g.
        ' 01/02/2024 becomes 01/03/2024 and then 29/02/2024.
        Me.dpToDate.Value = DateAdd(DateInterval.Month, 1, Me.dpFromDate.Value)
        Me.dpToDate.Value = DateAdd(DateInterval.Day, -1, Me.dpToDate.Value)
    End Sub
    Private Sub Inst()
        Dim strsql As String
        Dim strsql1 As String

        ' Bills in LAK go to Bill_AMT_LAK; the next two statements do the same for THB and USD, so
        ' bills in any other currency are not copied. BETWEEN includes both end dates.
        strsql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                 " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                 " FROM  dbo.Stock_in  where 1=1 AND " & _
                 " Stock_in.Curr='LAK' " & _
                 " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strsql)

        strsql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                 " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                 " FROM  dbo.Stock_in  where 1=1 AND " & _
                 " Stock_in.Curr='THB' " & _
                 " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strsql)

        strsql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                 " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                 " FROM  dbo.Stock_in  where 1=1 AND " & _
                 " Stock_in.Curr='USD' " & _
                 " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(strsql)

        ' Payments use their own number and date as Bill_Plaid and Dt_Plaid, so bills and payments
        ' become separate rows, each insert filling one amount column.
        strsql1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                  " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                  " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND " & _
                  " Bill_paid_SuppNEW.Curr='LAK' " & _
                  " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strsql1)

        strsql1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                  " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                  " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND " & _
                  " Bill_paid_SuppNEW.Curr='THB' " & _
                  " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strsql1)

        ' USD payments come last, matching the LAK, THB, USD order of the bill inserts.
        strsql1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                  " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                  " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND " & _
                  " Bill_paid_SuppNEW.Curr='USD' " & _
                  " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strsql1)

    End Sub
End Class
