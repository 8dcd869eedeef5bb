' Builds the monthly KPI figures by running a fixed sequence of SQL statements through Conn. It
' first resets KPI_Table and KPI_Table_Item. It then gathers journal debits and credits from
' gen_jn, budget totals from AP_Budget and water quantities from Monthly_water for the dates in
' txty0, dpFromDate, txty2, txty3 and txty4. The results are written back to the items per account
' code and to KPI_Table per K_id. RPT_KPI_Table_item_ac, RPT_KPI_Table_item1 and RPT_KPI_Table_WT
' are scratch tables emptied and refilled on each run, and RPT_KPI_Table_item_ac is reused by
' several stages, so the stages must run in the order written. Partial rows are merged by
' inserting grouped sums flagged lck=1 and then deleting the lck=0 rows.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource

Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

 Private Sub SUM_Month()
        Dim Sql As String
        Dim yy1, yy2, yy3, yy4 As Integer
        yy1 = Format(dpFromDate.Value, "yyyy")
        yy2 = Format(dpToDate.Value, "yyyy")
 
        yy1 = yy1 - 1
        yy2 = yy2 - 1

        ' Nothing runs unless chk_kip is checked. Dates come from text boxes through CDate, which
        ' raises InvalidCastException for text that is not a date; that can happen after the
        ' resets below have already executed, leaving the tables zeroed.
        If chk_kip.Checked = True Then
            ' Every figure is zeroed first, so any row that the later joins never reach, such as a
            ' KPI with no matching data, ends the run at 0 rather than keeping the previous run's
            ' value.
            Sql = " update  KPI_Table set amt=0, amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            Conn.Execute(Sql)
            Sql = " update  KPI_Table_Item set amt=0, amt_m3=0 , amt_plan_this_year=0 , amt_plan_this_year_m3=0 ,     amt_plan_year1=0 , amt_plan_year1_m3=0 , amt_plan_year2=0 , amt_plan_year2_m3=0 ,   amt_plan_year3=0 , amt_plan_year3_m3=0   "
            Conn.Execute(Sql)
            ' This scratch table is emptied here and again before each later stage that reuses it.
            Sql = "  delete  RPT_KPI_Table_item_ac "
            Conn.Execute(Sql)
        
            ' LoadRs serves only as an existence check: the grouped insert runs only when the
            ' txty0 month has journal rows. shr_cuntry, Shr_Donnor and Office_com2 are appended
            ' right after a complete condition, so each must be empty or start with a connector
            ' such as 'and'. Format with "MM" gives two-digit text such as '03', which SQL Server
            ' converts to compare with the integer from month().
            LoadRs("SELECT ac_code  FROM gen_jn  where  month(date_work) ='" & Format(CDate(txty0.Text), "MM") & "' and " & _
               "  year(date_work)='" & Format(CDate(txty0.Text), "yyyy") & "'  " & _
              shr_cuntry & "   " & Shr_Donnor & _
              "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Adds one lck=0 row per account with that month's debit and credit totals; every
                ' other amount column stays null in these rows.
                Sql = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt_dr,amt_cr,lck)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr),0  from  gen_jn  where month(date_work) ='" & Format(CDate(txty0.Text), "MM") & "' and " & _
                "  year(date_work)='" & Format(CDate(txty0.Text), "yyyy") & "'   " & _
                shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(Sql)
            End If

            ' These two run only over the txty0 rows present at this point, e.g. debit 1,000 and
            ' credit 200 give DR_CR 800 and CR_DR -800. Rows inserted later keep both columns
            ' null.
            Sql = " update  RPT_KPI_Table_item_ac set DR_CR=amt_dr-amt_cr   "
            Conn.Execute(Sql)
            Sql = " update  RPT_KPI_Table_item_ac set CR_DR=amt_cr-amt_dr   "
            Conn.Execute(Sql)
            ' Same check and grouped insert for the month of dpFromDate, filling the amt1_ columns
            ' instead.
            LoadRs("SELECT ac_code  FROM gen_jn  where month(date_work)='" & Format(dpFromDate.Value, "MM") & "' and " & _
                " year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_cuntry & "   " & _
                Shr_Donnor & "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                Sql = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt1_dr,amt1_cr,lck)  SELECT   ac_code,SUM (amt_dr),SUM (amt_cr),0  from  gen_jn  where   month(date_work)='" & Format(dpFromDate.Value, "MM") & "' and " & _
                " year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(Sql)
                ' Runs over every row, but the txty0 rows have null amt1_dr and amt1_cr, so their
                ' amt1_ differences come out null.
                Sql = " update  RPT_KPI_Table_item_ac set amt1_DR_CR=amt1_dr-amt1_cr   "
                Conn.Execute(Sql)
                Sql = " update  RPT_KPI_Table_item_ac set amt1_CR_DR=amt1_cr-amt1_dr   "
                Conn.Execute(Sql)

            End If
            ' AP_Budget totals are matched on the year alone, with no month condition; each block
            ' of this kind fills one of amt1 to amt4 in its own lck=0 rows.
            LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Format(CDate(txty2.Text), "yyyy") & "'  " & _
               shr_Department & "   " & Shr_Donnor & _
              "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                Sql = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Format(CDate(txty2.Text), "yyyy") & "' " & _
                Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(Sql)
            End If
            LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Format(CDate(txty2.Text), "yyyy") & "'  " & _
          shr_Department & "   " & Shr_Donnor & _
         "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                Sql = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Format(CDate(txty2.Text), "yyyy") & "' " & _
                Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(Sql)
            End If
            ' amt3 and amt4 take the budget totals for the years in txty3 and txty4.
            LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Format(CDate(txty3.Text), "yyyy") & "'  " & _
         shr_Department & "   " & Shr_Donnor & _
        "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                Sql = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt3,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Format(CDate(txty3.Text), "yyyy") & "' " & _
                Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(Sql)
            End If
            LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
         shr_Department & "   " & Shr_Donnor & _
        "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                Sql = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt4,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Format(CDate(txty4.Text), "yyyy") & "' " & _
                Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(Sql)
            End If
            ' Merges the partial rows into one lck=1 row per account, and the delete below drops
            ' the partials. SUM ignores nulls, so a row for account 5101 with amt_dr 1,000 and
            ' another with amt1_dr 900 become one row carrying both values. A column that is null
            ' in every partial stays null.
            Sql = " insert into  RPT_KPI_Table_item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1_dr, amt1_cr, amt1_DR_CR, amt1_CR_DR, amt1, amt2, amt3, amt4, lck) " & _
                     "     SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1_dr), sum(amt1_cr), sum(amt1_DR_CR), sum(amt1_CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1 " & _
                  "   from   RPT_KPI_Table_item_ac group by AC_code   "
            Conn.Execute(Sql)
            Sql = "delete RPT_KPI_Table_item_ac where lck=0"
            Conn.Execute(Sql)
            ' Each item takes the figure named by its chk value: 'DR', 'CR', 'DR-CR' or 'CR-DR'.
            ' Items with any other chk, or whose ac_code has no row here, keep the 0 from the
            ' reset. An account that has only budget rows carries null journal columns, so its
            ' matching item's amt is set to null rather than 0.
            Sql = "  update KPI_Table_Item set amt=RPT_KPI_Table_item_ac.amt_dr from RPT_KPI_Table_item_ac " & _
                  "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='DR'    "
            Conn.Execute(Sql)
            Sql = "  update KPI_Table_Item set amt=RPT_KPI_Table_item_ac.amt_cr from RPT_KPI_Table_item_ac " & _
          "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='CR'    "
            Conn.Execute(Sql)
            Sql = "  update KPI_Table_Item set amt=RPT_KPI_Table_item_ac.DR_CR from RPT_KPI_Table_item_ac " & _
          "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='DR-CR'    "
            Conn.Execute(Sql)
            Sql = "  update KPI_Table_Item set amt=RPT_KPI_Table_item_ac.CR_DR from RPT_KPI_Table_item_ac " & _
          "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='CR-DR'    "
            Conn.Execute(Sql)

            ' Applies the same chk selection to the dpFromDate month totals and writes them to
            ' amt_plan_this_year.
            Sql = "  update KPI_Table_Item set amt_plan_this_year=RPT_KPI_Table_item_ac.amt1_dr from RPT_KPI_Table_item_ac " & _
                  "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='DR'    "
            Conn.Execute(Sql)
            Sql = "  update KPI_Table_Item set amt_plan_this_year=RPT_KPI_Table_item_ac.amt1_cr from RPT_KPI_Table_item_ac " & _
          "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='CR'    "
            Conn.Execute(Sql)
            Sql = "  update KPI_Table_Item set amt_plan_this_year=RPT_KPI_Table_item_ac.amt1_DR_CR from RPT_KPI_Table_item_ac " & _
          "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='DR-CR'    "
            Conn.Execute(Sql)
            Sql = "  update KPI_Table_Item set amt_plan_this_year=RPT_KPI_Table_item_ac.amt1_CR_DR from RPT_KPI_Table_item_ac " & _
          "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='CR-DR'    "
            Conn.Execute(Sql)
            '----------------------------------------------------------------------------------
            Sql = "  update KPI_Table_Item set amt_plan_year1=RPT_KPI_Table_item_ac.amt2 from RPT_KPI_Table_item_ac " & _
                  "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code      "
            ' The three later-year plan columns copy amt2, amt3 and amt4 directly for every
            ' matching item, whatever its chk value.
            Conn.Execute(Sql)
            Sql = "  update KPI_Table_Item set amt_plan_year2=RPT_KPI_Table_item_ac.amt3 from RPT_KPI_Table_item_ac " & _
          "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code      "
            Conn.Execute(Sql)
            Sql = "  update KPI_Table_Item set amt_plan_year3=RPT_KPI_Table_item_ac.amt4 from RPT_KPI_Table_item_ac " & _
          "  where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code      "
            Conn.Execute(Sql)

            Sql = " delete RPT_KPI_Table_item1  "
            Conn.Execute(Sql)
            ' RPT_KPI_Table_item1 is rebuilt with one row per K_id. This copy of every item as
            ' lck=0 exists only to feed the merge below. The amt_m3 columns copy as 0 because the
            ' reset zeroed them in the items.
            Sql = " insert into  RPT_KPI_Table_item1 ( K_id, AC_code, AC_nm, amt, amt_m3, amt_plan_this_year, amt_plan_this_year_m3, amt_plan_year1, amt_plan_year1_m3, amt_plan_year2, amt_plan_year2_m3, amt_plan_year3,  amt_plan_year3_m3, chk, kong, phk, List, List_id, last_update, last_user, pc_nm, office_id, lck)   " & _
                   "   SELECT   K_id, AC_code, AC_nm, amt, amt_m3, amt_plan_this_year, amt_plan_this_year_m3, amt_plan_year1, amt_plan_year1_m3, amt_plan_year2, amt_plan_year2_m3, amt_plan_year3,  amt_plan_year3_m3, chk, kong, phk, List, List_id, last_update, last_user, pc_nm, office_id,0 from   KPI_Table_Item  "
            Conn.Execute(Sql)
            ' The kept lck=1 rows hold only K_id and the summed amounts. AC_code, AC_nm, chk and
            ' the other text columns stay null in them.
            Sql = " insert into  RPT_KPI_Table_item1 ( K_id, amt, amt_m3, amt_plan_this_year, amt_plan_this_year_m3, amt_plan_year1, amt_plan_year1_m3, amt_plan_year2, amt_plan_year2_m3, amt_plan_year3,  amt_plan_year3_m3, lck)   " & _
                   "   SELECT   K_id,  sum(amt), sum(amt_m3), sum(amt_plan_this_year), sum(amt_plan_this_year_m3), sum(amt_plan_year1), sum(amt_plan_year1_m3), sum(amt_plan_year2), sum(amt_plan_year2_m3), sum(amt_plan_year3),  sum(amt_plan_year3_m3),1 from   KPI_Table_Item group by K_id   "
            Conn.Execute(Sql)
            Sql = "delete RPT_KPI_Table_item1 where lck=0"
            Conn.Execute(Sql)

            Sql = "delete RPT_KPI_Table_WT  "
            Conn.Execute(Sql)
          
                ' RPT_KPI_Table_WT is rebuilt as a single row with K_id 1. Each insert fills one
                ' quantity and puts literal zeros in the rest: actual Qty_Pay for the txty0 month,
                ' then Qty_Pay_plan for the dpFromDate, txty2, txty3 and txty4 months. These
                ' queries carry no country, donor or office filter.
                Sql = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)   " & _
             "    select 1,SUM(Qty_Pay),0,0,0,0,0 from Monthly_water where month(DT_Month) ='" & Format(CDate(txty0.Text), "MM") & "' and " & _
                     "  year(DT_Month)='" & Format(CDate(txty0.Text), "yyyy") & "'    "
                Conn.Execute(Sql)
                Sql = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)   " & _
          "    select 1,0,SUM(Qty_Pay_plan),0,0,0,0 from Monthly_water where month(DT_Month )='" & Format(dpFromDate.Value, "MM") & "'  and  YEAR(DT_Month )='" & Format(dpFromDate.Value, "yyyy") & "'     "
                Conn.Execute(Sql)
                Sql = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)   " & _
          "    select 1,0,0,SUM(Qty_Pay_plan),0,0,0 from Monthly_water where   month(DT_Month) ='" & Format(CDate(txty2.Text), "MM") & "' and " & _
                         "  year(DT_Month)='" & Format(CDate(txty2.Text), "yyyy") & "'    "
                Conn.Execute(Sql)
                Sql = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)   " & _
       "    select 1,0,0,0,SUM(Qty_Pay_plan) ,0,0 from Monthly_water where  month(DT_Month) ='" & Format(CDate(txty3.Text), "MM") & "' and " & _
                      "  year(DT_Month)='" & Format(CDate(txty3.Text), "yyyy") & "'     "
                Conn.Execute(Sql)
                Sql = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)   " & _
      "    select 1,0,0,0,0,SUM(Qty_Pay_plan) ,0  from Monthly_water where  month(DT_Month) ='" & Format(CDate(txty4.Text), "MM") & "' and " & _
                     "  year(DT_Month)='" & Format(CDate(txty4.Text), "yyyy") & "'     "
                Conn.Execute(Sql)
                ' SUM over no matching rows yields null. Setting nulls to 0 here means a month
                ' without water data reads as 0 after the merge below instead of null.
                Sql = "  update RPT_KPI_Table_WT set QTY=0 where QTY is null   update RPT_KPI_Table_WT set QTY1=0 where QTY1 is null   " & _
                      "update RPT_KPI_Table_WT set QTY2=0 where QTY2 is null  " & _
                      "  update RPT_KPI_Table_WT set QTY3=0 where QTY3 is null   update RPT_KPI_Table_WT set QTY4=0 where QTY4 is null"
                Conn.Execute(Sql)


                ' Merges the five partial rows into one lck=1 row whose quantities each come from
                ' a single insert.
                Sql = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck) " & _
                     "      select  K_id, sum(QTY), sum(QTY1), sum(QTY2), sum(QTY3), sum(QTY4),1  from RPT_KPI_Table_WT  group by K_id      "
                Conn.Execute(Sql)
                Sql = "delete RPT_KPI_Table_WT where lck=0"
                Conn.Execute(Sql)

                ' This UPDATE ... FROM has no join condition, so it depends on RPT_KPI_Table_WT
                ' holding exactly one row: K_ids '01' to '05' all receive the same quantities.
                ' Every other K_id keeps the 0 carried over from the zeroed items.
                Sql = "  update RPT_KPI_Table_item1 set amt_m3=RPT_KPI_Table_WT.QTY   from RPT_KPI_Table_WT " & _
        " where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02'  or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04'  or RPT_KPI_Table_item1.k_id='05'    "
                Conn.Execute(Sql)

        Sql = "  update RPT_KPI_Table_item1 set amt_plan_this_year_m3=RPT_KPI_Table_WT.QTY1   from RPT_KPI_Table_WT " & _
" where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02'  or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04'  or RPT_KPI_Table_item1.k_id='05'       "
        Conn.Execute(Sql)

        Sql = "  update RPT_KPI_Table_item1 set amt_plan_year1_m3=RPT_KPI_Table_WT.QTY2   from RPT_KPI_Table_WT " & _
" where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02'   or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04'  or RPT_KPI_Table_item1.k_id='05'      "
        Conn.Execute(Sql)

        Sql = "  update RPT_KPI_Table_item1 set amt_plan_year2_m3=RPT_KPI_Table_WT.QTY3   from RPT_KPI_Table_WT " & _
" where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02'  or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04'  or RPT_KPI_Table_item1.k_id='05'       "
        Conn.Execute(Sql)

        Sql = "  update RPT_KPI_Table_item1 set amt_plan_year3_m3=RPT_KPI_Table_WT.QTY4   from RPT_KPI_Table_WT " & _
" where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02'   or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04'  or RPT_KPI_Table_item1.k_id='05'      "
        Conn.Execute(Sql)

        ' Divides money by water quantity for each K_id, e.g. 1,200,000 / 400,000 = 3. The
        ' amt_m3>0 condition avoids division by zero, leaving the reset 0 in place, and it also
        ' excludes every K_id outside '01' to '05', whose amt_m3 is 0.
        Sql = "  update KPI_Table set amt=RPT_KPI_Table_item1.amt/RPT_KPI_Table_item1.amt_m3  from RPT_KPI_Table_item1 " & _
              " where KPI_Table.k_id= RPT_KPI_Table_item1.k_id  and  RPT_KPI_Table_item1.amt_m3>0   "
        Conn.Execute(Sql)
        ' Applies the same division to the dpFromDate plan money and the matching planned
        ' quantity.
        Sql = "  update KPI_Table set amt_plan_this_year=RPT_KPI_Table_item1.amt_plan_this_year/RPT_KPI_Table_item1.amt_plan_this_year_m3  from RPT_KPI_Table_item1 " & _
              " where KPI_Table.k_id= RPT_KPI_Table_item1.k_id  and  RPT_KPI_Table_item1.amt_plan_this_year_m3>0   "
        Conn.Execute(Sql)

                Sql = " delete RPT_KPI_Table_item_ac   "
        Conn.Execute(Sql)
                ' From here K_ids above '05' get status ratios. K_id is compared as text, so '13'
                ' also qualifies; its own blocks further down later overwrite two of its columns.
                Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
        Conn.Execute(Sql)
        ' Puts the status '0' total (amt1) and the status '1' total (amt2) of each K_id side by
        ' side in one row. A K_id with items of only one status keeps null in the other column,
        ' and no ratio is computed for it.
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
        Conn.Execute(Sql)
        Sql = " delete RPT_KPI_Table_item_ac where  lck=0  "
        Conn.Execute(Sql)
        ' This is the ratio of the status '0' total to the status '1' total per K_id, e.g. 450,000
        ' / 1,500,000 = 0.3. When either total is zero, negative or absent, amt3 is not set here,
        ' and the update below writes 0 into KPI_Table for it.
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        ' Only K_ids present in the scratch table are written, so K_ids up to '05' keep their
        ' money-per-quantity results. A K_id above '05' with no items of either status keeps the
        ' reset 0.
        Sql = " update KPI_Table set amt =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
        Conn.Execute(Sql)

        '----ปีนี้พยากรณ์(03,04)-----
        Sql = " delete RPT_KPI_Table_item_ac   "
        Conn.Execute(Sql)
        ' Computes the same status ratio over amt_plan_this_year.
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_this_year),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_this_year),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
        Conn.Execute(Sql)
        Sql = " delete RPT_KPI_Table_item_ac where  lck=0  "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update KPI_Table set amt_plan_this_year =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
        Conn.Execute(Sql)
        '-----------------------------------------------
        '----ปีหน้าพยากรณ์(05,06)-----
        Sql = " delete RPT_KPI_Table_item_ac   "
        Conn.Execute(Sql)
        ' Computes the same status ratio over amt_plan_year1.
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_year1),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_year1),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
        Conn.Execute(Sql)
        Sql = " delete RPT_KPI_Table_item_ac where  lck=0  "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update KPI_Table set amt_plan_year1 =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
        Conn.Execute(Sql)
        '----------------------------------
        Sql = " delete RPT_KPI_Table_item_ac   "
        Conn.Execute(Sql)
        ' Computes the same status ratio over amt_plan_year2.
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_year2),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_year2),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
        Conn.Execute(Sql)
        Sql = " delete RPT_KPI_Table_item_ac where  lck=0  "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update KPI_Table set amt_plan_year2 =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
        Conn.Execute(Sql)
        '-------------------------------------
        Sql = " delete RPT_KPI_Table_item_ac   "
        Conn.Execute(Sql)
        ' Computes the same status ratio over amt_plan_year3.
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_year3),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_year3),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
        Conn.Execute(Sql)
        Sql = " delete RPT_KPI_Table_item_ac where  lck=0  "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
        Conn.Execute(Sql)
        Sql = " update KPI_Table set amt_plan_year3 =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
        Conn.Execute(Sql)
        '-----------------------------------
        Sql = " delete RPT_KPI_Table_item_ac   "
        Conn.Execute(Sql)
        ' Covers K_id '13' alone. The value written below replaces the ratio stored in its
        ' KPI_Table.amt by the blocks above.
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt),0 from  KPI_Table_Item where  K_id ='13' and status ='0' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt),0 from  KPI_Table_Item where  K_id ='13' and status ='1' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
        Conn.Execute(Sql)
        Sql = " delete RPT_KPI_Table_item_ac where  lck=0  "
        Conn.Execute(Sql)
        ' The divisor is a flat 30 days whatever the month, e.g. 900,000 / 30 = 30,000. Only the
        ' status '0' total is used. Where it is not positive amt3 is not set, and the update below
        ' writes 0.
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/30  where   amt1>0 "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/30  where   amt1>0 "
        Conn.Execute(Sql)
        Sql = " update KPI_Table set amt =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
        Conn.Execute(Sql)

        Sql = " delete RPT_KPI_Table_item_ac   "
        Conn.Execute(Sql)
        ' Computes the same 30-day figure from amt_plan_this_year for K_id '13'. Its
        ' amt_plan_year1 to year3 keep the status ratios written earlier.
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_this_year),0 from  KPI_Table_Item where  K_id ='13' and status ='0' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_this_year),0 from  KPI_Table_Item where  K_id ='13' and status ='1' group by K_id  "
        Conn.Execute(Sql)
        Sql = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
        Conn.Execute(Sql)
        Sql = " delete RPT_KPI_Table_item_ac where  lck=0  "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/30  where   amt1>0 "
        Conn.Execute(Sql)
        Sql = " update RPT_KPI_Table_item_ac set amt3= amt1/30  where   amt1>0 "
        Conn.Execute(Sql)
        Sql = " update KPI_Table set amt_plan_this_year =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
        Conn.Execute(Sql)


        End If
    End Sub
End Class
