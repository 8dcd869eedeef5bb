' Builds a one-month date range from month and year pickers and copies supplier bills and supplier
' payments dated in that range into RPT_OPEN_SUPP, with one insert per currency. Inst reads the
' two date pickers that loaddate sets, so the range it uses is whatever those pickers hold when
' Inst runs. Each copied row gets its amount only in the column for its own currency.
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CloseFrom runs before Me.Close, while the form is still open.
        CloseFrom()
        Me.Close()
    End Sub

    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub

    ''' <summary>
    ''' The start is built as day 01 of the chosen month. The end is one month later minus one day,
    ''' which is the last day of any month. For example, month 02 of 2024 gives 01/02/2024 to
    ''' 29/02/2024 when the picker reads the text as day/month/year.
    ''' </summary>
    Private Sub loaddate()
        dpFromDate.Text = "01" & "/" & dpMonth.Text & "/" & dpYear.Text
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

    ''' <summary>
    ''' Runs six separate inserts: three from Stock_in bills and three from Bill_paid_SuppNEW
    ''' payments. Each insert filters on one of LAK, THB or USD, so rows in other currencies are not
    ''' copied. BETWEEN includes both end dates, and only the yyyy-MM-dd part of each picker is
    ''' used. Inst only inserts and does not clear RPT_OPEN_SUPP.
    ''' </summary>
    Private Sub Inst()
        Dim Str_Inst1 As String
        Dim Str_Inst2 As String
        Dim Str_Inst3 As String
        Dim Str_Inst5 As String
        Dim Str_Inst6 As String
        Dim Str_Inst7 As String
        ' Bill rows fill Bill_no and Bill_Dt and put Bill_Amt into the LAK bill column.
        Str_Inst1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1" & _
                    " AND " & _
                               " Stock_in.Curr='LAK' " & _
                    " AND  " & _
                            " Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Str_Inst1)

        Str_Inst2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt FROM  dbo.Stock_in  where 1=1" & _
                    " AND " & _
                               " Stock_in.Curr='THB' " & _
                    " AND  " & _
                            " Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Str_Inst2)

        Str_Inst3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1" & _
                    " AND " & _
                               " Stock_in.Curr='USD' " & _
                    " AND  " & _
                            " Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(Str_Inst3)


        ' Payment rows put Lft_no and Lft_Dt into Bill_Plaid and Dt_Plaid and Paid_All into
        ' PAY_AMT_LAK. Bill and payment rows therefore share the table but fill different columns.
        Str_Inst5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
                    " AND " & _
                               " Bill_paid_SuppNEW.Curr='LAK' " & _
                    " AND  " & _
                            " Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Str_Inst5)

        Str_Inst6 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB)  SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
                     " AND " & _
                                " Bill_paid_SuppNEW.Curr='THB' " & _
                     " AND  " & _
                             " Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Str_Inst6)


        Str_Inst7 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
                     " AND " & _
                                " Bill_paid_SuppNEW.Curr='USD' " & _
                     " AND  " & _
                             " Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(Str_Inst7)
    End Sub
End Class
