' Rebuilds the income-by-category report tables in the database from account balances by sending a
' fixed sequence of SQL statements through MDConnection.Conn. SUM_OPENSUPP takes one of three
' paths depending on two checkboxes. The two chk_kip paths copy their layout from the Fnc_Table3
' tables and call Barrance before reading RPT_Barande. The other path copies In_come_by_cat and
' builds RPT_Barande itself from Opening and gen_jn for the chosen dates. Every path empties and
' refills RPT_In_come_by_cat and RPT_In_come_by_cat_item, and later statements read what earlier
' ones wrote, so the order of statements must be kept.
Imports excel = Microsoft.Office.Interop.Excel
Imports ADODB
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the report tables for the period between dpFromDate and dpToDate. chk_kip chooses
    ''' between the Fnc_Table3 layout and the In_come_by_cat layout, and CheckBox5 chooses between
    ''' the two Fnc_Table3 variants. The results are left only in the database tables; nothing is
    ''' returned.
    ''' </summary>
    Private Sub SUM_OPENSUPP()

        '''''''''Open
        Dim SQL As String
        Dim I As Integer

        Dim Year1 As Integer
        Dim Year2 As Integer
        Year1 = Format(dpFromDate.Value, "yyyy")
        Year2 = Format(dpToDate.Value, "yyyy")
        Year1 = Year1 - 1
        Year2 = Year2 - 1
        ' The chk_kip paths take their category and item layout from the Fnc_Table3 tables. The
        ' Else path at the bottom uses In_come_by_cat instead and computes the account balances
        ' itself.
        If chk_kip.Checked = True Then
            ' With CheckBox5 set, items come from Fnc_Table3_Item_item and the run ends once the
            ' per-item amounts are written. Nothing in this path adds summary rows or writes
            ' amounts to RPT_In_come_by_cat.
            If CheckBox5.Checked = True Then
                ' Both report tables are emptied with unfiltered deletes, so each run starts again
                ' from the layout tables. Categories are loaded first, then items, and both before
                ' Barrance.
                SQL = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(SQL)
                SQL = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQL)
                SQL = " insert into  RPT_In_come_by_cat (SF_id,SF_nm,SF_nm_E,grp)     " &
"    SELECT  SF_id,SF_nm,SF_nm_E,grp  " &
" from   Fnc_Table3  " & "  "
                MDConnection.Conn.Execute(SQL)
                SQL = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQL)
                ' Every copied item gets lck=0. The sibling path relies on this flag to tell
                ' copied detail rows apart from the summary rows it adds later.
                SQL = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)     " &
"    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  " &
" from  Fnc_Table3_Item_item  " & "  "
                MDConnection.Conn.Execute(SQL)
                ' Barrance is called after the items exist and before the first update that joins
                ' RPT_Barande on ac_code, so whatever it writes there is in place when the amounts
                ' are read.
                Barrance()
                ' Total_amt is picked by two item fields. List_id=0 takes the closing balance and
                ' List_id=1 takes the movement in the period (amt_dr/amt_cr). chk picks the side:
                ' 'DR', 'CR', or a signed difference 'DR-CR' or 'CR-DR'. For example, closing dr
                ' 240 and cr 0 gives 240 for 'DR-CR' and -240 for 'CR-DR'. An item whose chk or
                ' List_id matches none of these, or whose ac_code has no RPT_Barande row, keeps a
                ' null Total_amt.
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' " &
"and RPT_In_come_by_cat_item.List_id=0  " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' " &
"and RPT_In_come_by_cat_item.List_id=0  " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR' " &
" and RPT_In_come_by_cat_item.List_id=0" & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR' " &
" and RPT_In_come_by_cat_item.List_id=0   " & " "
                MDConnection.Conn.Execute(SQL)
                ' These four statements cover List_id=1 items, which take the period movement
                ' rather than the closing balance, using the same chk rule.
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR' " &
" and RPT_In_come_by_cat_item.List_id=1 " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR' " &
" and RPT_In_come_by_cat_item.List_id=1 " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' " &
" and RPT_In_come_by_cat_item.List_id=1 " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr  " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' " &
" and RPT_In_come_by_cat_item.List_id=1 " & " "
                MDConnection.Conn.Execute(SQL)
                ' Total_amt2 uses the opening balance with the same chk rule but for every
                ' List_id, so each item carries its start-of-period position next to Total_amt.
                SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr  " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  " & "  " & "  "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr  " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  " & "  " & "  "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  " & "   " & "  "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  " & "    " & "  "
                MDConnection.Conn.Execute(SQL)
            Else
                ' With CheckBox5 off, the load matches the path above but also copies the no
                ' column, which the row copies near the end look up. Items come from
                ' Fnc_Table3_item. Unlike the first path, the amounts are afterwards rolled up
                ' into the category rows.
                SQL = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(SQL)
                SQL = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQL)
                SQL = " insert into  RPT_In_come_by_cat (SF_id,no,SF_nm,SF_nm_E,grp)     " &
"    SELECT  SF_id,no,SF_nm,SF_nm_E,grp  " &
" from   Fnc_Table3  " & "  "
                MDConnection.Conn.Execute(SQL)
                SQL = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(SQL)
                ' Items again start with lck=0. The rollup below keeps only rows it inserts with
                ' lck=1.
                SQL = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)     " &
"    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  " &
" from   Fnc_Table3_item  " & "  "
                MDConnection.Conn.Execute(SQL)
                Barrance()
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " &
"from RPT_Barande where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' " &
"and RPT_In_come_by_cat_item.List_id=0  " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' " &
"and RPT_In_come_by_cat_item.List_id=0  " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR' " &
" and RPT_In_come_by_cat_item.List_id=0" & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR' " &
" and RPT_In_come_by_cat_item.List_id=0   " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR' " &
" and RPT_In_come_by_cat_item.List_id=1 " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR' " &
" and RPT_In_come_by_cat_item.List_id=1 " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' " &
" and RPT_In_come_by_cat_item.List_id=1 " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr  " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' " &
" and RPT_In_come_by_cat_item.List_id=1 " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr  " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  " & "  " & "  "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr  " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  " & "  " & "  "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  " & "   " & "  "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " &
"from RPT_Barande " &
"where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  " & "    " & "  "
                MDConnection.Conn.Execute(SQL)
                ' Adds one summary row per SF_id, kong and phk with lck=1; the next statement then
                ' deletes every lck=0 row, so the table ends up holding only these totals. For
                ' example, two '04.02' items with Total_amt 100 and 50 and the same kong and phk
                ' become one row with 150. SUM skips nulls, and a group whose amounts are all null
                ' sums to null.
                SQL = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)     " &
"    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "delete RPT_In_come_by_cat_item where lck=0"
                MDConnection.Conn.Execute(SQL)
                ' The correlated subquery adds up all summary rows of the category. A category
                ' with no items gets null here, which the zero-fill below turns into 0.
                SQL = "  update RPT_In_come_by_cat set amt=(select sum(RPT_In_come_by_cat_item.Total_amt) " &
" from RPT_In_come_by_cat_item " &
" where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)  " & " "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat set open_amt=(select sum(RPT_In_come_by_cat_item.Total_amt2) " &
" from RPT_In_come_by_cat_item " &
" where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)  " & " "
                MDConnection.Conn.Execute(SQL)
                ' Several UPDATE statements go to the server as one batch in a single Execute. The
                ' zero-fill must come before the next statement, because Total=amt+open_amt is
                ' null if either side is null.
                SQL = "  update RPT_In_come_by_cat set Total = 0  where Total is null  " &
"     update RPT_In_come_by_cat set amt = 0  where amt is null  " &
"     update RPT_In_come_by_cat set amt2 = 0  where amt2 is null " &
"      update RPT_In_come_by_cat set open_amt = 0  where open_amt is null  " &
"     update RPT_In_come_by_cat set close_amt = 0  where close_amt is null  " & "  "
                MDConnection.Conn.Execute(SQL)
                ' Total joins the period and opening figures; for example, amt 500 and open_amt
                ' 120 give Total 620.
                SQL = "  update RPT_In_come_by_cat set Total=amt+open_amt  "
                MDConnection.Conn.Execute(SQL)
                SQL = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(SQL)
                ' Groups categories by the first two characters of sf_id, so '04', '04.02' and
                ' '04.03' all fall under '04'. The sums cover every row with that prefix,
                ' including the Grp row itself, so any amount that row already holds is counted
                ' too.
                SQL = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)    " &
"   select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  " &
" from RPT_In_come_by_cat " &
" group by LEFT(sf_id,2)  " & " "
                MDConnection.Conn.Execute(SQL)
                ' Only rows whose Grp column holds the text 'Grp' receive the group totals; other
                ' rows keep their own amounts. This statement and the next two overwrite Total,
                ' amt and open_amt on those rows.
                SQL = "  update RPT_In_come_by_cat set Total =RPT_In_come_by_detail_Grp .Total " &
" from RPT_In_come_by_detail_Grp  " &
" where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
" and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat set amt =RPT_In_come_by_detail_Grp .amt " &
" from RPT_In_come_by_detail_Grp  " &
" where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
" and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat set open_amt =RPT_In_come_by_detail_Grp .open_amt " &
" from RPT_In_come_by_detail_Grp  " &
" where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
" and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(SQL)
                ' Zeroes nulls again after the group step, so the copies and sums that follow see
                ' numbers only.
                SQL = "  update RPT_In_come_by_cat set Total = 0  where Total is null  " &
"     update RPT_In_come_by_cat set amt = 0  where amt is null  " &
"     update RPT_In_come_by_cat set amt2 = 0  where amt2 is null " &
"      update RPT_In_come_by_cat set open_amt = 0  where open_amt is null  " &
"     update RPT_In_come_by_cat set close_amt = 0  where close_amt is null  " & "  "
                MDConnection.Conn.Execute(SQL)

                ' Copies the amounts of the row numbered 'I.' onto SF_id '04.02'. The next two
                ' statements do the same for 'II.' onto '04.03' and 'III.' onto '04.04'. If no row
                ' carries that no, the target keeps its current values.
                SQL = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total  " &
" from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='I.' and  y.SF_id ='04.02'  "

                MDConnection.Conn.Execute(SQL)

                SQL = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total  " &
" from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='II.' and  y.SF_id ='04.03'  "

                MDConnection.Conn.Execute(SQL)
                SQL = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total  " &
" from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='III.' and  y.SF_id ='04.04' "

                MDConnection.Conn.Execute(SQL)

                ' '04' is then set to the sum of the three rows just copied, replacing the group
                ' total it received above. This must follow the copies, or '04' would be summed
                ' from the old values. For example, amounts of 10, 20 and 30 give '04' an amt of
                ' 60.
                SQL = "  update RPT_In_come_by_cat set amt = (select sum(amt) from RPT_In_come_by_cat " &
" where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat set open_amt = (select sum(open_amt) from RPT_In_come_by_cat  " &
"where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(SQL)
                SQL = "  update RPT_In_come_by_cat set Total = (select sum(Total) from RPT_In_come_by_cat " &
"  where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(SQL)

            End If
        Else
            ' This path copies only SF_id and SF_nm from In_come_by_cat, along with its items. It
            ' then builds RPT_Barande from Opening and gen_jn instead of calling Barrance.
            SQL = "    delete RPT_In_come_by_cat "
            MDConnection.Conn.Execute(SQL)
            SQL = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(SQL)
            SQL = " insert into  RPT_In_come_by_cat (SF_id,SF_nm)     " &
"    SELECT  SF_id,SF_nm  " &
" from   In_come_by_cat  " & "  "
            MDConnection.Conn.Execute(SQL)
            SQL = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(SQL)
            SQL = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)     " &
"    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  " &
" from   In_come_by_cat_item  " & "  "
            MDConnection.Conn.Execute(SQL)
            ' LoadRs is used here only to learn, through RecordCount, whether Opening has any rows
            ' in the period. The AllUser fragments are appended directly after the date condition,
            ' so each must be empty or text that continues the WHERE clause. Opening is filtered
            ' with shr_Department, while the gen_jn queries below use shr_cuntry and Office_com.
            LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' RPT_Barande_1 is emptied only inside this branch. When Opening has no rows in
                ' the period, the inserts that follow add to whatever rows the table already
                ' holds. Opening rows are copied one by one without grouping; the grouping into
                ' RPT_Barande further down merges them per account.
                SQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)     " &
         "    SELECT  acc_code,amt_USD_dr,amt_USD_cr  " &
         " from  Opening    where  " &
         " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                MDConnection.Conn.Execute(SQL)

            Else
            End If
            '''''''
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "   " & AllUser.Office_com & "  ", RSC)
            ' When gen_jn has entries in the period, two sets are added: the movement in the
            ' period goes into amt_dr/amt_cr, and entries before dpFromDate in the same calendar
            ' year go into the opening columns.
            If RSC.RecordCount > 0 Then
                SQL = " " &
                 "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " &
                 "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " &
                 " from  gen_jn  where  " &
                 " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(SQL)
                ' The opening movement is limited by comparing year(date_work) with the from-date
                ' year. Entries from earlier years reach the opening only through what Opening
                ' supplies. For example, a from-date in March sums that year's January and
                ' February entries as opening.
                SQL = " " &
                "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " &
                "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " &
                " from  gen_jn  where  " &
                " date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(SQL)
            Else
                ' The Else branch runs the same opening insert, so the opening movement is loaded
                ' whether or not the period itself has entries.
                SQL = " " &
                "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " &
                "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " &
                " from  gen_jn  where  " &
                " date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    group by  ac_code   "
                MDConnection.Conn.Execute(SQL)

            End If
            SQL = "  update RPT_Barande set open_amt_dr=0  " & "  update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(SQL)
            ' Each insert into RPT_Barande_1 fills only some columns and leaves the rest null.
            ' Zeroing them keeps the per-account SUMs below from coming out null for accounts
            ' found in only one source.
            SQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & " " & " " _
                 & "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & " " & "  " _
            & " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & " " & "  " _
            & "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & " " & "  " _
            & "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & " " & "  " _
            & " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SQL)

            ' RPT_Barande is emptied and rebuilt entirely from RPT_Barande_1, so it holds one row
            ' per account seen in any source.
            SQL = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(SQL)
            ' Merges Opening rows, earlier movement and period movement into one row per account.
            ' For example, Opening dr 100, earlier entries dr 50 and cr 30, and period dr 200 and
            ' cr 80 give opening 150/30 and movement 200/80.
            SQL = " " &
                 "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(SQL)

            ' Nets the opening sides so that at most one is nonzero; for example, 150/30 becomes
            ' 120/0. The SET reads the values from before the update, so setting open_amt_cr=0
            ' does not disturb the subtraction. The next statement handles a larger credit side,
            ' and equal sides end as 0/0 from either statement.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0   " & "  where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0    " & "  where open_amt_cr  >= open_amt_dr ")

            ' The closing balance nets opening plus movement onto one side. An opening of 120/0
            ' with movement 200/80 gives 320 against 80, so close_amt_dr=240. The other side stays
            ' null until the zero-fill below, and equal totals give 0 on both sides.
            MDConnection.Conn.Execute(" " & " Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & " " & "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" " & "Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            SQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & " " & " " _
  & "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & " " _
       & " update RPT_Barande set amt_dr=0 where amt_dr is null   " & " " _
       & "  update RPT_Barande set amt_cr=0 where amt_cr is null " & " " _
       & "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & " " _
       & " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(SQL)
            ' In this path Total_amt is written only for items with kong=1, using the same List_id
            ' and chk rule as the chk_kip paths. Only 'DR', 'CR', 'DR-CR' and 'CR-DR' are handled.
            SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' " &
"and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' " &
"and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 " & "  "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' " &
" and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1" & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' " &
" and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR' " &
" and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1" & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR' " &
" and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.kong=1 " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR' " &
" and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1" & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR' " &
" and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.kong=1" & " "
            MDConnection.Conn.Execute(SQL)
            ' The phk=1 updates mirror the kong=1 ones but write Total_amt2. They take closing and
            ' movement figures, not opening ones, so an item flagged both kong and phk gets the
            ' same figure in both columns.
            SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' " &
"and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1" & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' " &
"and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' " &
" and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1" & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' " &
" and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR' " &
" and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1" & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR' " &
" and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.phk=1 " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR' " &
" and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " &
"from RPT_Barande " &
" where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR' " &
" and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.phk=1 " & " "
            MDConnection.Conn.Execute(SQL)
            ' The rollup works as in the path above: lck=1 totals per SF_id, kong and phk replace
            ' the detail rows.
            SQL = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)     " &
"    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "delete RPT_In_come_by_cat_item where lck=0"
            MDConnection.Conn.Execute(SQL)
            ' The category takes amt from its summary row with kong=1 and amt2 from its row with
            ' phk=1. These are joined updates that copy a single value rather than summing.
            SQL = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt " &
"from RPT_In_come_by_cat_item " &
" where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.kong=1 " & " "
            MDConnection.Conn.Execute(SQL)
            SQL = "  update RPT_In_come_by_cat set amt2=RPT_In_come_by_cat_item.Total_amt2 " &
"from RPT_In_come_by_cat_item " &
" where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.phk=1 " & " "
            MDConnection.Conn.Execute(SQL)
            ' close_amt adds the two figures; for example, amt 300 and amt2 120 give 420. If
            ' either is null, the sum is null.
            SQL = "  update RPT_In_come_by_cat set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(SQL)
        End If
    End Sub
End Class
