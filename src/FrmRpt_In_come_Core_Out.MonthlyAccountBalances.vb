' Builds a per-account monthly balance report in two tables: journal debit and credit sums for the
' chosen date range, and for the month given in txty0, are staged in RPT_Barande_1. They are then
' merged per account into RPT_Barande and netted into one-sided opening and closing balances.
' Every step runs as SQL through Conn, and the filter fragments shr_cuntry, Shr_Donnor and
' Office_com2 are appended to each journal query.
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    Private Sub Barrance_Month()
        Dim sql As String
        ' Both report tables are emptied first, so each run replaces the previous result instead
        ' of adding to it.
        sql = "    delete RPT_Barande_1 " : Conn.Execute(sql)
        sql = "    delete RPT_Barande " : Conn.Execute(sql)
        LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Office_Open & "  ", RSC)
        ' This query replaces the RSC loaded just above, and only its row count decides whether
        ' period movements are staged below.
        LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & Office_com2 & "   ", RSC)
        If RSC.RecordCount > 0 Then
            sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                  "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                  "from  gen_jn  " & _
                  "where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    " & _
                  "group by  ac_code   "
            Conn.Execute(sql)

            ' Opening figures come from journal rows in the month and year of the date in txty0,
            ' and each account gets them as a second staged row. CDate raises an error if txty0
            ' does not hold a date.
            sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                  "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                  "from  gen_jn  " & _
                  "where  month(date_work) ='" & Format(CDate(txty0.Text), "MM") & "' and   year(date_work)='" & Format(CDate(txty0.Text), "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    " & _
                  "group by  ac_code   "
            Conn.Execute(sql)
        Else
            sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                  "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                  "from  gen_jn  " & _
                  "where  month(date_work) ='" & Format(CDate(txty0.Text), "MM") & "' and   year(date_work)='" & Format(CDate(txty0.Text), "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    " & _
                  "group by  ac_code   "
            Conn.Execute(sql)
        End If

        ' Each staged row leaves the columns it did not insert as null, and zeroing them keeps the
        ' per-account sums and the arithmetic below from yielding null.
        sql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
              "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
              "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
              "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
              "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
              "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(sql)


        sql = "  delete RPT_Barande  "
        Conn.Execute(sql)

        ' Grouping merges each account's period row and opening row into one row.
        sql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
         "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
        Conn.Execute(sql)

        ' This nets the opening side, so debit 500 and credit 200 become debit 300 and credit 0.
        ' The next update handles credit-heavy rows, and equal sides both end at 0.
        Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
        Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

        ' The closing balance goes on whichever side is larger, so opening debit 300 plus debit
        ' 100 against credit 250 gives closing debit 150.
        Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
        Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

        ' The closing side not chosen above is still null, so it is set to 0 here.
        sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
              "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
              "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
              "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
              "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
              "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(sql)
    End Sub
End Class
