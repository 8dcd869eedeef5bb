' Rebuilds the income-by-budget report tables from the In_come_by_Budget template and its item
' rows, filling each report row with account balances and, unless CheckBox5 is checked, with plan
' amounts for four years. Item amounts come from RPT_Barande after Barrance runs. They are rolled
' up to their SF_id header rows, then copied to rows marked Grp by two-character id prefix, and to
' rows marked Cal as differences between fixed ids. Scratch tables are repeatedly emptied and
' refilled the same way: detail rows go in with lck=0, an aggregate row is inserted with lck=1,
' and the lck=0 rows are deleted. Each step reads what earlier steps wrote, so the statements must
' keep their order, and a shared tail totals the I, II and III sections whichever branch ran.
Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works only through SQL statements run on Conn and leaves its results in the RPT_ tables for
    ''' the report to read. It reads the two date pickers, the year text boxes txty1 to txty3,
    ''' CheckBox5 and the AllUser filter fragments. Those fragments are concatenated as raw SQL
    ''' right after a year condition, so each must be text that can follow a WHERE condition, such
    ''' as a clause starting with AND.
    ''' </summary>
    Private Sub SUM_OPENSUPP()

        Dim SQL As String
        Dim yy1, yy2 As Integer
        yy1 = Format(dpFromDate.Value, "yyyy")
        yy2 = Format(dpToDate.Value, "yyyy")
        yy1 = yy1 - 1
        yy2 = yy2 - 1

        ' Unchecked builds the full report: item balances, header rollups, Grp and Cal rows, and
        ' plan amounts for four years. Checked runs the Else branch, which only rebuilds the rows
        ' and item balances, so header amt, open_amt, Total and all plan columns are not filled
        ' before the shared section totals at the end.
        If CheckBox5.Checked = False Then
            ' The header table is emptied and refilled from In_come_by_Budget, so each run starts
            ' from the template and no amounts from an earlier run survive.
            SQL = "    delete RPT_In_come_by_Budget "
            Conn.Execute(SQL)

            SQL = "    delete RPT_In_come_by_Budget_item "
            Conn.Execute(SQL)
            ' Only the id, the two names and grp are copied; every amount column on the new rows
            ' gets its value from the later updates.
            SQL = " insert into  RPT_In_come_by_Budget (SF_id,SF_nm,SF_nm_E,grp) " & _
                  "     SELECT  SF_id,SF_nm,SF_nm_E,grp " & _
                   " from   In_come_by_Budget   "
            Conn.Execute(SQL)

            SQL = "    delete RPT_In_come_by_Budget_item "
            Conn.Execute(SQL)
            ' Each item is copied with lck=0, marking it as detail to be removed once the
            ' per-header sums are inserted with lck=1 further down. Total_amt and Total_amt2 are
            ' not copied; they are set below from the balance table.
            SQL = " insert into  RPT_In_come_by_Budget_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                  "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id " & _
                   " from   In_come_by_Budget_item   "
            Conn.Execute(SQL)

            ' Called after the items exist and before every update that reads RPT_Barande, so the
            ' balance rows joined below are whatever RPT_Barande holds after this call.
            Call Barrance()

            ' For List_id=0 items the closing balance is used, chosen by chk: 'DR' takes
            ' close_amt_dr, 'CR' takes close_amt_cr, and 'DR-CR' and 'CR-DR' take the signed
            ' difference. For example close_amt_dr 500 and close_amt_cr 200 give 500, 200, 300 and
            ' -300 for the four chk values. An item whose ac_code has no RPT_Barande row, or whose
            ' chk or List_id matches none of the eight updates, keeps Total_amt null.
            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr " & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR' and RPT_In_come_by_Budget_item.List_id=0  " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_cr " & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR' and RPT_In_come_by_Budget_item.List_id=0  " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=0" & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=0   " & _
            " "
            Conn.Execute(SQL)


            ' For List_id=1 items the same four chk rules use amt_dr and amt_cr instead of the
            ' closing columns. Each of the eight updates filters on one chk and one List_id, so
            ' they touch disjoint rows and their order among themselves does not matter.
            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=1 " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=1 " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR'  and RPT_In_come_by_Budget_item.List_id=1 " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR'  and RPT_In_come_by_Budget_item.List_id=1 " & _
            " "
            Conn.Execute(SQL)


            ' Total_amt2 is filled from the opening columns with the same chk rules but without a
            ' List_id filter, so it is set for items of every List_id whose chk is one of the four
            ' values.
            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR'   " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR'   " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR-CR'   " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR-DR'   " & _
            " "
            Conn.Execute(SQL)

            ' Collapses the items: one row per SF_id, kong and phk is inserted with lck=1, holding
            ' the summed Total_amt and Total_amt2, and the lck=0 details are deleted next. SUM
            ' skips nulls, so an item with no balance adds nothing, while a group whose items are
            ' all null gets a null sum. The new rows leave AC_code, chk, List and List_id unset.
            SQL = " insert into  RPT_In_come_by_Budget_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                  "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Budget_item " & _
                  " group by  SF_id,kong,phk "
            Conn.Execute(SQL)

            ' Must run after the grouped insert. Deleting first would leave nothing to sum, and
            ' skipping it would count every amount twice in the header sums below.
            SQL = "delete RPT_In_come_by_Budget_item where lck=0"
            Conn.Execute(SQL)

            ' Header amt and open_amt are correlated sums over the collapsed items with the same
            ' SF_id. A header with no items, or whose items are all null, gets null rather than 0.
            SQL = " " & _
            " update RPT_In_come_by_Budget set amt=(select sum(RPT_In_come_by_Budget_item.Total_amt)  " & _
            " from RPT_In_come_by_Budget_item  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_item.SF_id)   " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget set open_amt=(select sum(RPT_In_come_by_Budget_item.Total_amt2)  " & _
            " from RPT_In_come_by_Budget_item  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_item.SF_id)   " & _
            " "
            Conn.Execute(SQL)


            ' Total is amt plus open_amt, for example 1200 and 300 give 1500. Addition with a null
            ' gives null in SQL, so a header missing either part gets a null Total.
            SQL = " " & _
            " update RPT_In_come_by_Budget set Total=amt+open_amt  " & _
            " "
            Conn.Execute(SQL)

            ' RPT_In_come_by_detail_Grp is scratch space. It is emptied, then filled with one row
            ' per two-character id prefix holding the sums over every header whose id starts with
            ' that prefix, the Grp row itself included.
            SQL = "  delete RPT_In_come_by_detail_Grp "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt) " & _
                  "      select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt) " & _
                   " from RPT_In_come_by_Budget group by LEFT(sf_id,2) "
            Conn.Execute(SQL)

            ' Rows with Grp='Grp' take their prefix totals. For instance, headers '04.01' with amt
            ' 100 and '04.02' with amt 250 under a Grp row '04' whose own amt is null give '04' an
            ' amt of 350. Total is taken from the summed Totals, not recomputed from amt and
            ' open_amt.
            SQL = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Grp .Total" & _
                 " from RPT_In_come_by_detail_Grp  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Grp .amt" & _
                " from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                " and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Grp .open_amt" & _
                 " from RPT_In_come_by_detail_Grp  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(SQL)


            ' Cal rows are built in a chain on RPT_In_come_by_detail_Cal: '03' is '01' minus '02',
            ' '05' is '03' minus '04', '06' is '05' minus '05.01' and '05.02', and '08' is '06'
            ' minus '07'. Each link reads header values written by the link before it, so the four
            ' blocks must stay in this order.
            SQL = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(SQL)

            ' The minuend goes into amt1 and open_amt1 and the subtrahend into amt2 and open_amt2,
            ' both with lck=0. An id with no header row inserts nothing.
            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='01' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='02' "
            Conn.Execute(SQL)

            ' One summed row with the target id and lck=1 puts both sides on a single row, since
            ' each detail row filled only one side. The aggregate has no GROUP BY, so this row is
            ' inserted even when neither id exists. A side with no value gives a null sum, and the
            ' difference below becomes null; only the last link zeroes nulls first.
            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                  "      select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal   " & _
                   " "
            Conn.Execute(SQL)

            SQL = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(SQL)

            ' amt and open_amt become side one minus side two, and Total becomes their sum. For
            ' example, '01' with amt 900 and open_amt 100 against '02' with amt 400 and open_amt
            ' 50 gives '03' amt 500, open_amt 50 and Total 550.
            SQL = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(SQL)

            ' Cal headers whose first two characters match the computed row receive its Total, amt
            ' and open_amt. The scratch table now holds one row, so only Cal headers starting with
            ' '03' change here, and the next link reads them back from RPT_In_come_by_Budget.
            SQL = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total" & _
                 " from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt" & _
                " from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt" & _
                 " from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            ' Cleared so the '03' row cannot be summed into the next link.
            SQL = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(SQL)

            ' Second link: '03' as just written by the previous block, minus '04'.
            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='03' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='04' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                  "      select '05' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal   " & _
                   " "
            Conn.Execute(SQL)

            SQL = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total" & _
                 " from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt" & _
                " from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt" & _
                 " from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(SQL)

            ' Third link: '05' minus both '05.01' and '05.02'. Both subtrahends go into amt2, so
            ' the lck=1 row adds them before subtracting. With '05' amt 1000, '05.01' 300 and
            ' '05.02' 200, '06' gets amt 500.
            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05.01' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05.02' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                  "      select '06' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal   " & _
                   " "
            Conn.Execute(SQL)

            SQL = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2   " & _
                    " "
            Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total" & _
                 " from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt" & _
                " from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt" & _
                 " from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(SQL)

            ' Last link: '06' minus '07', written to the Cal headers whose id starts with '08'.
            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='06' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='07' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                  "      select '08' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal   " & _
                   " "
            Conn.Execute(SQL)

            SQL = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(SQL)

            ' Only this link replaces nulls with 0 before subtracting, so a missing '07' leaves
            ' '08' equal to '06' instead of null. For example, '06' amt 500 with no '07' gives
            ' amt1 500, amt2 0 and amt 500. If neither row exists, '08' becomes 0.
            SQL = " update  RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null "
            Conn.Execute(SQL)

            SQL = " update  RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null "
            Conn.Execute(SQL)

            SQL = " update  RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null "
            Conn.Execute(SQL)

            SQL = " update  RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null "
            Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total" & _
                 " from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt" & _
                " from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt" & _
                 " from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)


            ' Plan columns on headers and items are set to 0 for every row, so a header or item
            ' that gets no plan value below shows 0.
            SQL = " update  RPT_In_come_by_Budget set   " & _
                "amt_plan_this_year=0 , " & _
                "amt_plan_year1=0 , " & _
                "amt_plan_year2=0 , " & _
                "amt_plan_year3=0  " & _
                ""
            Conn.Execute(SQL)

            SQL = " update  RPT_In_come_by_Budget_Item set  " & _
                  "amt_plan_this_year=0 , " & _
                  "     amt_plan_year1=0 ,  " & _
                  "amt_plan_year2=0 ,  " & _
                  "  amt_plan_year3=0   " & _
                  ""
            Conn.Execute(SQL)

            ' RPT_In_come_by_Budget_Item_ac gathers budget amounts per account code for four
            ' years: amt1 for the year of dpFromDate, and amt2 to amt4 for the years typed in
            ' txty1, txty2 and txty3.
            SQL = "  delete  RPT_In_come_by_Budget_Item_ac "
            Conn.Execute(SQL)

            'amt1

            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                                AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            ' The insert for each year runs only when the LoadRs probe on AP_Budget under the
            ' department, donor and office filters gives a RecordCount above 0.
            If RSC.RecordCount > 0 Then
                ' Inserts one lck=0 row per ac_code with that year's summed amt in amt1, leaving
                ' the other year columns null.
                SQL = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                      " SELECT  ac_code,SUM (amt),0 " & _
                      "from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                       AllUser.Shr_Donnor & "    " & _
                       AllUser.Office_com2 & _
                      "    group by  ac_code   "
                Conn.Execute(SQL)
            End If


            ' Any single quote in the year typed in txty1 is doubled before it goes inside the
            ' quoted literal, so the typed text cannot end the string early; txty2 and txty3 are
            ' treated the same way below.
            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty1.Text, "'", "''") & "' " & _
                                AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                SQL = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                   " SELECT  ac_code,SUM (amt),0 " & _
                   "from  AP_Budget  where year(DT_year1)='" & Replace(txty1.Text, "'", "''") & "'" & _
                   AllUser.Shr_Donnor & "    " & _
                   AllUser.Office_com2 & _
                   "    group by  ac_code   "
                Conn.Execute(SQL)
            End If


            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty2.Text, "'", "''") & "' " & _
                                AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                SQL = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
               " SELECT  ac_code,SUM (amt),0 " & _
               "from  AP_Budget  where year(DT_year1)='" & Replace(txty2.Text, "'", "''") & "'" & _
               AllUser.Shr_Donnor & "    " & _
               AllUser.Office_com2 & _
               "    group by  ac_code   "
                Conn.Execute(SQL)
            End If

            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty3.Text, "'", "''") & "' " & _
                                AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                SQL = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt4,lck) " & _
               " SELECT  ac_code,SUM (amt),0 " & _
               "from  AP_Budget  where year(DT_year1)='" & Replace(txty3.Text, "'", "''") & "'" & _
               AllUser.Shr_Donnor & "    " & _
               AllUser.Office_com2 & _
               "    group by  ac_code   "
                Conn.Execute(SQL)
            End If

            'sum up to

            SQL = " insert into  RPT_In_come_by_Budget_Item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2, amt3, amt4, lck) " & _
                  "     SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1   " & _
                   " from   RPT_In_come_by_Budget_Item_ac group by AC_code   "
            ' Merges the four year sets. Grouping by AC_code with lck=1 puts all years of an
            ' account on one row, then the lck=0 rows are removed. A year column with no value for
            ' an account sums to null: an account budgeted only in the txty2 year ends with amt3
            ' set and amt1, amt2 and amt4 null.
            Conn.Execute(SQL)

            SQL = "delete RPT_In_come_by_Budget_Item_ac where lck=0"
            Conn.Execute(SQL)

            ' The plan columns are written on In_come_by_Budget_Item, the item table copied at the
            ' start, not on a report table. They are zeroed first, so an item whose ac_code has no
            ' merged row shows 0. An account present in only some years can still receive null
            ' from the merged row for the other years.
            SQL = " update In_come_by_Budget_Item set amt_plan_this_year=0 ,amt_plan_year1=0 ,amt_plan_year2=0 ,amt_plan_year3=0 "
            Conn.Execute(SQL)

            ' Each of the four updates sets one plan column from amt1 to amt4 by ac_code. Every
            ' item row with that ac_code gets the full account amount.
            SQL = " " & _
            " update In_come_by_Budget_Item set amt_plan_this_year=RPT_In_come_by_Budget_Item_ac.amt1 " & _
            "from RPT_In_come_by_Budget_Item_ac   where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code     " & _
            " "
            Conn.Execute(SQL)


            SQL = " " & _
            " update In_come_by_Budget_Item set amt_plan_year1=RPT_In_come_by_Budget_Item_ac.amt2 " & _
            "from RPT_In_come_by_Budget_Item_ac   where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code     " & _
            " "
            Conn.Execute(SQL)


            SQL = " " & _
            " update In_come_by_Budget_Item set amt_plan_year2=RPT_In_come_by_Budget_Item_ac.amt3 " & _
            "from RPT_In_come_by_Budget_Item_ac   where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code     " & _
            " "
            Conn.Execute(SQL)


            SQL = " " & _
            " update In_come_by_Budget_Item set amt_plan_year3=RPT_In_come_by_Budget_Item_ac.amt4 " & _
            "from RPT_In_come_by_Budget_Item_ac   where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code     " & _
            " "
            Conn.Execute(SQL)

            ' RPT_In_come_by_Budget_Item1 turns item plan amounts into per-header totals. Items
            ' are copied with lck=0 and their sf_id stored in K_id, one summed row per sf_id is
            ' added with lck=1, and the details are deleted.
            SQL = " delete RPT_In_come_by_Budget_Item1  "
            Conn.Execute(SQL)

            SQL = " insert into  RPT_In_come_by_Budget_Item1 ( K_id, AC_code, AC_nm, " & _
                  "  amt_plan_this_year, " & _
                  " amt_plan_year1, " & _
                  " amt_plan_year2, " & _
                  " amt_plan_year3, " & _
                  "  chk, kong, phk, List, List_id, " & _
                  "   lck)    " & _
                  "  SELECT   sf_id, AC_code, sf_iten_nm, " & _
                  "  amt_plan_this_year, " & _
                  " amt_plan_year1, " & _
                  " amt_plan_year2, " & _
                  " amt_plan_year3, " & _
                  "  chk, kong, phk, List, List_id, " & _
                   "  0 from   In_come_by_Budget_Item  "
            Conn.Execute(SQL)

            ' SUM skips nulls coming from accounts missing in a year. A header whose items are all
            ' null for a column still gets null, which the batch after the four header updates
            ' clears.
            SQL = " insert into  RPT_In_come_by_Budget_Item1 ( K_id, " & _
                  "  amt_plan_this_year, " & _
                  " amt_plan_year1, " & _
                  " amt_plan_year2, " & _
                  " amt_plan_year3, " & _
                  "  lck)    " & _
                  "  SELECT   sf_id, sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2),  " & _
                  "sum(amt_plan_year3),  1 " & _
                  "from   In_come_by_Budget_Item group by sf_id   "
            Conn.Execute(SQL)

            SQL = "delete RPT_In_come_by_Budget_Item1 where lck=0"
            Conn.Execute(SQL)


            ' Headers are matched on SF_id = K_id. A header with no items keeps the 0 set earlier,
            ' and one matched to a null sum stays null until the zeroing below.
            SQL = " " & _
            " update RPT_In_come_by_Budget set amt_plan_this_year=RPT_In_come_by_Budget_Item1.amt_plan_this_year  " & _
             " from RPT_In_come_by_Budget_Item1  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id    " & _
            " "
            Conn.Execute(SQL)


            SQL = " " & _
            " update RPT_In_come_by_Budget set amt_plan_year1=RPT_In_come_by_Budget_Item1.amt_plan_year1  " & _
             " from RPT_In_come_by_Budget_Item1  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id    " & _
            " "
            Conn.Execute(SQL)


            SQL = " " & _
            " update RPT_In_come_by_Budget set amt_plan_year2=RPT_In_come_by_Budget_Item1.amt_plan_year2  " & _
             " from RPT_In_come_by_Budget_Item1  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id    " & _
            " "
            Conn.Execute(SQL)


            SQL = " " & _
            " update RPT_In_come_by_Budget set amt_plan_year3=RPT_In_come_by_Budget_Item1.amt_plan_year3 " & _
             " from RPT_In_come_by_Budget_Item1  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id    " & _
            " "
            Conn.Execute(SQL)

            ' Four UPDATE statements are sent as one batch, each turning a null plan column into
            ' 0, so the Grp sums and the Cal subtraction below work only on numbers.
            SQL = "  update RPT_In_come_by_Budget set amt_plan_this_year=0 where amt_plan_this_year is null  " & _
            " update RPT_In_come_by_Budget set amt_plan_year1=0 where amt_plan_year1 is null  " & _
            " update RPT_In_come_by_Budget set amt_plan_year2=0 where amt_plan_year2 is null   " & _
            " update RPT_In_come_by_Budget set amt_plan_year3=0 where amt_plan_year3 is null"
            Conn.Execute(SQL)

            ' The Grp scratch table is reused for plan columns. It is rebuilt with one row per
            ' two-character prefix, and rows with Grp='Grp' take their prefix totals, in the same
            ' way as the balance columns above.
            SQL = "  delete RPT_In_come_by_detail_Grp "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3) " & _
                  "      select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3) " & _
                   " from RPT_In_come_by_Budget group by LEFT(sf_id,2) "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year" & _
                 " from RPT_In_come_by_detail_Grp  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1" & _
                 " from RPT_In_come_by_detail_Grp  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                 " and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2" & _
                " from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                " and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3" & _
                " from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                " and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(SQL)

            SQL = "  delete RPT_In_come_by_Budget_Cal "
            Conn.Execute(SQL)

            ' Only row 03 is calculated for the plan columns, as 01 minus 02. Columns ending in _1
            ' hold 01 and those ending in _2 hold 02. Nulls were zeroed above, and a row 01 or 02
            ' that is absent counts as 0.
            SQL = "  insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck) " & _
                  "      select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Budget where  sf_id='01' "
            Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck) " & _
                  "      select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Budget where  sf_id='02' "
            Conn.Execute(SQL)

            ' For example, a this-year plan of 8000 on '01' and 3000 on '02' gives '03' 5000. The
            ' aggregate has no GROUP BY, so exactly one lck=1 row results.
            SQL = " " & _
                " insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck) " & _
                "      select '03' ,isnull(sum(amt_plan_this_yea_1),0),isnull(sum(amt_plan_year1_1),0), isnull(sum(amt_plan_year2_1),0) , isnull(sum(amt_plan_year3_1),0),isnull(sum(amt_plan_this_yea_2),0),isnull(sum(amt_plan_year1_2),0), isnull(sum(amt_plan_year2_2),0) , isnull(sum(amt_plan_year3_2),0) ,1  from RPT_In_come_by_Budget_Cal   " & _
                " "
            Conn.Execute(SQL)

            SQL = "  delete RPT_In_come_by_Budget_Cal where lck=0 "
            Conn.Execute(SQL)

            ' The four differences fill amt_plan_this_year and amt_plan_year1 to amt_plan_year3 on
            ' the single '03' row.
            SQL = "  update  RPT_In_come_by_Budget_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            Conn.Execute(SQL)
            SQL = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            Conn.Execute(SQL)
            SQL = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            Conn.Execute(SQL)


            ' Only Cal headers whose id starts with '03' get computed plan values. Other Cal rows
            ' keep the plan values they already held.
            SQL = "  update RPT_In_come_by_Budget set amt_plan_this_year =RPT_In_come_by_Budget_Cal .amt_plan_this_year" & _
                  " from RPT_In_come_by_Budget_Cal  " & _
                  " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2) " & _
                  " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt_plan_year1 =RPT_In_come_by_Budget_Cal .amt_plan_year1" & _
                  " from RPT_In_come_by_Budget_Cal  " & _
                  " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2) " & _
                  " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt_plan_year2 =RPT_In_come_by_Budget_Cal .amt_plan_year2" & _
                  " from RPT_In_come_by_Budget_Cal  " & _
                  " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2) " & _
                  " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Budget set amt_plan_year3 =RPT_In_come_by_Budget_Cal .amt_plan_year3" & _
                  " from RPT_In_come_by_Budget_Cal  " & _
                  " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2) " & _
                  " and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(SQL)
        Else


            ' This branch repeats the reload of header and item rows, the Barrance call and the
            ' balance updates. Items are not collapsed, so each item keeps its own row with lck=0.
            ' No header, Grp, Cal or plan values are computed.
            SQL = "    delete RPT_In_come_by_Budget "
            Conn.Execute(SQL)

            SQL = "    delete RPT_In_come_by_Budget_item "
            Conn.Execute(SQL)
            SQL = " insert into  RPT_In_come_by_Budget (SF_id,SF_nm,SF_nm_E,grp) " & _
                  "     SELECT  SF_id,SF_nm,SF_nm_E,grp " & _
                   " from   In_come_by_Budget   "
            Conn.Execute(SQL)

            SQL = "    delete RPT_In_come_by_Budget_item "
            Conn.Execute(SQL)
            SQL = " insert into  RPT_In_come_by_Budget_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                  "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id " & _
                   " from   In_come_by_Budget_item   "
            Conn.Execute(SQL)

            ' As in the other branch, the balance updates below read RPT_Barande only after this
            ' call.
            Call Barrance()

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr " & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR' and RPT_In_come_by_Budget_item.List_id=0  " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_cr " & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR' and RPT_In_come_by_Budget_item.List_id=0  " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=0" & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=0   " & _
            " "
            Conn.Execute(SQL)


            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=1 " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=1 " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR'  and RPT_In_come_by_Budget_item.List_id=1 " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR'  and RPT_In_come_by_Budget_item.List_id=1 " & _
            " "
            Conn.Execute(SQL)


            ' Opening amounts are filled for every List_id, as in the first branch; Total_amt2 is
            ' the only opening figure this branch produces.
            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR'   " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR'   " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='DR-CR'   " & _
            " "
            Conn.Execute(SQL)

            SQL = " " & _
            " update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr" & _
            " from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code" & _
            " and RPT_In_come_by_Budget_item.chk='CR-DR'   " & _
            " "
            Conn.Execute(SQL)

        End If
        ' Shared tail, run after either branch. The section rows 'I.1', 'I.2', 'I.3', 'I', 'II'
        ' and 'III' are set to the sums of their children through RPT_In_come_by_Budget_sum, one
        ' section at a time.
        SQL = " delete RPT_In_come_by_Budget_sum "
        Conn.Execute(SQL)
        ' Every header whose id starts with 'I.1.' is copied with that four-character prefix as
        ' its id and lck=0, so all such rows share one key whatever their depth. Grouping then
        ' leaves one lck=1 row, and the details are deleted.
        SQL = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.1.'   " & _
              " "
        Conn.Execute(SQL)

        SQL = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id  " & _
              " "
        Conn.Execute(SQL)

        SQL = " delete RPT_In_come_by_Budget_sum where lck=0 "
        Conn.Execute(SQL)

        ' The update has no join on ids. The scratch table holds only the 'I.1.' row, so the
        ' single 'I.1' header takes its five summed columns. If no header starts with 'I.1.', the
        ' scratch table is empty and 'I.1' is left unchanged.
        SQL = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt " & _
            ",RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 " & _
            ",RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
            " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.1'"
        Conn.Execute(SQL)

        ' 'I.2' and 'I.3' follow the same three steps. The table is emptied first so the previous
        ' section's row cannot feed the id-less update.
        SQL = " delete RPT_In_come_by_Budget_sum "
        Conn.Execute(SQL)
        SQL = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.2.'   " & _
              " "
        Conn.Execute(SQL)

        SQL = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id  " & _
              " "
        Conn.Execute(SQL)

        SQL = " delete RPT_In_come_by_Budget_sum where lck=0 "
        Conn.Execute(SQL)

        SQL = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt " & _
            ",RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 " & _
            ",RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
            " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.2'"
        Conn.Execute(SQL)

        SQL = " delete RPT_In_come_by_Budget_sum "
        Conn.Execute(SQL)
        SQL = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.3.'   " & _
              " "
        Conn.Execute(SQL)

        SQL = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id  " & _
              " "
        Conn.Execute(SQL)

        SQL = " delete RPT_In_come_by_Budget_sum where lck=0 "
        Conn.Execute(SQL)

        SQL = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt " & _
            ",RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 " & _
            ",RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
            " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.3'"
        Conn.Execute(SQL)

        ' Must come after the three section updates, because 'I' is built from the values they
        ' just wrote. Only the rows whose id is exactly 'I.1', 'I.2' or 'I.3' are summed, keyed by
        ' their first two characters 'I.', not every id beginning with 'I.'. For example, Totals
        ' of 400, 250 and 100 give 'I' a Total of 750.
        SQL = " delete RPT_In_come_by_Budget_sum "
        Conn.Execute(SQL)
        SQL = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.1'   " & _
              " "
        Conn.Execute(SQL)

        SQL = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.2'   " & _
              " "
        Conn.Execute(SQL)

        SQL = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.3'   " & _
              " "
        Conn.Execute(SQL)

        SQL = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id  " & _
              " "
        Conn.Execute(SQL)

        SQL = " delete RPT_In_come_by_Budget_sum where lck=0 "
        Conn.Execute(SQL)

        SQL = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt " & _
            ",RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 " & _
            ",RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
            " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I'"
        Conn.Execute(SQL)

        ' For 'II' the prefix has three characters, 'II.', so every header starting with it is
        ' included whatever its depth. An id such as 'III.1' does not match, since its first three
        ' characters are 'III'.
        SQL = " delete RPT_In_come_by_Budget_sum "
        Conn.Execute(SQL)
        SQL = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,3)='II.'   " & _
              " "
        Conn.Execute(SQL)

        SQL = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id  " & _
              " "
        Conn.Execute(SQL)

        SQL = " delete RPT_In_come_by_Budget_sum where lck=0 "
        Conn.Execute(SQL)

        SQL = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt " & _
            ",RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 " & _
            ",RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
            " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='II'"
        Conn.Execute(SQL)

        ' 'III' uses the four-character prefix 'III.' with the same collapse and id-less update.
        SQL = " delete RPT_In_come_by_Budget_sum "
        Conn.Execute(SQL)
        SQL = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='III.'   " & _
              " "
        Conn.Execute(SQL)

        SQL = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
              " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id  " & _
              " "
        Conn.Execute(SQL)

        SQL = " delete RPT_In_come_by_Budget_sum where lck=0 "
        Conn.Execute(SQL)

        SQL = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt " & _
            ",RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 " & _
            ",RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
            " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='III'"
        Conn.Execute(SQL)

    End Sub
End Class
