' Copies supplier bills and supplier payments dated within the form's date range into
' RPT_OPEN_SUPP, with each amount placed in a column for its currency. Inst runs six
' INSERT...SELECT statements in order on the shared MDConnection.Conn: three copy Stock_in bills
' for LAK, THB and USD, and three copy Bill_paid_SuppNEW payments for the same currencies. Rows in
' any other currency are not copied.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only appends; nothing here removes earlier rows from RPT_OPEN_SUPP, so each call adds
    ''' another copy of the matching rows.
    ''' </summary>
    Private Sub Inst()
        Dim bill_St As String
        ' The picker dates are formatted as yyyy-MM-dd text, and BETWEEN includes both ends of the
        ' range. Only Bill_AMT_LAK is given the amount, so a LAK bill of 500 lands in the LAK
        ' column alone.
        bill_St = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                  " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                  " FROM  dbo.Stock_in " & _
                  " where 1=1 AND  Stock_in.Curr='LAK' " & _
                  " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(bill_St)

        Dim bill_Stt As String
        bill_Stt = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                   " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
                   " FROM  dbo.Stock_in " & _
                   " where 1=1 AND  Stock_in.Curr='THB' " & _
                   " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(bill_Stt)

        Dim bill_Sttt As String
        bill_Sttt = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                    " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                    " FROM  dbo.Stock_in " & _
                    " where 1=1 AND  Stock_in.Curr='USD' " & _
                    " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        MDConnection.Conn.Execute(bill_Sttt)


        Dim SQLK As String
        ' Payments reuse the same table: Lft_no goes to Bill_Plaid, Lft_Dt to Dt_Plaid and
        ' Paid_All to PAY_AMT_LAK. A row is told apart from a bill row by which of these columns
        ' is filled.
        SQLK = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
               " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
               " FROM  dbo.Bill_paid_SuppNEW " & _
               " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " & _
               " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(SQLK)

        Dim SQLK1 As String
        SQLK1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                " FROM  dbo.Bill_paid_SuppNEW " & _
                " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
                " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(SQLK1)

        Dim SQLK11 As String
        SQLK11 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                 " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                 " FROM  dbo.Bill_paid_SuppNEW " & _
                 " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
                 " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(SQLK11)

    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
