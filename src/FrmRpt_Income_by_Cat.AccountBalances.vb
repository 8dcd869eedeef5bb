' Builds a per-account balance table for the report by running SQL over the shared connection
' `Conn`. Opening amounts, earlier movements of the same year and in-range movements are first
' collected row by row into the staging table RPT_Barande_1. They are then summed per account into
' RPT_Barande, where the opening and closing amounts are each netted to a single debit or credit
' side. Each query appends the `AllUser` filter fragments straight after a condition, so each
' fragment must be empty or start with its own conjunction.
Imports ADODB
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both branches of `OptYear` run the same sequence, and every step depends on the one before
    ''' it. The staging table is cleared, then filled from Opening, gen_jn and, optionally,
    ''' adjustment items. Nulls are zeroed, the totals are summed into RPT_Barande, and the opening
    ''' and closing sides are netted there. Each source table is checked first with a `LoadRs` query
    ''' into `RSC`, and its `RecordCount` decides which inserts run. Only offices with `AP_Office.ck
    ''' = '1'` contribute rows.
    ''' </summary>
    Private Sub Barrance()
        Dim sqlStr As String

        If OptYear.Checked = True Then
            ' The staging table must start empty, because every later step only inserts into it,
            ' and leftover rows from an earlier run would be added into the sums.
            sqlStr = "    delete RPT_Barande_1 "
            Conn.Execute(sqlStr)

            ' This probe has no `AP_Office` join, so it can count rows that the join in the insert
            ' below would then filter out.
            LoadRs("SELECT acc_code  FROM Opening " & _
                 " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then

                ' Opening rows are copied one per record, without grouping. Duplicates for an
                ' account are merged later by the `GROUP BY` into RPT_Barande. Only the year of
                ' `dpFromDate` is matched, not the full date.
                sqlStr = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)    " & _
                    "  SELECT  acc_code,amt_dr,amt_cr  from  Opening   " & _
                    " INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and   " & _
                    " year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Open_code & " "

                Conn.Execute(sqlStr)
            Else

                ' When the probe finds no rows, this runs the same clear and insert as a single
                ' batch.
                sqlStr = "    delete RPT_Barande_1 " & _
               " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)    " & _
                    "  SELECT  acc_code,amt_dr,amt_cr   from  Opening   " & _
                    " INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and   " & _
                    " year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Open_code & " "

                Conn.Execute(sqlStr)

            End If


            ' The movement probe uses the `shr_cuntry` fragment, whereas the Opening probe uses
            ' `shr_Department`. The range is inclusive at both ends and is passed as 'yyyy-MM-dd'
            ' text.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "   ", RSC)

            If RSC.RecordCount > 0 Then

                ' In-range movements are grouped per account into the period columns `amt_dr` and
                ' `amt_cr`, leaving the opening columns null until the zeroing step.
                sqlStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)" & _
               " FROM  gen_jn " & _
              " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.S_code & "    group by  ac_code   "

                Conn.Execute(sqlStr)

                ' Movements dated earlier in the same year as `dpFromDate` are counted as opening
                ' balance. For example, if the range starts in April, rows from January through
                ' March land in `open_amt_dr` and `open_amt_cr`.
                sqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                "from  gen_jn " & _
               " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     " & _
               "where AP_Office.ck ='1' and date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "   " & AllUser.S_code & "    group by  ac_code   "

                Conn.Execute(sqlStr)

            Else

                ' With no in-range movements, only the earlier same-year movements are added, so
                ' an account can still show an opening balance with zero period activity.
                sqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
             "from  gen_jn " & _
            " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     " & _
            "where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.S_code & "      group by  ac_code   "

                Conn.Execute(sqlStr)

            End If

            ' Adjustment items are included only when the third combo entry (index 2) is selected.
            ' Otherwise the totals come from Opening and gen_jn alone.
            If ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Unlike its probe, this insert does not append `shr_Department`. Grouped
                    ' adjustment amounts go to the period columns.
                    sqlStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr)," & _
                   "SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.S_code & "    group by  ac_code   "

                    Conn.Execute(sqlStr)

                    ' This is the same split as for gen_jn: adjustments dated before `dpFromDate`
                    ' in that year feed the opening columns.
                    sqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr)," & _
              "SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.Shr_Donnor & "   " & AllUser.S_code & "    group by  ac_code   "

                    Conn.Execute(sqlStr)
                Else

                    ' With no adjustments in range, only the earlier same-year adjustments are
                    ' added.
                    sqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr)," & _
             "SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.S_code & "      group by  ac_code   "

                    Conn.Execute(sqlStr)

                End If
            End If

            ' Zeroing nulls before summing keeps each grouped total non-null, even when an account
            ' has rows in only one column pair. Without this, the comparisons in the netting
            ' updates below would be unknown and skip the row.
            sqlStr = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                             " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                             " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                             " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                             " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                             " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(sqlStr)

            ' The result table is rebuilt from scratch on each run.
            sqlStr = "  delete RPT_Barande  "
            Conn.Execute(sqlStr)

            ' Each account's staged rows collapse into one row. For example, Opening dr 500 plus
            ' earlier-movement cr 200 gives `open_amt_dr` 500 and `open_amt_cr` 200 on a single
            ' row.
            sqlStr = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
                " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(sqlStr)


            ' This nets the opening amounts onto the debit side when debit is at least credit.
            ' With 500 and 200, the row becomes dr 300 and cr 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                               " where open_amt_dr  >= open_amt_cr ")

            ' This must run after the debit netting. Rows already netted have cr 0, so they match
            ' here only when dr is also 0, and then they stay 0 and 0. With dr 100 and cr 400, the
            ' row becomes cr 300 and dr 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                " where open_amt_cr  >= open_amt_dr ")

            ' The closing debit is the net of all debits minus all credits when that is not
            ' negative. For example, opening dr 300 plus period dr 50 against period cr 20 gives
            ' `close_amt_dr` 330.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' Credit-heavy rows get `close_amt_cr` instead. For example, opening dr 300 plus
            ' period dr 50 against period cr 400 gives 50. When the two sides are equal, both
            ' updates match and both closing columns get 0.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' The insert into RPT_Barande does not set the closing columns, so the side not chosen
            ' by the updates above may be null. This final pass sets any such null to 0.
            sqlStr = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                              " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                              " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                              " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                              " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                              " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sqlStr)

        Else

            ' This branch starts the same way, by clearing the staging table, so repeated runs do
            ' not accumulate.
            sqlStr = "    delete RPT_Barande_1 "
            Conn.Execute(sqlStr)

            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Open_code & "  ", RSC)
            ' When no Opening rows match, nothing is inserted here, so all opening amounts come
            ' from the earlier same-year movements alone.
            If RSC.RecordCount > 0 Then

                sqlStr = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)    " & _
                    "  SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  " & _
                    "AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   " & AllUser.Open_code & " "

                Conn.Execute(sqlStr)
            Else

            End If

            ' The same movement probe and inserts follow as in the `OptYear` branch, with the same
            ' in-range and earlier-same-year split of gen_jn rows.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "   ", RSC)

            If RSC.RecordCount > 0 Then
                sqlStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                    " from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.S_code & "    group by  ac_code   "

                Conn.Execute(sqlStr)

                ' Earlier same-year movements go into the opening columns so that they combine
                ' with the Opening rows in the per-account sum.
                sqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                    "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "    group by  ac_code   "

                Conn.Execute(sqlStr)
            Else

                sqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
             "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.S_code & "      group by  ac_code   "

                Conn.Execute(sqlStr)

            End If

            ' As above, adjustment items join the totals only for combo index 2, using the same
            ' period and earlier-same-year split.
            If ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.S_code & "   ", RSC)

                If RSC.RecordCount > 0 Then
                    sqlStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr)," & _
                  "SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.S_code & "    group by  ac_code   "

                    Conn.Execute(sqlStr)

                    sqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr)," & _
             "SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.Shr_Donnor & "   " & AllUser.S_code & "    group by  ac_code   "

                    Conn.Execute(sqlStr)
                Else

                    sqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr)," & _
            "SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.S_code & "      group by  ac_code   "

                    Conn.Execute(sqlStr)
                End If
            End If

            ' Nulls are zeroed before summing, so the netting comparisons below always see
            ' numbers.
            sqlStr = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                             " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                             " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                             " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                             " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                             " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(sqlStr)

            sqlStr = "  delete RPT_Barande  "
            Conn.Execute(sqlStr)

            ' One row per account is built from the staging rows, with the opening and period
            ' columns summed separately.
            sqlStr = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
                " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(sqlStr)


            ' Opening debit and credit are netted to a single side. The credit netting that
            ' follows relies on this update running first.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                               " where open_amt_dr  >= open_amt_cr ")

            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                " where open_amt_cr  >= open_amt_dr ")

            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' The closing credit is set for rows whose total credits are at least their total
            ' debits, and it is 0 when they balance.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Any closing column left unset by the two updates above is filled with 0, so every
            ' output column holds a number.
            sqlStr = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                              " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                              " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                              " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                              " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                              " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sqlStr)
        End If

    End Sub

End Class
