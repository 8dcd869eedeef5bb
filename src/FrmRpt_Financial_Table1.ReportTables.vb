' Fills a set of report work tables with per-category account balances by running a fixed sequence
' of T-SQL batches through MDConnection.Conn, with three variants chosen by chk_kip and CheckBox5.
' Each variant empties the tables, copies a category layout and its account-item mapping, and puts
' per-account opening, period and closing amounts into RPT_Barande. It then copies the matching
' amount into each item according to its chk and List_id codes, and in two variants rolls those
' amounts up to the category rows. The tables are shared and refilled on every run, so the
' statements depend on the order in which they are written.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one of three SQL pipelines. With chk_kip and CheckBox5 checked, it takes the layout
    ''' from Fnc_Table1 and Fnc_Table1_Item_item and fills item amounts only. With only chk_kip
    ''' checked, it takes the layout from Fnc_Table1 and Fnc_Table1_item and rolls amounts up to
    ''' categories and two-character groups. With chk_kip unchecked, it builds RPT_Barande itself
    ''' from Opening and gen_jn, then rolls kong and phk amounts up separately.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim st As String
        Dim fyear As Integer
        Dim tyear As Integer
        fyear = Format(dpFromDate.Value, "yyyy")
        tyear = Format(dpToDate.Value, "yyyy")
        
        fyear = fyear - 1
        tyear = tyear - 1

        ' Both chk_kip branches rely on Barrance() to provide account balances. Only the unchecked
        ' branch builds RPT_Barande inline from the selected dates and the AllUser filters.
        If chk_kip.Checked Then
            If CheckBox5.Checked Then
                ' "delete <table>" without FROM and the UPDATE ... FROM joins below are T-SQL
                ' syntax, so these batches assume a SQL Server connection.
                st = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(st)
                st = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(st)
                ' The category rows start with no amounts. Every amount column on them is filled
                ' only by later updates in this method.
                st = " insert into  RPT_In_come_by_cat (SF_id,SF_nm,SF_nm_E,grp) " & _
                     "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   Fnc_Table1   "
                MDConnection.Conn.Execute(st)
                st = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(st)
                ' Every copied item gets lck=0, which marks it as a detail row. The other branches
                ' later insert summary rows with lck=1 and then drop all lck=0 rows.
                st = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                    "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from  Fnc_Table1_Item_item   "
                MDConnection.Conn.Execute(st)

                ' The updates that follow join on RPT_Barande right away, so that table must hold
                ' one row per ac_code by the time this call returns. Items whose ac_code has no
                ' row there keep a NULL Total_amt.
                Call Barrance()
                ' For List_id=0 items, Total_amt takes the closing balance. chk selects the
                ' column: 'DR' takes close_amt_dr, 'CR' takes close_amt_cr, and 'DR-CR' and
                ' 'CR-DR' take the signed difference. Each update touches only rows whose chk
                ' matches its literal, so an item with any other chk value stays NULL.
                st = "  update RPT_In_come_by_cat_item " & _
                        "set Total_amt=RPT_Barande.close_amt_dr" & _
                        " from RPT_Barande " & _
                        " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.close_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                MDConnection.Conn.Execute(st)

                ' For List_id=1 items, Total_amt takes the period movement amt_dr/amt_cr instead
                ' of the closing balance, with the same chk mapping. Example: amt_dr 900 and
                ' amt_cr 400 give 500 for 'DR-CR' and -500 for 'CR-DR'.
                st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(st)

                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.amt_dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.amt_Cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(st)

              
                ' Total_amt2 takes the opening amounts for every item, whatever its List_id. In
                ' this branch nothing is aggregated afterwards, so the item rows themselves carry
                ' the result.
                st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt2=RPT_Barande.open_amt_dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'    "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt2=RPT_Barande.open_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'    "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(st)



            Else


                ' This branch repeats the same copy and per-item mapping as above, but adds
                ' roll-ups to the categories and to two-character groups.
                st = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(st)
                st = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(st)
                ' Unlike the CheckBox5 path, this copy also carries the no column from Fnc_Table1.
                st = " insert into  RPT_In_come_by_cat (SF_id,no,SF_nm,SF_nm_E,grp) " & _
                     "     SELECT  SF_id,no,SF_nm,SF_nm_E,grp  from   Fnc_Table1   "
                MDConnection.Conn.Execute(st)
                st = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(st)
                ' Items here come from Fnc_Table1_item rather than Fnc_Table1_Item_item. Both
                ' paths write into the same RPT_In_come_by_cat_item table.
                st = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                    "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Fnc_Table1_item   "
                MDConnection.Conn.Execute(st)

                Call Barrance()
                st = "  update RPT_In_come_by_cat_item " & _
                        "set Total_amt=RPT_Barande.close_amt_dr" & _
                        " from RPT_Barande " & _
                        " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.close_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                MDConnection.Conn.Execute(st)

                st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(st)

                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.amt_dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt=RPT_Barande.amt_Cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(st)

                ' Opening amounts are mapped into Total_amt2 for every List_id, just as in the
                ' CheckBox5 path, so that the roll-up below can sum opening and current amounts
                ' side by side.
                st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt2=RPT_Barande.open_amt_dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'    "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt2=RPT_Barande.open_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'    "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat_item " & _
                       "set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(st)


                ' Adds one summary row (lck=1) per SF_id, kong and phk combination. The row holds
                ' the sums of Total_amt and Total_amt2. SUM skips NULLs, so unmatched items add
                ' nothing, and a group made only of NULLs sums to NULL.
                st = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                     "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item " & _
                     " group by  SF_id,kong,phk "
                MDConnection.Conn.Execute(st)

                ' Removing the lck=0 detail rows leaves only the summaries inserted just above.
                ' This step must follow that insert, or the amounts would be lost.
                st = "delete RPT_In_come_by_cat_item where lck=0"
                MDConnection.Conn.Execute(st)
                ' The correlated subquery adds all summary rows of the category. A category with
                ' no item rows gets NULL here, and NULL again for open_amt and Total, until the
                ' final clean-up sets it to 0.
                st = "  update RPT_In_come_by_cat set amt=(select sum(RPT_In_come_by_cat_item.Total_amt)  " & _
                       "from RPT_In_come_by_cat_item " & _
                       " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat set open_amt=(select sum(RPT_In_come_by_cat_item.Total_amt2)  " & _
                        "from RPT_In_come_by_cat_item " & _
                        " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                MDConnection.Conn.Execute(st)
                ' Total is current plus opening. Example: amt 1200 and open_amt 300 give Total
                ' 1500.
                st = "  update RPT_In_come_by_cat set Total=amt+open_amt  "
                MDConnection.Conn.Execute(st)
                ' RPT_In_come_by_detail_Grp is rebuilt on every run. It holds one row per
                ' two-character SF_id prefix.
                st = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(st)
                ' Groups categories by the first two characters of SF_id. Example: SF_id '0103'
                ' and '0107' with Total 100 and 250 both fall under '01', giving a group Total of
                ' 350. A category whose Total is still NULL is skipped by SUM.
                st = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt) " & _
                      "      select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_cat group by LEFT(sf_id,2) "
                MDConnection.Conn.Execute(st)
                ' Only category rows with Grp='Grp' take the group totals. They overwrite their
                ' own Total, amt and open_amt, so these rows act as subtotal lines for their
                ' prefix.
                st = "  update RPT_In_come_by_cat set Total =RPT_In_come_by_detail_Grp .Total " & _
                     "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat set amt =RPT_In_come_by_detail_Grp .amt " & _
                     "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(st)
                st = "  update RPT_In_come_by_cat set open_amt =RPT_In_come_by_detail_Grp .open_amt " & _
                     "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(st)
                ' Several UPDATE statements run in one batch. They replace any remaining NULL
                ' amount columns on the categories with 0, so that categories with no matched
                ' items show zero.
                st = "  update RPT_In_come_by_cat set Total = 0  where Total is null     " & _
                     "  update RPT_In_come_by_cat set amt = 0  where amt is null     " & _
                     "  update RPT_In_come_by_cat set amt2 = 0  where amt2 is null     " & _
                     "  update RPT_In_come_by_cat set open_amt = 0  where open_amt is null     " & _
                     "  update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "
                MDConnection.Conn.Execute(st)
            End If
        Else
            ' With chk_kip unchecked, the layout comes from In_come_by_cat and
            ' In_come_by_cat_item, and the balances are computed inline instead of through
            ' Barrance().
            st = "    delete RPT_In_come_by_cat "
            MDConnection.Conn.Execute(st)
            st = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(st)
            ' Only SF_id and SF_nm are copied. Unlike the Fnc_Table1 paths, this branch fills no
            ' name or group columns.
            st = " insert into  RPT_In_come_by_cat (SF_id,SF_nm) " & _
                 "     SELECT  SF_id,SF_nm  from   In_come_by_cat   "
            MDConnection.Conn.Execute(st)
            st = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(st)
            st = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                 "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_cat_item   "
            MDConnection.Conn.Execute(st)

            Dim strSQL As String

            ' The AllUser strings are appended straight after the date condition, with no
            ' connecting AND. Each one must therefore be empty or start with its own " and ..."
            ' clause, or the SQL will not parse. The dates are embedded as 'yyyy-MM-dd' literals,
            ' and BETWEEN includes both ends.
            strSQL = "SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & "" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   "

            ' Only RSC.RecordCount is read. It decides whether any Opening rows fall in the range
            ' before they are copied.
            MDConnection.LoadRs(strSQL, RSC)
            If RSC.RecordCount > 0 Then
                ' The delete and the insert run as one batch. The insert uses the same date range
                ' and filters as the check query above, so it loads exactly the Opening rows that
                ' were counted, as opening debit/credit per account.
                st = "    delete RPT_Barande_1 " & _
                       " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening " & _
                       "   where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & "" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                MDConnection.Conn.Execute(st)

            Else
            End If
            ' This check on gen_jn uses a different filter set from Opening: shr_cuntry,
            ' Shr_Donnor and Office_com. Each must again be empty or begin with " and".
            st = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & "" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "   " & AllUser.Office_com & "  "

            MDConnection.LoadRs(st, RSC)
            If RSC.RecordCount > 0 Then
                ' Posts the period totals per account into amt_dr/amt_cr. The open columns of
                ' these rows stay NULL until the clean-up below.
                st = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                       " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(st)
                ' Entries earlier in the same calendar year as the from-date count as opening
                ' movement. Example: a from-date of 2024-04-01 picks up entries dated 2024-01-01
                ' to 2024-03-31. The year function returns a number and is compared with the
                ' string '2024', which SQL Server converts implicitly.
                st = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(st)
            Else
                ' When there are no period entries, only the in-year opening movement is added, so
                ' amt_dr/amt_cr stay NULL and become 0 below.
                st = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                       " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    group by  ac_code   "
                MDConnection.Conn.Execute(st)
            End If

            st = "  update RPT_Barande set open_amt_dr=0   " & _
               " update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(st)
            ' Each insert above fills only some columns, leaving the rest NULL. Setting them to 0
            ' makes the per-account sums below produce numbers even when an account appears in
            ' only one source.
            st = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
                   " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                   " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
                   " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
                   " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
                   " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(st)
            ' RPT_Barande is emptied and rebuilt from RPT_Barande_1. Each ac_code then has exactly
            ' one row, combining Opening and gen_jn amounts.
            st = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(st)
            st = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                   "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(st)
            ' Nets the opening amount onto the debit side when debit is at least credit. Example:
            ' open_dr 500 and open_cr 200 become 300 and 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                                      " where open_amt_dr  >= open_amt_cr ")
            ' Nets the remaining rows onto the credit side. Example: open_dr 300 and open_cr 500
            ' become 0 and 200. Rows already netted by the previous update have open_cr 0, so they
            ' match here only when both are 0, and then both stay 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                                     " where open_amt_cr  >= open_amt_dr ")

            ' The closing balance is set on the side that ends larger. Example: open_dr 200,
            ' amt_dr 50, open_cr 0 and amt_cr 400 give a credit side of 400 against 250, so
            ' close_amt_cr becomes 150 and close_amt_dr stays NULL until the next batch.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                                     " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                     " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' This clean-up zeroes whichever closing column neither update set. When debit equals
            ' credit, both updates match and both closing columns become 0.
            st = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
                   " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                   " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
                   " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
                   " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
                   " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(st)


            ' Only items with kong=1 get Total_amt. Closing balances go to List_id=0 and period
            ' movement to List_id=1, using the same chk codes as in the other branches.
            st = "  update RPT_In_come_by_cat_item " & _
                    "set Total_amt=RPT_Barande.close_amt_dr" & _
                    " from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                   "set Total_amt=RPT_Barande.close_amt_cr" & _
                   " from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(st)

            st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt=RPT_Barande.amt_Dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                   "set Total_amt=RPT_Barande.amt_cr" & _
                   " from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(st)

            st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(st)

            st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(st)

            st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                      "set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(st)


            ' Items with phk=1 get the same mapping into Total_amt2. An item with both kong=1 and
            ' phk=1 receives the same amount in both columns.
            st = "  update RPT_In_come_by_cat_item " & _
                   "set Total_amt2=RPT_Barande.close_amt_dr" & _
                   " from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                   "set Total_amt2=RPT_Barande.close_amt_cr" & _
                   " from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                   "set Total_amt2=RPT_Barande.amt_Dr" & _
                   " from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                   "set Total_amt2=RPT_Barande.amt_cr" & _
                   " from RPT_Barande " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                     "set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                     "set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                     "set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat_item " & _
                     "set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(st)


            ' Summarises by SF_id, kong and phk as in the other roll-up. Because kong and phk are
            ' grouping keys, a category can end up with separate summary rows for its kong and phk
            ' items.
            st = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                    "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item " & _
                    " group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(st)

            st = "delete RPT_In_come_by_cat_item where lck=0"
            MDConnection.Conn.Execute(st)
            ' amt takes Total_amt from the category's kong=1 summary row, and amt2 takes
            ' Total_amt2 from its phk=1 summary row. A category with no such row keeps NULL in
            ' that column.
            st = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt  " & _
                    "from RPT_In_come_by_cat_item " & _
                    " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(st)
            st = "  update RPT_In_come_by_cat set amt2=RPT_In_come_by_cat_item.Total_amt2  " & _
                    "from RPT_In_come_by_cat_item " & _
                    " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(st)
            ' close_amt is the sum of the kong and phk parts. Example: amt 700 and amt2 -150 give
            ' 550. If either part is NULL, the result is NULL, since this branch has no zeroing
            ' step afterwards.
            st = "  update RPT_In_come_by_cat set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(st)


        End If
    End Sub
End Class
