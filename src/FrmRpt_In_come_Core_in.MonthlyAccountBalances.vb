' Builds per-account opening, period and closing balances for a report in two work tables. Journal
' debits and credits from gen_jn are summed into the staging table RPT_Barande_1: period totals
' come from dpFromDate to dpToDate, and opening totals from the month and year of the date in
' txty0. The staging rows are then merged per account into RPT_Barande. Finally, the opening and
' closing amounts are netted so that at most one side of each pair is non-zero.
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    Private Sub Barrance_Month()
        Dim sql As String

        ' Both work tables are emptied first, so rows left over from an earlier run are not added
        ' into this run's sums.
        sql = "    delete RPT_Barande_1 "
        Conn.Execute(sql)
        sql = "    delete RPT_Barande "
        Conn.Execute(sql)

        sql = "SELECT acc_code " & _
                            " FROM Opening " & _
                            " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                            AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  "
        MDConnection.LoadRs(sql, RSC)

        If RSC.RecordCount > 0 Then
        Else
        End If

        ' RSC is reused here, and the result from the Opening query is replaced. Period totals are
        ' inserted only when some journal line matches the date range and the user filters;
        ' otherwise only opening totals are staged.
        sql = "SELECT ac_code " & _
                            " FROM gen_jn " & _
                            " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & _
                            "     " & AllUser.Office_com2 & "   "
        MDConnection.LoadRs(sql, RSC)
        If RSC.RecordCount > 0 Then
            ' This gives one row per account with only amt_dr and amt_cr set. The open and close
            ' columns stay NULL.
            sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                    " from  gen_jn " & _
                    " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & _
                    "    " & AllUser.Office_com2 & "    group by  ac_code   "
            Conn.Execute(sql)
            ' Opening totals go into separate rows, so an account can appear twice in
            ' RPT_Barande_1. The month is compared as a two-digit string such as '03', and CDate
            ' throws if txty0 does not hold a date.
            sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                  " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                  " from  gen_jn " & _
                  " where  month(date_work) ='" & Format(CDate(txty0.Text), "MM") & "' and   year(date_work)='" & Format(CDate(txty0.Text), "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & _
                  "    " & AllUser.Office_com2 & "    group by  ac_code   "
            Conn.Execute(sql)
        Else
            sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                  " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                  " from  gen_jn " & _
                  " where  month(date_work) ='" & Format(CDate(txty0.Text), "MM") & "' and   year(date_work)='" & Format(CDate(txty0.Text), "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & _
                  "    " & AllUser.Office_com2 & "    group by  ac_code   "
            Conn.Execute(sql)
        End If

        ' The split inserts leave NULLs, and these are zeroed so the later sums and subtractions
        ' do not yield NULL. All six updates run in one batch.
        sql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
                "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
                "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
                "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(sql)


        sql = "  delete RPT_Barande  "
        Conn.Execute(sql)


        ' Grouping merges each account's opening row with its period row. For example, (500, 200,
        ' -, -) and (-, -, 100, 300) become 500, 200, 100, 300.
        sql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
               " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr)" & _
               " from RPT_Barande_1" & _
               " group by ac_code"
        Conn.Execute(sql)

        ' In the example, 500 >= 200 gives open_amt_dr 300 and open_amt_cr 0. The next update's
        ' test, 0 >= 300, then fails. Equal amounts end as 0 on both sides.
        Conn.Execute("  Update  RPT_Barande " & _
                     "set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0 " & _
                     "    where open_amt_dr  >= open_amt_cr ")
        Conn.Execute("  Update  RPT_Barande " & _
                     "set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0 " & _
                     "     where open_amt_cr  >= open_amt_dr ")
        ' The insert left the close columns NULL. In the example, (300 + 100) - (0 + 300) = 100
        ' debit, and close_amt_cr is only filled on a tie.
        Conn.Execute("  Update  RPT_Barande " & _
                     "set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                     "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
        Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
                   "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


        ' The closing side that neither update wrote is still NULL, so it is zeroed here to keep
        ' the report numeric.
        sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
                "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
                "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
                "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(sql)


    End Sub
End Class
