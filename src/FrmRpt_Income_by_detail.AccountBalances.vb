' Rebuilds the per-account balance tables RPT_Barande_1 and RPT_Barande through Conn for the range
' picked in dpFromDate and dpToDate. Barrance first empties the staging table RPT_Barande_1. It
' then fills it with raw debit and credit amounts from Opening, gen_jn and, when ComboBox1 is on
' index 2, AP_ACC_adjust_Item, each joined to AP_Office and limited to offices whose ck is '1'.
' Next it collapses the staging rows into one row per ac_code in RPT_Barande, nets the opening
' side and derives the closing balance. The form-level filter fragments (shr_Department,
' Shr_Donnor, shr_cuntry, S_code, Open_code) are pasted straight into WHERE clauses after a
' condition, so each must either add nothing or begin with a connector.
Imports ADODB
Imports Microsoft.Office.Interop.Excel
Imports excel = Microsoft.Office.Interop.Excel
Imports vb = Microsoft.VisualBasic
Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

#Region " ในกรณีที่เลือกเป็นของแต่ละปี "

    ''' <summary>
    ''' Takes no arguments and returns nothing; its whole output is the contents of RPT_Barande,
    ''' which it deletes and recreates on every call, so whatever reads that table has to run after
    ''' this finishes. Both branches of the OptYear check issue the same statements in the same
    ''' order.
    ''' </summary>
    Private Sub Barrance()
        Dim SqlStr As String
        If OptYear.Checked = True Then
            ' Clearing the staging table first matters because every later step appends to it;
            ' rows left from an earlier call would be summed again into the new balances.
            SqlStr = "    delete RPT_Barande_1 "
            Conn.Execute(SqlStr)


            ' หายอดยกมาต้นปีของแต่ละบัญชี 
            LoadRs("SELECT acc_code " & _
                      " FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                       shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            ' LoadRs fills RSC with the accounts that have opening entries for the From date's
            ' year. This probe does not join AP_Office, so a positive count can still lead to an
            ' insert that adds no rows, and the empty Else adds nothing.
            If RSC.RecordCount > 0 Then
                ' Opening rows are copied one per source row, not grouped, into the opening
                ' columns only; several rows for one acc_code are fine because RPT_Barande sums by
                ' account later. Movement columns stay null here and are zeroed afterwards.
                SqlStr = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                       "    SELECT  acc_code,amt_dr,amt_cr   from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id" & _
                       "    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SqlStr)
            Else
            End If

            'ใน เดือนนั้นๆ
            LoadRs("SELECT ac_code " & _
                         " FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            ' The probe decides whether any journal lines fall inside the chosen range; only then
            ' is the in-range movement inserted, while the earlier-in-year carry-forward is
            ' inserted on both paths.
            If RSC.RecordCount > 0 Then
                ' In-range journal totals per ac_code go to the movement columns amt_dr and
                ' amt_cr. BETWEEN includes both end dates, which are sent as yyyy-MM-dd text.
                SqlStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                      " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id" & _
                      "     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(SqlStr)
                'ยอดยกมา
                SqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                      " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id" & _
                      "     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & shr_cuntry & "  " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                ' The statement just built adds journal movement from the start of the From date's
                ' year up to the day before the From date to the opening columns. For a From date
                ' in March that covers January, February and the March days before it. Together
                ' with the Opening rows this gives the balance brought forward into the range.
                Conn.Execute(SqlStr)
            Else

                ' Same carry-forward as above, taken when no journal lines fall inside the range;
                ' here the year condition sits between the Shr_Donnor and S_code fragments instead
                ' of before shr_cuntry.
                SqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                     " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id" & _
                     "     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(SqlStr)
            End If

            ' Index 2 of ComboBox1 also brings in AP_ACC_adjust_Item lines, handled like gen_jn:
            ' in-range totals to the movement columns and earlier-in-year totals to the opening
            ' columns. Other indexes leave adjustments out entirely.
            If ComboBox1.SelectedIndex = 2 Then 'ใน เดือนนั้นๆ


                LoadRs("SELECT ac_code " & _
                            " FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                ' As with gen_jn, a positive count adds both the in-range movement and the
                ' carry-forward, otherwise only the carry-forward; the inserts apply the
                ' Shr_Donnor and S_code fragments.
                If RSC.RecordCount > 0 Then
                    SqlStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                          " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id" & _
                          "     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(SqlStr)
                    'ยอดยกมา
                    SqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id" & _
                          "     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(SqlStr)
                Else

                    SqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                         " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id" & _
                         "     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(SqlStr)

                End If



            End If

            ' Each staging row has null columns, since every insert fills only the opening pair or
            ' only the movement pair and none fill the close pair. Zeroing them makes each
            ' per-account SUM below come out as a number: an account seen only in movement rows
            ' would otherwise get a null opening sum, null arithmetic would follow, and the later
            ' comparisons would be unknown and skip the row. The six updates go in one command
            ' text, run as a batch.
            SqlStr = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                      "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                      "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
                      "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                      "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
                      "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SqlStr)
#Region "  เริ่มการทำ SQL  RPT_Barande  "

            ' RPT_Barande is rebuilt from scratch on each call, so accounts that no longer match
            ' the filters do not linger.
            SqlStr = "  delete RPT_Barande  "
            Conn.Execute(SqlStr)

            ' One row per ac_code, summing every opening and movement contribution from Opening,
            ' gen_jn and adjustments; the close columns are left null here and filled by the
            ' updates below.
            SqlStr = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                     "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(SqlStr)


            'ยอดยกมา
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                         " where open_amt_dr  >= open_amt_cr ")
            ' With the update just above, this nets the opening pair onto a single side. Opening
            ' dr 500, cr 200 becomes dr 300, cr 0, and this update then skips it because 0 is less
            ' than 300. Dr 200, cr 500 is skipped by the first update and becomes cr 300, dr 0
            ' here. Equal sides end at 0 and 0. Order matters: this update reads what the first
            ' left behind.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0    " & _
                           "  where open_amt_cr  >= open_amt_dr ")

            'ยอดปัจจุบัน
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                         "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' Closing balance is opening plus movement, put on whichever side is larger; the other
            ' closing column stays null until the final pass. Opening dr 300 with movement dr 100
            ' and cr 500 gives 400 against 500, so close_amt_cr becomes 100 and close_amt_dr is
            ' not set. When both totals are equal both closing columns become 0.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                         " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
#End Region
            ' This pass chiefly zeroes the closing column that the two updates above left unset,
            ' so every RPT_Barande row ends with numbers in all six columns.
            SqlStr = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
               "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
               "  update RPT_Barande set amt_dr=0 where amt_dr is null " & _
               "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
               "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
               "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SqlStr)
        Else
            ' Taken when OptYear is not checked; from here on the statements repeat the year
            ' branch one for one, so a change to the SQL above has to be made here too for both
            ' modes to give the same balances.
            SqlStr = "    delete RPT_Barande_1 "
            Conn.Execute(SqlStr)


            ' หายอดยกมาต้นปีของแต่ละบัญชี 
            LoadRs("SELECT acc_code " & _
                      " FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                       shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            ' Same opening-balance probe and insert as the year branch, keyed on the year of the
            ' From date.
            If RSC.RecordCount > 0 Then
                SqlStr = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                       "    SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id" & _
                       "    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SqlStr)
            Else
            End If

            'ใน เดือนนั้นๆ
            LoadRs("SELECT ac_code " & _
                         " FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            ' In-range journal movement plus the earlier-in-year carry-forward, as traced above.
            If RSC.RecordCount > 0 Then
                SqlStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                      " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id" & _
                      "     where AP_Office.ck ='1' and  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(SqlStr)
                'ยอดยกมา
                SqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                      " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id" & _
                      "     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & S_code & "    group by  ac_code   "
                Conn.Execute(SqlStr)
            Else

                ' Carry-forward only, when the range holds no journal lines.
                SqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                     " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id" & _
                     "     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(SqlStr)
            End If

            ' Adjustment items are again included only for ComboBox1 index 2.
            If ComboBox1.SelectedIndex = 2 Then 'ใน เดือนนั้นๆ


                LoadRs("SELECT ac_code " & _
                            " FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    SqlStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                          " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id" & _
                          "     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(SqlStr)
                    'ยอดยกมา
                    SqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id" & _
                          "     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(SqlStr)
                Else

                    SqlStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                         " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id" & _
                         "     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(SqlStr)

                End If



            End If

            ' Zero the staging nulls before aggregation, for the same reason as in the year
            ' branch.
            SqlStr = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                      "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                      "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
                      "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                      "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
                      "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SqlStr)
#Region "  เริ่มการทำ SQL  RPT_Barande  "

            SqlStr = "  delete RPT_Barande  "
            Conn.Execute(SqlStr)

            ' Collapse the staging rows into one row per ac_code; closing columns stay null for
            ' now.
            SqlStr = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                     "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(SqlStr)


            'ยอดยกมา
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                         " where open_amt_dr  >= open_amt_cr ")
            ' Nets the opening pair onto one side; it relies on running after the update just
            ' above.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0    " & _
                           "  where open_amt_cr  >= open_amt_dr ")

            'ยอดปัจจุบัน
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                         "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' Closing balance on the larger side, as traced in the year branch.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                         " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
#End Region
            ' Fill the remaining nulls, chiefly the closing column left unset above.
            SqlStr = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
               "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
               "  update RPT_Barande set amt_dr=0 where amt_dr is null " & _
               "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
               "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
               "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SqlStr)
        End If

    End Sub


#End Region


End Class
