' Fills the report table RPT_OPEN_SUPP with supplier bills and supplier payments for one month,
' built from the month and year chosen on the form. loaddate turns the month and year text into
' the first and last day of that month. Inst reads that range from the two date pickers, so
' loaddate has to run first for the rows to match the chosen month. Each inserted row carries its
' amount in the column for its own currency, which keeps LAK, THB and USD totals apart. Button1
' calls CloseFrom before closing the form.
Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub

    Private Sub ADD_Header()
        UPDATE_Edit_Header()

    End Sub
    ''' <summary>
    ''' Builds the range as the first of the month through the last day of the same month. The text
    ''' is put together day first, so the month text is read as the month only under a day-first
    ''' date format.
    ''' </summary>
    Private Sub loaddate()

        dpFromDate.Text = "01/" + dpMonth.Text + "/" + dpYear.Text
        ' Moving one month forward and then one day back lands on the month's last day, whatever
        ' its length. For month 4 the range ends on the 30th; for month 2 of a leap year it ends
        ' on the 29th.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)

    End Sub
    ''' <summary>
    ''' Runs six INSERT ... SELECT statements: three copy bills from Stock_in and three copy
    ''' payments from Bill_paid_SuppNEW, one statement for each of LAK, THB and USD. Nothing here
    ''' clears the table first, so each call adds the same rows again.
    ''' </summary>
    Private Sub Inst()
        ' BETWEEN includes both ends of the range. The dates are written as yyyy-MM-dd so the
        ' database reads them the same way whatever the form's culture.
        Dim strStokin_LAK As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                                                            " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                                                                   " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK' " & _
                                                                                      " AND   Stock_in.Bill_Dt  " & _
                                                                                       " BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' "


        ' The statements run one at a time, so an error in a later one leaves the rows from the
        ' earlier ones in the table.
        Conn.Execute(strStokin_LAK)

        Dim strStokin_THB As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                                                        " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                                                        " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB' " & _
                                                                           " AND   Stock_in.Bill_Dt  " & _
                                                                           " BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' "

        Conn.Execute(strStokin_THB)

        Dim strStokin_USD As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                                                           " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                                                                  " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD' " & _
                                                                                     " AND   Stock_in.Bill_Dt  " & _
                                                                                     " BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "'"

        Conn.Execute(strStokin_USD)

        ' Payment rows fill Bill_Plaid and Dt_Plaid from Lft_no and Lft_Dt instead of the bill
        ' columns, and they are filtered by payment date.
        Dim strBill_Paid_LAK As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                                                            " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                                                                  " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " & _
                                                                                      " AND   Bill_paid_SuppNEW.Lft_Dt  " & _
                                                                                       " BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' "

        Conn.Execute(strBill_Paid_LAK)

        Dim strBill_paid_THD As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                                                                " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                                                                 " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
                                                                                          " AND   Bill_paid_SuppNEW.Lft_Dt  " & _
                                                                                          " BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' "

        Conn.Execute(strBill_paid_THD)

        Dim strBill_Paid_USD As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                                                                " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                                                                     " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
                                                                                   " AND   Bill_paid_SuppNEW.Lft_Dt  " & _
                                                                                   " BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' "


        ' After this last statement the table holds bills and payments side by side, each with
        ' only its own currency's amount column set.
        Conn.Execute(strBill_Paid_USD)

    End Sub

End Class
