' Builds a per-account balance report in two work tables, giving opening, period and closing debit
' and credit amounts. Barrance first empties RPT_Barande_1 and fills it with rows from Opening,
' gen_jn and, when chosen, AP_ACC_adjust_Item. Those rows are limited to offices whose
' AP_Office.ck is '1' and to the form's filter fragments. It then groups that staging table by
' account into RPT_Barande, nets each opening to one side and derives the closing side from
' opening plus period movement. Each step reads columns the previous step left, so the statements
' must keep their order.
Imports ADODB
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads dpFromDate, dpToDate, OptYear, ComboBox1 and the filter fragment fields, and writes
    ''' only through Conn. Each work table is deleted before it is filled, so running the report
    ''' again replaces the previous result instead of adding to it.
    ''' </summary>
    Private Sub Barrance()
        Dim strSql As String
        ' Both branches of this test run the same statements in the same order, so a change to the
        ' report logic has to be repeated in the other branch to keep the two options giving the
        ' same result.
        If OptYear.Checked = True Then
            ' Clears old staging rows so the GROUP BY below sums only this run's data.
            strSql = "    delete RPT_Barande_1 "
            Conn.Execute(strSql)
            ' Opening rows are matched by the calendar year of dpFromDate only, not by day. The
            ' filter fragments are pasted after a WHERE condition, so each must be empty or begin
            ' with its own AND. The row count of RSC after LoadRs only decides whether the insert
            ' below runs.
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                ' Rows are copied ungrouped, so one account can get several staging rows; the
                ' later GROUP BY into RPT_Barande adds them. Only the opening columns are filled
                ' here, which leaves the other columns NULL until the cleanup batch.
                strSql = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                        "     SELECT  acc_code,amt_dr,amt_cr  from  Opening    " & _
                        "INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                        "where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(strSql)
            Else

            End If
            ' If any journal rows fall in the inclusive date range, both the period movement and
            ' the earlier-in-year movement are inserted; otherwise only the earlier-in-year part
            ' is inserted.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then

                ' Period movement, summed per account. BETWEEN includes both the from and the to
                ' day.
                strSql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                         " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  " & _
                         "INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                         " where AP_Office.ck ='1' and  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "

                Conn.Execute(strSql)
                ' Journal entries dated before dpFromDate but in the same calendar year count as
                ' opening balance. For example, a from-date of the first of April brings in
                ' January through March of that year and nothing from the previous year.
                strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                         " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  " & _
                         "INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                         " where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work) = '" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "

                Conn.Execute(strSql)

            Else
                ' Same earlier-in-year opening insert, so accounts with no movement inside the
                ' range still get their balance brought forward.
                strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                         " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  " & _
                         "INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                         " where AP_Office.ck ='1' and date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "

                Conn.Execute(strSql)
            End If
            ' Adjustment items are added only for the third ComboBox1 entry (index 2); any other
            ' selection leaves them out entirely.
            If ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Adjustment amounts inside the range go to the period columns, grouped per
                    ' account like the journal rows.
                    strSql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                             " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  " & _
                             "INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                             " where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "

                    Conn.Execute(strSql)
                    ' Adjustments before dpFromDate in the same year are added to the opening
                    ' columns, mirroring the journal rule.
                    strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  " & _
                             "INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                             " where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "

                    Conn.Execute(strSql)

                Else
                    ' Runs when no adjustment rows fall in the range, so earlier-in-year
                    ' adjustments still reach the opening side.
                    strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  " & _
                             "INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                             " where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "

                    Conn.Execute(strSql)
                End If
            End If

            ' Each insert fills only some columns, so the rest are NULL. Zeroing them keeps the
            ' sums below from turning NULL for an account that, for instance, has only opening
            ' rows. The six UPDATEs run as one batch through a single Execute.
            strSql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                   "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                   "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                   "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                   " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                   "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(strSql)
            ' The report table is rebuilt from scratch on every run.
            strSql = "  delete RPT_Barande  "
            Conn.Execute(strSql)
            ' Collapses all staging sources into one row per account, adding opening rows from
            ' Opening, gen_jn and adjustments together.
            strSql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                  "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"


            Conn.Execute(strSql)
            ' Nets the opening to the debit side when debit is larger or equal. Example: debit
            ' 500, credit 200 becomes debit 300, credit 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0  " & _
                         "   where open_amt_dr  >= open_amt_cr ")
            ' After the previous update, this condition only holds for rows whose debit was
            ' smaller or equal. Example: debit 100, credit 400 becomes credit 300, debit 0. A row
            ' already netted to debit 300, credit 0 fails 0 >= 300 and is left alone.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                            "    where open_amt_cr  >= open_amt_dr ")

            ' The closing debit is set when opening plus period debit is at least the credit
            ' total. Example: opening credit 0, opening debit 300, period debit 50, period credit
            ' 500 gives 350 against 500, so this row is skipped.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                  "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' Same example: the closing credit becomes 500 - 350 = 150. When both totals are
            ' equal, both closing columns are set to 0.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
                         "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' The closing column that neither update set is still NULL, because the insert into
            ' RPT_Barande leaves both closing columns out; this batch turns it into 0.
            strSql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                 "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                 "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
                 "  update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                 " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                 "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(strSql)
        Else
            ' OptYear unchecked: the same sequence as above, starting with the staging table
            ' cleared.
            strSql = "    delete RPT_Barande_1 "
            Conn.Execute(strSql)
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                strSql = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                         "     SELECT  acc_code,amt_dr,amt_cr   from  Opening    " & _
                         "INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                         "where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(strSql)
            Else

            End If
            ' Decides again between inserting period plus earlier-in-year journal movement, or
            ' only the earlier-in-year part.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then


                strSql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                       " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  " & _
                         "INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                       " where AP_Office.ck ='1' and date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "

                Conn.Execute(strSql)

                strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                      " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  " & _
                         "INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                      " where AP_Office.ck ='1' and date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & S_code & "    group by  ac_code   "

                Conn.Execute(strSql)
            Else

                strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                      " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  " & _
                         "INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id    " & _
                      " where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "

                Conn.Execute(strSql)
            End If
            ' Adjustment items again depend only on ComboBox1 index 2.
            If ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then

                    strSql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                     " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  " & _
                         "INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                     " where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "

                    Conn.Execute(strSql)
                    strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  " & _
                         "INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                 " where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "

                    Conn.Execute(strSql)

                Else

                    strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                     " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  " & _
                         "INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id    " & _
                     " where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "

                    Conn.Execute(strSql)
                End If
            End If
            ' Zeroes the columns each insert left NULL before grouping, for the same reason as in
            ' the other branch.
            strSql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                   "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                   "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                   "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                   " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                   "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(strSql)
            strSql = "  delete RPT_Barande  "
            Conn.Execute(strSql)
            ' One row per account, adding all staging rows of that account.
            strSql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                  "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"

            Conn.Execute(strSql)
            ' Nets the opening debit and credit to a single side, as in the other branch.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0  " & _
                         "   where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                            "    where open_amt_cr  >= open_amt_dr ")

            ' Closing debit is the excess of total debits over total credits, when there is one.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                  "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' Closing credit is the excess of total credits over total debits, when there is one.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
         "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Replaces the closing column left NULL by the two updates above with 0.
            strSql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                  "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                  "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
                  "  update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                  " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                  "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"

            Conn.Execute(strSql)


        End If

    End Sub

End Class
