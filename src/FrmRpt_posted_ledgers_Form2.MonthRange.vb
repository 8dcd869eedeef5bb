' Turns two month selectors and a year picker into a report period, then fills RPT_OPEN_SUPP with
' supplier bills and payments dated in that period, split by currency. LoadHalfYear writes the
' period into dpFromDate and dpToDate and the labels. Inst reads those two pickers, so the period
' must be set before Inst runs. Both methods share the MdStartDate and MdToDate fields and the
' open Conn connection.
Option Explicit On
Imports Microsoft.Office.Interop
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    Private Sub LoadHalfYear()
        ' Both branches compute the same dates; only the caption differs. It names the full month
        ' range when M1 comes before M2, and otherwise names M1 alone.
        If M1.SelectedIndex < M2.SelectedIndex Then

            Dim imonthm1 As Double = M1.SelectedIndex + 1
            Dim imonthm2 As Double = M2.SelectedIndex + 1
            ' SelectedIndex is zero-based, so index 0 becomes month 1. The period starts on day 1
            ' of that month.
            MdStartDate = Format(CDate("01/" & imonthm1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & imonthm2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The end date is the last day of month M2: first of M2, plus one month, minus one
            ' day. For M2 = February in a non-leap year: 01-02, then 01-03, then 28-02.
            Dim dCheckdate1 As Date = DateAdd("M", 1, MdToDate)
            Dim dCheckdate As Date = DateAdd("d", -1, dCheckdate1)
            MdToDate = Format(dCheckdate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else

            Dim imonthm1 As Double = M1.SelectedIndex + 1
            Dim imonthm2 As Double = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & imonthm1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & imonthm2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Dim dCheckdate1 As Date = DateAdd("M", 1, MdToDate)
            Dim dCheckdate As Date = DateAdd("d", -1, dCheckdate1)
            MdToDate = Format(dCheckdate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " + M1.Text + "/" + Hyy.Text
        End If
        ' The dd-MM-yyyy strings are assigned to the pickers' Value and converted implicitly, so
        ' Inst sees dates rather than text.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Inst()
        ' Each currency gets its own insert, putting Bill_Amt into the matching Bill_AMT column.
        ' Rows whose Curr is not LAK, THB or USD are not copied. BETWEEN includes both the first
        ' and the last day.
        Dim SupplierStockLAK As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
" FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SupplierStockLAK)
        Dim SupplierStockTHB As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
" FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(SupplierStockTHB)
        Dim SupplierStockUSD As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
" FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format$(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(SupplierStockUSD)

        ' Payments reuse the same period and currency split. Lft_no and Lft_Dt go into Bill_Plaid
        ' and Dt_Plaid, and Paid_All goes into the matching PAY_AMT column.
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
End Class
