' Builds monthly supplier report rows in RPT_OPEN_SUPP by copying stock-in bills and supplier
' payments dated within a range. The loaddate method sets that range to a whole month from the
' month and year pickers. Inst reads the range from the date pickers, so it covers that month only
' once loaddate has run. Button1 closes the form after calling CloseFrom.
Partial Public Class FrmRpt_Barnce2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before Me.Close, while the form and its controls still exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()
    End Sub
    Private Sub ADD_Header()
        Call UPDATE_Edit_Header()
    End Sub
    Private Sub loaddate()
        ' The picker parses this text, so the day-first order depends on the current culture's
        ' date format.
        dpFromDate.Text = "01/" + dpMonth.Text + "/" + dpYear.Text
        ' Adding a month and then subtracting a day gives the month's last day. For month 2, 01/02
        ' becomes 01/03 and then the last day of February.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

    Private Sub Inst()


        Dim SSs As String
        Dim SSss2 As String
        Dim SSss3 As String

        Dim SSs4 As String
        Dim SSs5 As String
        Dim SSs6 As String

        ' Each bill insert fills only the amount column for its own currency. Rows whose Curr is
        ' not LAK, THB or USD are never copied. BETWEEN includes both end dates. Nothing here
        ' empties the table, so a second call adds the same rows again.
        SSs = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
               " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
               " FROM  dbo.Stock_in " & _
               " where 1=1 AND  Stock_in.Curr='LAK' " & _
               " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(SSs)


        SSss2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
         " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
          " FROM  dbo.Stock_in " & _
         " where 1=1 AND  Stock_in.Curr='THB' " & _
              " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(SSss2)

        SSss3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
       " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
       " FROM  dbo.Stock_in " & _
       " where 1=1 AND  Stock_in.Curr='USD' " & _
            " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        conn.Execute(SSss3)

        ' Payment rows go into the same table but fill Bill_Plaid and Dt_Plaid instead of Bill_no
        ' and Bill_Dt. Lft_no and Lft_Dt map onto those columns.
        SSs4 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
               " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
               " FROM  dbo.Bill_paid_SuppNEW " & _
               " where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK' " & _
               " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(SSs4)


        SSs5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
         " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
          " FROM  dbo.Bill_paid_SuppNEW " & _
         " where 1=1 AND  Bill_paid_SuppNEW.Curr='THB' " & _
              " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(SSs5)

        ' USD payments run last, completing three bill inserts and three payment inserts on conn.
        SSs6 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
       " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
       " FROM  dbo.Bill_paid_SuppNEW " & _
       " where 1=1 AND  Bill_paid_SuppNEW.Curr='USD' " & _
            " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(SSs6)


    End Sub

End Class
