' Builds a monthly listing of supplier bills and payments. The chosen month and year become a date
' range from the first to the last day of that month. Bills and payments dated in that range are
' copied into RPT_OPEN_SUPP, with each amount placed in the column for its currency. The range is
' held in dpFromDate and dpToDate, so loaddate has to run before Inst reads them.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports ADODB
Imports VSFlex8
Imports Microsoft.Office.Interop

Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()
    End Sub

    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()


    End Sub
    ''' <summary>
    ''' Sets the range to one calendar month. For month 2 and year 2024 the start is 1 Feb 2024;
    ''' adding one month gives 1 Mar, and stepping back one day gives 29 Feb, so month lengths and
    ''' leap years come out right.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub
    ''' <summary>
    ''' Runs six inserts, one per currency: bills from Stock_in first, then payments from
    ''' Bill_paid_SuppNEW. Each row fills only the amount column of its own currency, and rows in
    ''' any other currency are not copied. BETWEEN includes both end dates.
    ''' </summary>
    Private Sub Inst()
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


        ' Payment rows store the payment number and date in Bill_Plaid and Dt_Plaid and leave the
        ' bill columns empty, so each report row is either a bill or a payment.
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
