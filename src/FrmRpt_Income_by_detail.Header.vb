' Closes the form and fills the report table RPT_OPEN_SUPP for the period from dpFromDate to
' dpToDate. Inst copies supplier bills from Stock_in and supplier payments from Bill_paid_SuppNEW,
' one statement per currency, so each row carries its amount in the column of its own currency.
Imports ADODB
''' <summary>
''' The exit button and the header and period-row steps, as its sibling FrmRpt_BLS has them.
''' </summary>
Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CloseFrom runs before Me.Close, while the form and its controls are still open.
        Call CloseFrom()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only delegates to UPDATE_Edit_Header.
    ''' </summary>
    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()


    End Sub

    ''' <summary>
    ''' Six INSERT ... SELECT statements run in order on Conn, each appending rows. Bill rows fill
    ''' Bill_no, Bill_Dt and one Bill_AMT_ column; payment rows fill Bill_Plaid, Dt_Plaid and one
    ''' PAY_AMT_ column, so a LAK bill of 500 lands only in Bill_AMT_LAK. Rows in currencies other
    ''' than LAK, THB and USD are not copied.
    ''' </summary>
    Private Sub Inst()
        ' BETWEEN includes both ends, so bills dated on dpFromDate or dpToDate are copied; both
        ' dates are sent as yyyy-MM-dd.
        Dim SQL_In_LAK As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
" FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format((dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((dpToDate.Value), "yyyy-MM-dd") & "' "

        Conn.Execute(SQL_In_LAK)

        Dim SQL_In_BAT As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
           " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB' " & _
           " AND   Stock_in.Bill_Dt   BETWEEN '" & Format((dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((dpToDate.Value), "yyyy-MM-dd") & "' "

        Conn.Execute(SQL_In_BAT)

        Dim SQL_In_USD As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
    " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD' " & _
    " AND   Stock_in.Bill_Dt   BETWEEN '" & Format((dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((dpToDate.Value), "yyyy-MM-dd") & "'"

        Conn.Execute(SQL_In_USD)


        ' Payments map Lft_no to Bill_Plaid, Lft_Dt to Dt_Plaid and Paid_All to the currency's
        ' PAY_AMT_ column, filtered by Lft_Dt over the same period.
        Dim SQL_Pay_LAK As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
" SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " & _
" AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format((dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((dpToDate.Value), "yyyy-MM-dd") & "' "

        Conn.Execute(SQL_Pay_LAK)
        Dim SQL_Pay_THB As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
  " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
  " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format((dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((dpToDate.Value), "yyyy-MM-dd") & "' "

        Conn.Execute(SQL_Pay_THB)
        Dim SQL_Pay_USD As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
" SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
" AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format((dpFromDate.Value), "yyyy-MM-dd") & "' and  '" & Format((dpToDate.Value), "yyyy-MM-dd") & "' "
        Conn.Execute(SQL_Pay_USD)


    End Sub
End Class
