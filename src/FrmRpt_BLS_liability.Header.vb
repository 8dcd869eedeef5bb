' Fills the RPT_OPEN_SUPP report table with one month of supplier bills and payments, split into
' columns by currency. loaddate turns the chosen month and year into a first-to-last-day range in
' dpFromDate and dpToDate. Inst then reads that range, so loaddate has to run first. Button1 calls
' CloseFrom and then closes the form.
Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()

    End Sub

    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()


    End Sub
    Private Sub loaddate()

        ' The text is built day first, so it is read as the first of the chosen month.
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Month end is the next month's first day minus one day. For example, 01/03/2023 becomes
        ' 01/04/2023 and then 31/03/2023, so month length and leap years need no table.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)

    End Sub
    Private Sub Inst()


        Dim AA, BB, CC, DD, EE, FF As String

        ' Each of the six inserts copies one currency into its own amount column, leaving the
        ' other currency columns empty. Rows in any currency other than LAK, THB and USD are not
        ' copied. BETWEEN includes both end dates.
        AA = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
        " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
        " FROM  dbo.Stock_in " & _
        " where 1=1" & _
        " AND  Stock_in.Curr='LAK' " & _
        " AND   Stock_in.Bill_Dt  " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        ' Nothing here empties RPT_OPEN_SUPP, so each call adds another copy of the month's rows.
        MDConnection.Conn.Execute(AA)

        BB = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
        " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
        " FROM  dbo.Stock_in " & _
        " where 1=1" & _
        " AND  Stock_in.Curr='THB' " & _
        " AND   Stock_in.Bill_Dt  " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(BB)


        CC = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
        " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
        " FROM  dbo.Stock_in " & _
        " where 1=1" & _
        " AND  Stock_in.Curr='USD' " & _
        " AND   Stock_in.Bill_Dt  " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"

        MDConnection.Conn.Execute(CC)

        ' Payments go into Bill_Plaid, Dt_Plaid and the PAY_AMT columns, so bill rows and payment
        ' rows stay apart within the same table.
        DD = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
      " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
      " FROM  dbo.Bill_paid_SuppNEW " & _
      " where 1=1" & _
      " AND  Bill_paid_SuppNEW.Curr='LAK' " & _
      " AND   Bill_paid_SuppNEW.Lft_Dt  " & _
      " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(DD)

        EE = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
      " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
      " FROM  dbo.Bill_paid_SuppNEW " & _
      " where 1=1" & _
      " AND  Bill_paid_SuppNEW.Curr='THB' " & _
      " AND   Bill_paid_SuppNEW.Lft_Dt  " & _
      " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(EE)

        FF = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
      " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
      " FROM  dbo.Bill_paid_SuppNEW " & _
      " where 1=1" & _
      " AND  Bill_paid_SuppNEW.Curr='USD' " & _
      " AND   Bill_paid_SuppNEW.Lft_Dt  " & _
      " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(FF)


    End Sub
End Class
