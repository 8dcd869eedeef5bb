' Copies supplier bills from Stock_in and supplier payments from Bill_paid_SuppNEW into
' RPT_OPEN_SUPP for the range picked in dpFromDate and dpToDate, using the shared Conn connection.
' Each currency gets its own insert so that its amount lands in its own column, such as
' Bill_AMT_THB or PAY_AMT_USD.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource

Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs six inserts one after another on Conn; Inst itself never empties RPT_OPEN_SUPP, so a
    ''' second call adds the same rows again.
    ''' </summary>
    Private Sub Inst()
        ' Dates are sent as yyyy-MM-dd text, and BETWEEN keeps both ends, so bills dated on the
        ' first or last picked day are included.
        Dim SupplierStockLAK As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
" FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SupplierStockLAK)
        ' Same filter as the LAK insert but only THB bills, so Bill_Amt goes to Bill_AMT_THB.
        Dim SupplierStockTHB As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
" FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SupplierStockTHB)
        Dim SupplierStockUSD As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
" FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(SupplierStockUSD)

        ' Payment rows fill Bill_Plaid, Dt_Plaid and a PAY_AMT column from Lft_no, Lft_Dt and
        ' Paid_All, and are filtered on Lft_Dt rather than a bill date.
        Dim SupplierPayLAK As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
" SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
" FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SupplierPayLAK)
        Dim SupplierPayTHB As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
" SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
" FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SupplierPayTHB)
        Dim SupplierPayUSD As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
" SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
" FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SupplierPayUSD)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
