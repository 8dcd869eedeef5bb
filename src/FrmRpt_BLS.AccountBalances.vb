' Builds the account balance report tables in the database for the date range chosen on the form.
' Barrance first clears the staging table RPT_Barande_1. It then fills that table with opening and
' period debit and credit amounts per account code, taken from the Opening, gen_jn and
' AP_ACC_adjust_Item tables. Next it groups the staging rows into RPT_Barande, nets the opening
' side and computes either a closing debit or a closing credit per account. Every insert joins
' AP_Office with ck = '1' and appends filter strings from AllUser. The steps must run in the order
' shown, because each one reads what the previous one wrote.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two branches of OptYear differ only in which ComboBox1 index adds adjustment items: with
    ''' OptYear checked only index 2 does, otherwise index 1 or index 2 does. Amounts go into two
    ''' column pairs: open_amt_dr/open_amt_cr for anything before dpFromDate in the same year, and
    ''' amt_dr/amt_cr for dpFromDate through dpToDate.
    ''' </summary>
    Private Sub Barrance()
        Dim mySql As String
        If OptYear.Checked = True Then
            ' The staging table is emptied first so rows from an earlier run are not added into
            ' the sums. It then receives several rows per account, one per source and column pair,
            ' which are only summed when RPT_Barande is built.
            mySql = "    delete RPT_Barande_1 "
            Conn.Execute(mySql)
            ' Only the year of dpFromDate selects opening entries; dpToDate plays no part here.
            ' RSC is used only for its row count as an existence check, and this probe does not
            ' join AP_Office, so a nonzero count can still lead to an insert that adds no rows.
            ' The AllUser strings are pasted directly after a condition, so for valid SQL each
            ' must be empty or begin with a connector such as and.
            LoadRs("SELECT acc_code  FROM Opening " & _
                   " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                   AllUser.shr_Department & " " & _
                   AllUser.Shr_Donnor & " " & _
                   AllUser.Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                ' Opening rows are copied one by one without grouping and fill only the opening
                ' pair, so amt_dr and amt_cr stay NULL on these rows until the zeroing step below.
                mySql = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                    "    SELECT  acc_code,amt_dr,amt_cr  from  Opening  " & _
                    "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id  " & _
                    "  where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                    AllUser.shr_Department & "  " & _
                    AllUser.Shr_Donnor & "   " & _
                    AllUser.Open_code & " "
                Conn.Execute(mySql)
            Else
            End If
            ' The journal lines in the range are probed here. The count decides only whether
            ' period amounts are inserted; the earlier-in-year amounts are inserted on both paths.
            LoadRs("SELECT ac_code  FROM gen_jn " & _
                   " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                   AllUser.shr_cuntry & "   " & _
                   AllUser.Shr_Donnor & "     " & _
                   AllUser.S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' BETWEEN includes both ends, so a line dated exactly dpToDate counts as a period
                ' movement. Example: From 2023-03-01 and To 2023-03-31 take March 1 through March
                ' 31 into amt_dr and amt_cr, one summed row per ac_code.
                mySql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                        " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                        " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                        "    where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                        AllUser.S_code & "    group by  ac_code   "
                Conn.Execute(mySql)
                ' Journal lines earlier in the same year as dpFromDate become opening amounts and
                ' are added to the Opening rows of the same account when RPT_Barande is grouped.
                ' With From 2023-03-01 this covers 2023-01-01 to 2023-02-28; lines from 2022 are
                ' not taken here at all.
                mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                        " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                        " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                        "    where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                        AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "   " & _
                        AllUser.S_code & "    group by  ac_code   "
                Conn.Execute(mySql)

            Else
                ' This is the same earlier-in-year opening insert as above, run when the range has
                ' no journal lines; only the position of the year condition among the filter
                ' strings differs.
                mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                        " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                        " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                        "    where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & _
                        AllUser.S_code & "      group by  ac_code   "
                Conn.Execute(mySql)

            End If
            ' In this branch, adjustment items are included only when the third entry of ComboBox1
            ' is selected.
            If ComboBox1.SelectedIndex = 2 Then
                ' Unlike the inserts below, this probe applies shr_Department. The inserts filter
                ' only by the office join, Shr_Donnor and S_code.
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item " & _
                       "   where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                       AllUser.shr_Department & "   " & _
                       AllUser.Shr_Donnor & "     " & _
                       AllUser.S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Adjustment amounts in the range go into the same period pair as journal
                    ' lines, so the report shows them summed together with gen_jn per account.
                    mySql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                            " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                            " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                            "    where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                            AllUser.Shr_Donnor & "    " & _
                            AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(mySql)
                    ' Adjustments before dpFromDate in its year go into the opening pair,
                    ' mirroring the gen_jn opening insert.
                    mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                       " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                       "    where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                       AllUser.Shr_Donnor & "   " & _
                       AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(mySql)

                Else
                    ' With no adjustment items in the range, only the earlier-in-year adjustments
                    ' are added, as opening amounts.
                    mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                            " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                            "    where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                            AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & _
                            AllUser.S_code & "      group by  ac_code   "
                    Conn.Execute(mySql)

                End If

            End If
            ' Each insert leaves the other column pair NULL. Zeroing before grouping makes an
            ' account with, say, only opening rows sum to 0 rather than NULL in amt_dr, so the
            ' subtractions below do not produce NULL. The six statements are sent as one batch in
            ' a single Execute.
            mySql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(mySql)

            ' The result table is also rebuilt from scratch on each call, so it only ever holds
            ' this run's accounts.
            mySql = "  delete RPT_Barande  "
            Conn.Execute(mySql)
            ' This produces exactly one row per ac_code. The close columns are not written here
            ' and stay NULL until the updates below.
            mySql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                    "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(mySql)
            ' SQL Server evaluates every right-hand side from the row's values before the update,
            ' so open_amt_cr is subtracted before it is set to 0. Example: dr 500 and cr 200
            ' become dr 300 and cr 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0  " & _
                "   where open_amt_dr  >= open_amt_cr ")
            ' Rows netted by the previous statement now have cr 0, so they fail this test unless
            ' dr is also 0. Example: dr 100 and cr 400 become dr 0 and cr 300, while dr 200 and cr
            ' 200 became 0 and 0 above and stay 0 here.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0   " & _
                "   where open_amt_cr  >= open_amt_dr ")
            ' The debit side is the netted opening debit plus the period debit, compared with the
            ' credit side. Example: opening dr 300, amt_dr 50 and amt_cr 500 give 350 against 500,
            ' so this row is skipped here.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                 " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' Continuing the example, close_amt_cr = 500 - 350 = 150 and close_amt_dr remains
            ' NULL. On a tie both statements match, and each close column gets 0.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' This clears the NULL left in whichever close column a row did not match, so every
            ' balance column reads 0 instead of empty in the report.
            mySql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(mySql)
        Else
            ' In the branch without OptYear the build is the same, but ComboBox1 index 1 gets an
            ' adjustment block of its own further down.
            mySql = "    delete RPT_Barande_1 "
            Conn.Execute(mySql)
            ' The opening entries are again chosen only by the year of dpFromDate, with the same
            ' existence probe and the same filters as the other branch.
            LoadRs("SELECT acc_code  FROM Opening " & _
                   " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                   AllUser.shr_Department & " " & _
                   AllUser.Shr_Donnor & " " & _
                   AllUser.Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                mySql = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                    "    SELECT  acc_code,amt_dr,amt_cr  from  Opening  " & _
                    "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id  " & _
                    "  where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                    AllUser.shr_Department & "  " & _
                    AllUser.Shr_Donnor & "   " & _
                    AllUser.Open_code & " "
                Conn.Execute(mySql)
            Else
            End If
            ' This count decides whether journal period amounts are inserted; the earlier-in-year
            ' journal amounts are inserted either way.
            LoadRs("SELECT ac_code  FROM gen_jn " & _
                   " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                   AllUser.shr_cuntry & "   " & _
                   AllUser.Shr_Donnor & "     " & _
                   AllUser.S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                mySql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                        " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                        " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                        "    where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                        AllUser.S_code & "    group by  ac_code   "
                Conn.Execute(mySql)
                ' The earlier-in-year journal lines again become opening amounts, so changing the
                ' period limits here without changing them in the OptYear branch would make the
                ' two branches disagree.
                mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                        " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                        " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                        "    where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                        AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & _
                        AllUser.S_code & "    group by  ac_code   "
                Conn.Execute(mySql)

            Else
                mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                        " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                        " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                        "    where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & _
                        AllUser.S_code & "      group by  ac_code   "
                Conn.Execute(mySql)

            End If
            ' Index 2 adds adjustment items in this branch exactly as in the OptYear branch.
            If ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item " & _
                       "   where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                       AllUser.shr_Department & "   " & _
                       AllUser.Shr_Donnor & "     " & _
                       AllUser.S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    mySql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                            " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                            " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                            "    where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                            AllUser.Shr_Donnor & "    " & _
                            AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(mySql)
                    mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                       " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                       "    where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                       AllUser.Shr_Donnor & "   " & _
                       AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(mySql)

                Else
                    mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                            " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                            "    where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                            AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & _
                            AllUser.S_code & "      group by  ac_code   "
                    Conn.Execute(mySql)

                End If

            End If
            ' Index 1 runs the same adjustment inserts. Because SelectedIndex holds a single
            ' value, at most one of the two adjustment blocks runs per call, so adjustments are
            ' never counted twice.
            If ComboBox1.SelectedIndex = 1 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item " & _
                  "   where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                  AllUser.shr_Department & "   " & _
                  AllUser.Shr_Donnor & "     " & _
                  AllUser.S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Period adjustments go into amt_dr and amt_cr, grouped per ac_code like the
                    ' journal amounts.
                    mySql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                            " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                            " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                            "    where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                            AllUser.Shr_Donnor & "    " & _
                            AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(mySql)
                    mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                       " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                       "    where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                       AllUser.Shr_Donnor & "   " & _
                       AllUser.S_code & "    group by  ac_code   "
                    Conn.Execute(mySql)

                Else
                    ' With no adjustments in the range, only the earlier-in-year adjustments are
                    ' added as opening amounts for index 1.
                    mySql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                            " SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item " & _
                            " INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id " & _
                            "    where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                            AllUser.Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & _
                            AllUser.S_code & "      group by  ac_code   "
                    Conn.Execute(mySql)

                End If
            End If
            ' The staging NULLs must be zeroed before grouping here as well, or accounts with only
            ' one kind of row would get NULL sums.
            mySql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(mySql)

            ' RPT_Barande is emptied before the regrouped rows go in.
            mySql = "  delete RPT_Barande  "
            Conn.Execute(mySql)
            mySql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                    "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(mySql)
            ' The opening side is netted so that at most one of open_amt_dr and open_amt_cr is
            ' nonzero per account.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0  " & _
                "   where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0   " & _
                "   where open_amt_cr  >= open_amt_dr ")
            ' The closing balances go to one side per account; a row that is not matched keeps a
            ' NULL close column until the last batch.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                 " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' The final zeroing leaves no NULL in any amount column of RPT_Barande.
            mySql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(mySql)
        End If
    End Sub
End Class
