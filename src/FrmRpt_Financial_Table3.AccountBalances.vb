' Builds an account balance summary in two database tables, running SQL through the shared Conn
' connection and the LoadRs helper. Barrance first fills the staging table RPT_Barande_1 with
' opening balances from Opening and journal totals from gen_jn. When ComboBox1 is at index 2, it
' also adds adjustment totals from AP_ACC_adjust_Item. It then collapses the staging rows into
' RPT_Barande, one row per ac_code, nets the opening debit and credit to one side and derives the
' closing balance. Every insert keeps only rows whose AP_Office has ck = '1', and the filter
' fragments shr_Department, shr_cuntry, Shr_Donnor, Open_code and S_code come from shared state,
' so they must hold the wanted filters before the call.
Imports ADODB
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both OptYear branches run the same steps against the same two tables and differ only when
    ''' Opening has no matching rows. Each step depends on the one before, since RPT_Barande is
    ''' rebuilt entirely from whatever RPT_Barande_1 holds at that point.
    ''' </summary>
    Private Sub Barrance()
        Dim SQLC As String
        If OptYear.Checked = True Then
            ' Clearing the staging table first keeps rows from an earlier run out of this report,
            ' because every later step only inserts.
            SQLC = "    delete RPT_Barande_1 "
            Conn.Execute(SQLC)

            ' This check counts Opening rows for the from-date's year without the AP_Office join,
            ' so a positive count does not mean the joined insert below will add rows. Each
            ' fragment is appended straight after a condition, so it must be empty or start with
            ' its own connective for the SQL to parse.
            LoadRs("SELECT acc_code  FROM Opening " & _
                   " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)

            If RSC.RecordCount > 0 Then
                ' Opening rows are copied one by one, not summed; several rows for the same
                ' account are merged later by the group by into RPT_Barande.
                SQLC = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "    SELECT  acc_code,amt_dr,amt_cr from  Opening  " & _
                "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                "where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SQLC)
            Else
                ' When the check finds no opening rows, this branch still sends one batch that
                ' clears the staging table again and repeats the same joined insert.
                SQLC = "    delete RPT_Barande_1" & _
                         "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                         "    SELECT  acc_code,amt_dr,amt_cr  from  Opening  " & _
                         "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                         "where  AP_Office.ck ='1'  and    year(Opening.date_work) ='" & Format(dpFromDate.Value, "yyyy") & "'" & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SQLC)
            End If
            ' The journal check filters by shr_cuntry in place of shr_Department, matching the
            ' journal inserts below.
            LoadRs("SELECT ac_code  FROM gen_jn " & _
                   " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Period movement is the journal lines between the two picker dates, with both
                ' ends included by BETWEEN, summed per account into amt_dr and amt_cr.
                SQLC = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)" & _
                "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn" & _
                "  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
                 "  where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(SQLC)
                ' Lines dated before the from-date but in the same calendar year are summed into
                ' the opening columns, so earlier movement in that year becomes part of the
                ' opening balance. A from-date in April folds January to March into opening, while
                ' a from-date on the first day of the year adds nothing here.
                SQLC = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                   "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn" & _
                   "  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
                   "  where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                Conn.Execute(SQLC)
            Else
                ' With no journal lines in the period, only the earlier-in-year totals are staged,
                ' so those accounts get opening amounts but no period movement.
                SQLC = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
               "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn" & _
               "  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
               "  where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(SQLC)
            End If
            ' Adjustment items are included only when ComboBox1 sits at index 2; any other
            ' selection leaves them out entirely.
            If ComboBox1.SelectedIndex = 2 Then
                '*****adjust
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item " & _
                "   where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Period adjustments land in amt_dr and amt_cr, filtered by Shr_Donnor and
                    ' S_code alongside the office and date conditions.
                    SQLC = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)" & _
                    "  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item" & _
                     "  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id   " & _
                     "  where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQLC)
                    ' Earlier-in-year adjustments go to the opening columns, the same way as the
                    ' journal.
                    SQLC = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                  "  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item" & _
                   "  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id   " & _
                   "  where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQLC)

                Else

                    ' Without adjustments in the period, only the earlier-in-year adjustment
                    ' totals are staged.
                    SQLC = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
  "  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item" & _
   "  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id   " & _
   "  where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(SQLC)
                End If


                '*****adjust
            End If
            ' Each insert fills only some columns and leaves the rest null. Zeroing them here
            ' keeps the per-account SUM below from returning null for a column where every staged
            ' row was null, which would make the later arithmetic yield null. The batch runs
            ' several statements in one Execute call.
            SQLC = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null" & _
                "   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null" & _
                "   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null" & _
                "    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQLC)

            ' RPT_Barande is emptied and refilled on every run rather than updated in place.
            SQLC = "  delete RPT_Barande  "
            Conn.Execute(SQLC)
            ' This insert collapses the staging rows to one row per ac_code. The close columns are
            ' not inserted, so only the updates below set them.
            SQLC = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                   "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(SQLC)
            ' Opening netting: open_amt_dr 500 with open_amt_cr 200 becomes 300 debit and 0
            ' credit.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0" & _
                   "     where open_amt_dr  >= open_amt_cr ")
            ' This pass runs after the debit pass, so rows already netted to debit now have credit
            ' 0 and are skipped unless their debit is also 0. For example, 100 debit and 400
            ' credit becomes 0 debit and 300 credit, and equal sides end as 0 and 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0 " & _
                     "     where open_amt_cr  >= open_amt_dr ")
            ' The closing balance uses the netted opening plus period movement. Opening debit 300,
            ' period debit 50 and period credit 400 gives 350 against 400, so this pass skips the
            ' row and the next one sets close_amt_cr to 50.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)" & _
                    "    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' When both sides are equal, both passes match and both closing columns become 0;
            ' otherwise only one closing column is set here.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)" & _
                       "   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' This final pass turns any closing column left null by the two passes into 0, along
            ' with any other null in the report table.
            SQLC = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null" & _
              "   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null" & _
              "   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null" & _
              "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null" & _
              "    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQLC)


        Else

            ' The non-year branch starts the same way, clearing the staging table before any
            ' inserts.
            SQLC = "    delete RPT_Barande_1 "
            Conn.Execute(SQLC)

            LoadRs("SELECT acc_code  FROM Opening " & _
                   " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)

            ' Unlike the year branch, an empty Opening check here leaves the staging table without
            ' opening rows and moves straight on to the journal.
            If RSC.RecordCount > 0 Then
                SQLC = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "    SELECT  acc_code,amt_dr,amt_cr  from  Opening  " & _
                "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                "where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SQLC)
            Else

            End If
            ' The existence check and the journal inserts that follow filter by shr_cuntry,
            ' Shr_Donnor and S_code.
            LoadRs("SELECT ac_code  FROM gen_jn " & _
                   " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                SQLC = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)" & _
                "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn" & _
                "  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
                 "  where AP_Office.ck ='1' and  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(SQLC)
                ' Journal lines earlier in the same year are folded into the opening columns, the
                ' same as in the year branch.
                SQLC = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                   "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn" & _
                   "  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
                   "  where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & S_code & "    group by  ac_code   "
                Conn.Execute(SQLC)
            Else
                ' With no period journal lines, only the earlier-in-year totals are staged.
                SQLC = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
               "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn" & _
               "  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
               "  where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(SQLC)
            End If
            ' Adjustments are added only when ComboBox1 is at index 2, with the same period and
            ' earlier-in-year split as the journal.
            If ComboBox1.SelectedIndex = 2 Then
                '*****adjust
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item " & _
                "   where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    SQLC = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)" & _
                    "  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item" & _
                     "  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id   " & _
                     "  where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQLC)
                    SQLC = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
                  "  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item" & _
                   "  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id   " & _
                   "  where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQLC)

                Else
                    ' Without period adjustments, only the earlier-in-year adjustment totals reach
                    ' the opening columns.
                    SQLC = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)" & _
  "  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item" & _
   "  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id   " & _
   "  where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(SQLC)

                End If


                '*****adjust
            End If
            ' Nulls in the staging table are zeroed before the SUMs so that no report column is
            ' null for an account.
            SQLC = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null" & _
                "   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null" & _
                "   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null" & _
                "    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQLC)

            ' The report table is cleared so it holds only this run's accounts.
            SQLC = "  delete RPT_Barande  "
            Conn.Execute(SQLC)

            ' The staging rows are grouped per ac_code, leaving the close columns to the updates
            ' below.
            SQLC = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                   "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(SQLC)


            ' Opening debit and credit are netted to one side, debit first, then credit, in the
            ' same order as the year branch.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0" & _
                   "     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0 " & _
                     "     where open_amt_cr  >= open_amt_dr ")
            ' Closing debit or credit is derived from the netted opening plus period movement, and
            ' equal totals give 0 on both sides.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)" & _
                    "    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)" & _
                       "   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Any closing column the two passes left null becomes 0, so every report row carries
            ' numbers in all six amount columns.
            SQLC = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null" & _
              "   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null" & _
              "   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null" & _
              "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null" & _
              "    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQLC)
        End If
    End Sub
End Class
