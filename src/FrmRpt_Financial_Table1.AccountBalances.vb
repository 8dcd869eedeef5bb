Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Drawing.Printing
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds RPT_Barande, one row per ac_code, from the RPT_Barande_1 staging table for the span
    ''' from dpFromDate to dpToDate. The two branches run the same steps. The only difference is
    ''' that this branch loads opening balances even when the probe on Opening finds no rows.
    ''' </summary>
    Private Sub Barrance()
        Dim strSQL As String
        ' The date span always comes from dpFromDate and dpToDate, and every year test uses the
        ' from-date's year. So a span that crosses into a later year still takes its opening
        ' figures from the from-date's year.
        If OptYear.Checked = True Then
            ' Clears the staging table so rows from an earlier run are not added into this run's
            ' totals.
            strSQL = "    delete RPT_Barande_1 "
            ' Each SQL string is built into strSQL and run at once by Conn.Execute, so the order
            ' of these statements is the order in which the staging table fills.
            Conn.Execute(strSQL)
            ' This probe uses the same filters but without the AP_Office join. RSC only decides
            ' which insert path runs.
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                ' Opening rows are copied one by one without grouping, and acc_code goes into the
                ' ac_code column. Several rows for one code are merged later by the GROUP BY into
                ' RPT_Barande. The appended shr_Department, Shr_Donnor and Open_code fragments
                ' follow a complete condition, so each must be blank or begin with a connector
                ' such as AND.
                strSQL = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr   from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(strSQL)
            Else
                ' The staging table is already empty at this point, so the leading delete leaves
                ' this insert with the same rows as the one in the other path.
                strSQL = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work) ='" & Format(dpFromDate.Value, "yyyy") & "'" & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(strSQL)
            End If
            ' The probe on the journal applies shr_cuntry where the Opening probe applied
            ' shr_Department. It has no AP_Office join, so it can find rows that the office filter
            ' in the insert then drops, and that insert adds nothing.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)

            If RSC.RecordCount > 0 Then
                ' BETWEEN includes both end dates. Movements in the span fill only amt_dr and
                ' amt_cr, and the opening columns stay null.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                ' GROUP BY leaves one movement row per ac_code from this source. A code can still
                ' hold several staging rows across the Opening, journal and adjustment sources.
                Conn.Execute(strSQL)
                ' Journal lines before the from-date but in the same calendar year go into the
                ' opening columns. For a from-date in April, January to March postings are added
                ' to the year's Opening rows.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                ' Dates are compared as 'yyyy-MM-dd' text. If the from-date is the first day of
                ' its year, no earlier same-year rows exist and nothing is added.
                Conn.Execute(strSQL)
            Else
                ' With no postings inside the span, only the earlier same-year postings are
                ' loaded, as opening.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                ' This holds the same condition as the earlier-in-year insert in the other path,
                ' with its fragments in a different order. Shr_Donnor still sits before the AND,
                ' so it must be blank or end as a complete condition.
                Conn.Execute(strSQL)
            End If
            ' Adjustment entries count only when the third combo entry is chosen. They are split
            ' into span and earlier-in-year amounts in the same way as the journal.
            If ComboBox1.SelectedIndex = 2 Then
                ' The adjustment probe filters by shr_Department. The inserts below apply only the
                ' Shr_Donnor and S_code fragments.
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' date_work is left unqualified here, while the selected columns name
                    ' AP_ACC_adjust_Item explicitly.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(strSQL)
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(strSQL)
                Else
                    ' This insert has the same shape as the journal fallback, so adjustments dated
                    ' before the from-date in that year still reach the opening columns when the
                    ' span itself has none.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(strSQL)
                End If


            End If


            ' Each staging insert fills only one debit and credit pair. The others stay null, and
            ' they must be zero before the sums and subtractions that follow.
            strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            ' The six updates go in one batch. No staging insert writes the close columns, so
            ' those are null on every row until this runs.
            Conn.Execute(strSQL)

            strSQL = "  delete RPT_Barande  "
            Conn.Execute(strSQL)
            ' The close columns are not copied, so each report row starts with null closing
            ' figures. For example, an Opening row with debit 500 and a journal row with debit 100
            ' and credit 600 under one code become a single row of 500, 0, 100, 600.
            strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(strSQL)

            ' Nets the opening balance onto one side. For example, debit 500 and credit 200 become
            ' debit 300 and credit 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            ' Rows already netted to the debit side have open_amt_cr at 0, so this matches only
            ' credit-heavy or zero rows. For example, debit 200 and credit 500 become credit 300
            ' and debit 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' Closing equals net opening plus movements, placed on the larger side. For example,
            ' opening debit 300 with movements debit 100 and credit 600 gives 400 against 600, so
            ' close_amt_cr is 200. When both sides are equal, both closing columns become 0.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' Only one of the two closing updates touches an unequal row, so the other closing
            ' column stays null here.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' This turns the closing column that neither update set into 0. In the earlier
            ' example, close_amt_cr is 200 and close_amt_dr goes from null to 0.
            strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)

        Else

            ' Same steps as the other branch. Here, opening balances are inserted only when the
            ' probe finds matching Opening rows.
            strSQL = "    delete RPT_Barande_1 "
            ' As in the other branch, the staging table must be cleared before any insert, or an
            ' earlier run's rows would be summed into this one.
            Conn.Execute(strSQL)
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            ' With no matching Opening rows, nothing is inserted here. The opening figures then
            ' come only from earlier same-year journal and adjustment rows.
            If RSC.RecordCount > 0 Then
                ' Rows are copied ungrouped and only for offices with ck = '1'. The fragments
                ' appended after the year condition follow the same rules as in the other branch.
                strSQL = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(strSQL)
            End If
            ' This journal probe has no office join, so its count can include rows that the office
            ' filter in the inserts below excludes.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)

            If RSC.RecordCount > 0 Then
                ' BETWEEN includes both end dates. The span's sums fill only amt_dr and amt_cr,
                ' one row per ac_code.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(strSQL)
                ' Only rows from the from-date's year that fall before the from-date go into the
                ' opening columns. Rows from earlier years are left out here.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & S_code & "    group by  ac_code   "
                Conn.Execute(strSQL)
            Else
                ' With no postings in the span, this is the only journal contribution, and the
                ' report's movement columns end up 0 for these codes.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(strSQL)
            End If
            ' Adjustments are included only when the third ComboBox1 entry is selected. For any
            ' other selection, they add nothing to either the opening or the movement columns.
            If ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' The office join and the Shr_Donnor and S_code fragments apply, but
                    ' shr_Department does not, unlike in the probe above.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(strSQL)
                    ' This takes the same earlier-in-year split as the journal: adjustments before
                    ' the from-date in its year count as opening.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(strSQL)
                Else
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(strSQL)
                End If


            End If


            ' All six columns must be non-null before the grouping sums and the netting
            ' subtractions. A null in any one of them would make those results null.
            strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)

            ' Clearing the report table here means it holds only the rows rebuilt from this run's
            ' staging data.
            strSQL = "  delete RPT_Barande  "
            Conn.Execute(strSQL)
            ' Grouping by ac_code merges every source into one report row per code, with the
            ' closing columns left null for now.
            strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(strSQL)

            ' This and the next update move the net opening balance onto one side. A row whose
            ' sides are equal ends with both at 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' Where debit plus movements is at least credit plus movements, the difference becomes
            ' close_amt_dr. For example, 700 against 400 gives 300.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' Where the sides are equal, both closing updates match and both write 0.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            ' This is the last step. It zeroes whichever closing column neither update above set,
            ' so no null reaches the report.
            Conn.Execute(strSQL)
        End If
    End Sub

End Class
