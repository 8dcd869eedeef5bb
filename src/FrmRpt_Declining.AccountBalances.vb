' Builds a per-account balance table by first filling the staging table RPT_Barande_1 with debit
' and credit amounts from opening entries, journal rows and optional adjustment items, then
' grouping it into RPT_Barande with netted opening and closing balances. Barrance reads
' dpFromDate, dpToDate, OptYear, ComboBox1 and the shared filter fragments (shr_Department,
' Shr_Donnor, shr_cuntry, Open_code, S_code). It runs probe queries through LoadRs into RSC to
' choose which inserts to run, and executes every statement through Conn. Both tables are emptied
' and rebuilt on each call, so RPT_Barande holds only the last run's rows. The two OptYear
' branches run the same sequence except when Opening has no rows for the year.
Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each source adds rows that fill either the period columns (amt_dr/amt_cr) or the opening
    ''' columns and leave the rest NULL; the later grouping adds them up per ac_code. The filter
    ''' fragments are spliced verbatim into the SQL text, so each one must be empty or a valid
    ''' continuation of the WHERE clause.
    ''' </summary>
    Private Sub Barrance()
        Dim sql As String
        If OptYear.Checked = True Then

            ' The staging table is emptied first so that rows from a previous run are not summed
            ' into this one.
            sql = "    delete RPT_Barande_1 "
            Conn.Execute(sql)


            ' Probe query without the AP_Office join; only its RecordCount is used, to choose
            ' between the two inserts below. Opening rows are matched only by the calendar year of
            ' dpFromDate, not by the day.
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then

                ' Copies each opening row ungrouped into the opening columns, keeping only offices
                ' with ck = '1'; several rows for one account are summed later in the RPT_Barande
                ' insert.
                sql = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(sql)
            Else

                ' When the probe finds nothing, this clears the staging table again and runs the
                ' same opening insert, so the following steps start from the same state either
                ' way.
                sql = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work) ='" & Format(dpFromDate.Value, "yyyy") & "'" & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(sql)
            End If



            ' Probe for journal rows inside the range; BETWEEN includes both boundary dates.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then

                ' Period movement: debit and credit sums per account for journal rows dated within
                ' the range.
                sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(sql)

                ' Journal rows dated before dpFromDate but in the same calendar year go into the
                ' opening columns, so the opening balance is the year's Opening entries plus
                ' movement up to the day before the range. Example: Opening dr 1000 plus earlier
                ' journal cr 400 stages as opening dr 1000, cr 400.
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                Conn.Execute(sql)
            Else

                ' With no journal rows in the range, only the earlier-in-year movement is added,
                ' so accounts show opening amounts with zero period movement.
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(sql)
            End If


            ' Adjustment items are included only when the third ComboBox1 entry (index 2) is
            ' selected.
            If ComboBox1.SelectedIndex = 2 Then


                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Adjustment items use the same split as the journal rows: in-range sums go to
                    ' the period columns and earlier same-year sums go to the opening columns.
                    ' These inserts splice only Shr_Donnor and S_code.
                    sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(sql)

                    sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(sql)

                Else
                    ' Without in-range adjustment items, only the earlier same-year adjustments
                    ' are staged as opening amounts.
                    sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(sql)
                End If

            End If

            ' Inserts leave the columns they don't name NULL, and the close columns are never
            ' filled in the staging table. Zeroing them before grouping matters because SUM over
            ' only NULLs yields NULL. An account with only period rows would otherwise get NULL
            ' opening sums, and NULL in the close formulas would leave both close columns unset.
            sql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sql)



            ' The result table is rebuilt from scratch on every run.
            sql = "  delete RPT_Barande  "
            Conn.Execute(sql)

            ' One row per account, adding together the opening, prior-movement, period and
            ' adjustment rows staged for it.
            sql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(sql)


            ' Nets the opening debit and credit onto one side. Example: dr 1000, cr 400 becomes dr
            ' 600, cr 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            ' Handles rows whose credit is larger. Rows already netted by the previous update now
            ' have credit 0, so they match here only if their debit is also 0, which leaves both
            ' at 0. Example: dr 200, cr 500 becomes dr 0, cr 300.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")


            ' The closing balance is the netted opening plus the period movement, placed on the
            ' larger side. Example: opening dr 600 with period dr 100 and cr 900 gives 700 against
            ' 900, so close_amt_cr becomes 200 and close_amt_dr stays NULL.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' When both totals are equal, both updates match and both close columns become 0.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' Sets to 0 the close column that neither update touched, so every row ends with
            ' numbers on both sides.
            sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sql)
        Else
            ' Period mode runs the same steps as the year branch; the only difference is that
            ' nothing is re-run when Opening has no rows for the year.
            sql = "    delete RPT_Barande_1 "
            Conn.Execute(sql)
            ' Opening entries are still matched by the year of dpFromDate, exactly as in the year
            ' branch.
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then

                sql = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(sql)
            Else
            End If
            ' Journal rows inside the range decide whether period sums are staged, as above.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then

                sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(sql)

                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & S_code & "    group by  ac_code   "
                Conn.Execute(sql)

            Else
                ' Only the earlier same-year journal movement is staged when the range holds no
                ' journal rows.
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(sql)

            End If

            ' Adjustment items again depend on ComboBox1 index 2.
            If ComboBox1.SelectedIndex = 2 Then


                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(sql)

                    sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(sql)

                Else
                    sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(sql)
                End If

            End If

            ' NULLs are zeroed before grouping for the same SUM reason as in the year branch.
            sql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sql)

            sql = "  delete RPT_Barande  "
            Conn.Execute(sql)

            ' Grouping per account produces the single RPT_Barande row that the netting updates
            ' below work on.
            sql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(sql)

            ' The netting runs in the same order as in the year branch; swapping the two updates
            ' still gives the same net result, but both must run before the close updates.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' The close updates rely on the opening columns already being netted to a single side.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' A final zero fill ensures no NULL is left in any amount column.
            sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sql)
        End If

    End Sub

End Class
