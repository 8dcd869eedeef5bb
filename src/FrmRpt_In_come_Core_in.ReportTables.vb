Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills the report tables for the income-by-core-in report from the definition tables
    ''' In_come_by_Core_in and In_come_by_Core_in_item, pricing them from the per-account balances
    ''' in RPT_Barande. With CheckBox5 cleared it runs the whole chain: item amounts, rollup to one
    ''' row per header, group and Cal rows, then plan amounts from AP_Budget. With CheckBox5 ticked
    ''' it stops after the item amounts. Each step reads tables that the step before wrote, so the
    ''' order of the statements matters throughout.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim Sql As String
        ' Format gives the year of the picked date as four-digit text, which is converted to
        ' Integer on assignment. The From and To years are taken separately.
        Dim yy1 As Integer = Format(dpFromDate.Value, "yyyy")
        Dim yy2 As Integer = Format(dpToDate.Value, "yyyy")

        yy1 = yy1 - 1
        yy2 = yy2 - 1

        ' A cleared CheckBox5 selects the full build with rollups and plan figures. The Else
        ' branch rebuilds only the item amounts.
        If CheckBox5.Checked = False Then

            ' Both report tables are emptied before the copies below, so a run never mixes rows
            ' from an earlier run.
            Sql = "    delete RPT_In_come_by_Core_in "
            MDConnection.Conn.Execute(Sql)
            Sql = "    delete RPT_In_come_by_Core_in_item "
            MDConnection.Conn.Execute(Sql)
            ' Header rows are copied with their names and grp marker only. amt, open_amt, Total
            ' and the plan columns start unset and are filled by the updates further down.
            Sql = " insert into  RPT_In_come_by_Core_in (SF_id,SF_nm,SF_nm_E,grp)      SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_in   "
            MDConnection.Conn.Execute(Sql)
            Sql = "    delete RPT_In_come_by_Core_in_item "
            MDConnection.Conn.Execute(Sql)
            ' Every copied item gets lck 0. This marks it as a detail row to be dropped once the
            ' summary rows with lck 1 have been added.
            Sql = " insert into  RPT_In_come_by_Core_in_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_in_item   "

            MDConnection.Conn.Execute(Sql)

            ' Barrance has to run here, after the items exist and before the updates below,
            ' because each of those updates joins RPT_Barande on ac_code. An item whose account
            ' has no RPT_Barande row keeps whatever the insert left in Total_amt and Total_amt2.
            Barrance()

            ' Items with List_id 0 take a closing balance, and items with List_id 1 take the
            ' period movement. chk picks the debit side, the credit side, or a net of the two.
            ' Example: closing dr 150 and cr 0 give 150 for chk 'DR', 0 for 'CR' and -150 for
            ' 'CR-DR'.
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR' and RPT_In_come_by_Core_in_item.List_id=0   "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR' and RPT_In_come_by_Core_in_item.List_id=0   "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=0 "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=0    "
            MDConnection.Conn.Execute(Sql)
            ' The List_id 1 updates use the period amounts without the opening. Example: period dr
            ' 100 and cr 250 give -150 for 'DR-CR' and 150 for 'CR-DR'.
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(Sql)

            ' Total_amt2 carries the opening balance. Unlike Total_amt, it is set whatever the
            ' List_id, using the same chk rule.
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR'    "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR'    "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(Sql)


            ' One summary row per SF_id, kong and phk is added with lck 1, and the next statement
            ' drops every detail row. Example: detail rows of 100 and 50 under one SF_id with the
            ' same kong and phk become a single row of 150. SUM skips NULLs, so unpriced items add
            ' nothing. The summary rows have no AC_code or chk.
            Sql = " insert into  RPT_In_come_by_Core_in_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Core_in_item  group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(Sql)
            Sql = "delete RPT_In_come_by_Core_in_item where lck=0"
            MDConnection.Conn.Execute(Sql)

            ' The correlated subquery adds up the remaining summary rows of each header. A header
            ' with no item rows gets NULL.
            Sql = "  update RPT_In_come_by_Core_in set amt=(select sum(RPT_In_come_by_Core_in_item.Total_amt)  from RPT_In_come_by_Core_in_item  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item.SF_id)   "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in set open_amt=(select sum(RPT_In_come_by_Core_in_item.Total_amt2)  from RPT_In_come_by_Core_in_item  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item.SF_id)   "
            MDConnection.Conn.Execute(Sql)
            ' Adding a NULL gives NULL, so Total stays NULL for a header whose amt or open_amt is
            ' NULL.
            Sql = "  update RPT_In_come_by_Core_in set Total=amt+open_amt  "
            MDConnection.Conn.Execute(Sql)
            ' Headers are grouped by the first two characters of sf_id. Each group's sums land in
            ' a row whose sf_id is that two-character prefix.
            Sql = "  delete RPT_In_come_by_detail_Grp "
            MDConnection.Conn.Execute(Sql)
            ' Example: headers '0101' with amt 100 and '0102' with amt 40 give group '01' with amt
            ' 140. The sums take in every header with the prefix, including the Grp row itself.
            Sql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)       select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_Core_in group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(Sql)
            ' Only headers marked Grp='Grp' receive the group figures, which replace their own
            ' item-based amounts.
            Sql = "  update RPT_In_come_by_Core_in set Total =RPT_In_come_by_detail_Grp .Total from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set amt =RPT_In_come_by_detail_Grp .amt from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set open_amt =RPT_In_come_by_detail_Grp .open_amt from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(Sql)

            ' The Cal table derives one difference row. Header '01' supplies amt1 and open_amt1,
            ' and header '02' supplies amt2 and open_amt2. If those headers are Grp rows, they
            ' already hold their group totals from the updates above.
            Sql = "  delete RPT_In_come_by_detail_Cal "
            MDConnection.Conn.Execute(Sql)
            Sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_in where  sf_id='01' "
            MDConnection.Conn.Execute(Sql)
            Sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_in where  sf_id='02' "
            MDConnection.Conn.Execute(Sql)
            ' An aggregate without GROUP BY yields one row even when nothing matched, so row '03'
            ' is always added. Its sums are NULL when '01' or '02' is missing.
            Sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)       select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            MDConnection.Conn.Execute(Sql)
            ' Once the lck 0 inputs are gone, only row '03' is left, and the next updates give it
            ' amt = amt1 - amt2. Example: amt1 1000 and amt2 600 give amt 400. A NULL on either
            ' side gives NULL.
            Sql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(Sql)

            ' LEFT of '03' is '03', so the difference goes to headers whose sf_id starts with '03'
            ' and that are marked Grp='Cal'.
            Sql = "  update RPT_In_come_by_Core_in set Total =RPT_In_come_by_detail_Cal .Total from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(Sql)

            'PLAN
            Sql = " update  RPT_In_come_by_Core_in set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            ' The plan columns are reset to zero in the report headers. The next statement also
            ' resets them in the definition table In_come_by_Core_in_Item, which holds the plan
            ' figures between the steps below. Items with no budget rows keep these zeros.
            MDConnection.Conn.Execute(Sql)
            Sql = " update  In_come_by_Core_in_Item set  amt_plan_this_year=0 ,      amt_plan_year1=0 ,  amt_plan_year2=0 ,    amt_plan_year3=0   "
            MDConnection.Conn.Execute(Sql)
            ' RPT_In_come_by_Core_in_Item_ac stages budget sums per account, one column per year.
            ' amt1 is for the from date's year, and amt2 to amt4 are for the years typed in txty1
            ' to txty3.
            Sql = "  delete  RPT_In_come_by_Core_in_Item_ac "
            MDConnection.Conn.Execute(Sql)

            ' Only the row count of this probe is used, and it decides whether the insert runs.
            ' The AllUser filter strings are pasted straight after the condition, so each must be
            ' empty or begin with its own connective.
            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Each budget year adds one row per ac_code with lck 0. The row fills only its own
                ' amount column and leaves the others NULL.
                Sql = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(Sql)

            End If

            ' Single quotes typed in the year box are doubled so they stay inside the SQL string
            ' literal.
            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty1.Text, "'", "''") & "' " & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                Sql = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Replace(txty1.Text, "'", "''") & "'" & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(Sql)
            End If

            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty2.Text, "'", "''") & "' " & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                Sql = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Replace(txty2.Text, "'", "''") & "'" & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(Sql)
            End If


            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty3.Text, "'", "''") & "' " & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                Sql = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt4,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Replace(txty3.Text, "'", "''") & "'" & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(Sql)
            End If


            ' The staging rows are merged into one lck 1 row per account, and the lck 0 rows are
            ' then dropped. Example: a row with amt1 500 and a row with amt2 300 for one ac_code
            ' become a single row holding both. The amt_dr, amt_cr, DR_CR and CR_DR sums are NULL,
            ' since no step here fills them.
            Sql = " insert into  RPT_In_come_by_Core_in_Item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2, amt3, amt4, lck)      SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1    from   RPT_In_come_by_Core_in_Item_ac group by AC_code   "
            MDConnection.Conn.Execute(Sql)
            Sql = "delete RPT_In_come_by_Core_in_Item_ac where lck=0"
            MDConnection.Conn.Execute(Sql)

            ' Plan amounts are written onto the definition items by ac_code. Items that share an
            ' account each get the full account amount.
            Sql = "  update In_come_by_Core_in_Item set amt_plan_this_year=RPT_In_come_by_Core_in_Item_ac.amt1 from RPT_In_come_by_Core_in_Item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_Item_ac.ac_code      "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update In_come_by_Core_in_Item set amt_plan_year1=RPT_In_come_by_Core_in_Item_ac.amt2 from RPT_In_come_by_Core_in_Item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_Item_ac.ac_code      "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update In_come_by_Core_in_Item set amt_plan_year2=RPT_In_come_by_Core_in_Item_ac.amt3 from RPT_In_come_by_Core_in_Item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_Item_ac.ac_code      "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update In_come_by_Core_in_Item set amt_plan_year3=RPT_In_come_by_Core_in_Item_ac.amt4 from RPT_In_come_by_Core_in_Item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_Item_ac.ac_code      "
            MDConnection.Conn.Execute(Sql)

            ' The same detail-then-summary pattern builds one row per sf_id in
            ' RPT_In_come_by_Core_in_Item1, with K_id holding the sf_id.
            Sql = " delete RPT_In_come_by_Core_in_Item1  "
            MDConnection.Conn.Execute(Sql)

            Sql = " insert into  RPT_In_come_by_Core_in_Item1 ( K_id, AC_code, AC_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,    lck)      SELECT   sf_id, AC_code, sf_iten_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,   0 from   In_come_by_Core_in_Item  "
            MDConnection.Conn.Execute(Sql)

            Sql = " insert into  RPT_In_come_by_Core_in_Item1 ( K_id,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   lck)      SELECT   sf_id, sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2),  sum(amt_plan_year3),  1 from   In_come_by_Core_in_Item group by sf_id   "
            MDConnection.Conn.Execute(Sql)
            Sql = "delete RPT_In_come_by_Core_in_Item1 where lck=0"
            MDConnection.Conn.Execute(Sql)


            ' Headers take their plan totals by matching SF_id to K_id. A header with no items
            ' finds no match and keeps the zero set earlier.
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_this_year=RPT_In_come_by_Core_in_Item1.amt_plan_this_year   from RPT_In_come_by_Core_in_Item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_Item1.k_id     "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year1=RPT_In_come_by_Core_in_Item1.amt_plan_year1   from RPT_In_come_by_Core_in_Item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_Item1.k_id     "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year2=RPT_In_come_by_Core_in_Item1.amt_plan_year2   from RPT_In_come_by_Core_in_Item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_Item1.k_id     "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year3=RPT_In_come_by_Core_in_Item1.amt_plan_year3  from RPT_In_come_by_Core_in_Item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_Item1.k_id     "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in set amt_plan_this_year=0 where amt_plan_this_year is null   update RPT_In_come_by_Core_in set amt_plan_year1=0 where amt_plan_year1 is null   update RPT_In_come_by_Core_in set amt_plan_year2=0 where amt_plan_year2 is null    update RPT_In_come_by_Core_in set amt_plan_year3=0 where amt_plan_year3 is null"
            ' The batch turns any NULL plan column into zero before the group and Cal sums below
            ' read them.
            MDConnection.Conn.Execute(Sql)


            Sql = "  delete RPT_In_come_by_detail_Grp "
            ' The group table is emptied and refilled with plan sums only. The actual amounts were
            ' already copied into the headers, so they are not lost. Plan group rows follow the
            ' same two-character prefix rule as the actual amounts.
            MDConnection.Conn.Execute(Sql)
            Sql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3)       select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3)  from RPT_In_come_by_Core_in group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1 from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2 from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3 from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(Sql)

            Sql = "  delete RPT_In_come_by_Core_in_Cal "
            ' The plan difference mirrors the Cal step for actual amounts. Header '01' fills the
            ' _1 columns and header '02' fills the _2 columns.
            MDConnection.Conn.Execute(Sql)
            Sql = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck)       select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_in where  sf_id='01' "
            MDConnection.Conn.Execute(Sql)
            Sql = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)       select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_in where  sf_id='02' "
            MDConnection.Conn.Execute(Sql)

            ' ISNULL turns a missing '01' or '02' into zero, so unlike the actual-amount
            ' difference, this row does not come out NULL when a source header is absent. Example:
            ' a this-year plan of 800 from '01' and 300 from '02' gives 500.
            Sql = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)       select '03' ,isnull(sum(amt_plan_this_yea_1),0),isnull(sum(amt_plan_year1_1),0), isnull(sum(amt_plan_year2_1),0) , isnull(sum(amt_plan_year3_1),0),isnull(sum(amt_plan_this_yea_2),0),isnull(sum(amt_plan_year1_2),0), isnull(sum(amt_plan_year2_2),0) , isnull(sum(amt_plan_year3_2),0) ,1  from RPT_In_come_by_Core_in_Cal    "
            MDConnection.Conn.Execute(Sql)
            Sql = "  delete RPT_In_come_by_Core_in_Cal where lck=0 "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            MDConnection.Conn.Execute(Sql)

            ' As for the actual amounts, only headers marked Grp='Cal' whose sf_id starts with
            ' '03' receive the plan differences.
            Sql = "  update RPT_In_come_by_Core_in set amt_plan_this_year =RPT_In_come_by_Core_in_Cal .amt_plan_this_year from RPT_In_come_by_Core_in_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year1 =RPT_In_come_by_Core_in_Cal .amt_plan_year1 from RPT_In_come_by_Core_in_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year2 =RPT_In_come_by_Core_in_Cal .amt_plan_year2 from RPT_In_come_by_Core_in_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in set amt_plan_year3 =RPT_In_come_by_Core_in_Cal .amt_plan_year3 from RPT_In_come_by_Core_in_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(Sql)
        Else

            'Delete Table 
            Sql = "    delete RPT_In_come_by_Core_in "
            ' With CheckBox5 ticked, the same copy and pricing steps run, but no rollup follows.
            ' The item rows stay as per-account details with lck 0, and the header amounts and
            ' plan columns are left unset.
            MDConnection.Conn.Execute(Sql)
            Sql = "    delete RPT_In_come_by_Core_in_item "
            MDConnection.Conn.Execute(Sql)

            Sql = " insert into  RPT_In_come_by_Core_in (SF_id,SF_nm,SF_nm_E,grp)      SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_in   "

            MDConnection.Conn.Execute(Sql)

            Sql = "    delete RPT_In_come_by_Core_in_item "
            MDConnection.Conn.Execute(Sql)

            Sql = " insert into  RPT_In_come_by_Core_in_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_in_item   "

            MDConnection.Conn.Execute(Sql)

            ' As in the other branch, Barrance must fill RPT_Barande before the pricing updates
            ' read it.
            Barrance()

            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR' and RPT_In_come_by_Core_in_item.List_id=0   "
            MDConnection.Conn.Execute(Sql)

            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR' and RPT_In_come_by_Core_in_item.List_id=0   "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=0 "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=0    "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(Sql)

            ' Opening balances go to Total_amt2 for every List_id here as well.
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR'    "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR'    "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(Sql)
            Sql = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(Sql)

        End If
    End Sub


End Class
