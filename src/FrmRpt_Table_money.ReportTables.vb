' Builds KPI figures for a money report by running a long fixed sequence of SQL statements through
' the shared connection Conn when chk_kip is checked. Journal totals from gen_jn and budget totals
' from AP_Budget are staged per account in RPT_KPI_Table_item_ac. The years come from txty0,
' dpFromDate, txty2, txty3 and txty4. The staged totals are copied onto KPI_Table_Item by ac_code,
' rolled up per K_id through RPT_KPI_Table_item1, and written into KPI_Table. Quantities from
' Monthly_water divide the totals of K_id '01' to '05', later K_ids get a status '0' over status
' '1' ratio, and K_id '13' gets a per-365 figure. Scratch tables are merged with the lck flag:
' staging rows carry 0, one summed row per key is added with 1, and the 0 rows are deleted, so the
' statements must run in the order written.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop


Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Does nothing unless chk_kip is checked. The txty0 year feeds the actual amounts and the
    ''' dpFromDate year feeds the this-year plan columns. The txty2, txty3 and txty4 years feed plan
    ''' years 1, 2 and 3.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim x, SQL As String

        Dim x0, x1, x2, x3 As Integer


        x0 = CInt(Format(dpFromDate.Value, "yyyy"))
        x1 = CInt(Format(dpToDate.Value, "yyyy"))

        x0 = x0 - 1
        x1 = x1 - 1

        If chk_kip.Checked = True Then


            ' Every amount column is zeroed first, so KPI rows and items that match no data in
            ' this run show 0 instead of figures left from an earlier run.
            x = " update  KPI_Table set amt=0, amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "

            Conn.Execute(x)


            x = " update  KPI_Table_Item set amt=0, amt_m3=0 , amt_plan_this_year=0 , amt_plan_this_year_m3=0 , " & _
                "    amt_plan_year1=0 , amt_plan_year1_m3=0 , amt_plan_year2=0 , amt_plan_year2_m3=0 , " & _
                "  amt_plan_year3=0 , amt_plan_year3_m3=0   "

            Conn.Execute(x)

            ' The scratch table must start empty, because the lck merge below sums every row in it
            ' per ac_code.
            x = "  delete  RPT_KPI_Table_item_ac "
            Conn.Execute(x)

            ' This query is only an existence check: RSC's rows are not read, and its RecordCount
            ' decides whether the grouped insert runs. shr_cuntry, Shr_Donnor and Office_com2 are
            ' appended as-is after the year test, so each must be empty or begin with its own
            ' connecting operator. Val("2023") gives 2023, but text with no leading digits gives
            ' 0, so the filter becomes year='0' and matches nothing.
            LoadRs("SELECT ac_code " & _
                                " FROM gen_jn  where  year(date_work)='" & Val(txty0.Text) & "' " & shr_cuntry & _
                                "   " & Shr_Donnor & _
                                "     " & Office_com2 & _
                                "   ", RSC)

            If RSC.RecordCount > 0 Then


                ' Adds one staging row per account with lck 0, holding that year's debit and
                ' credit totals. Its other amount columns stay NULL.
                x = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt_dr,amt_cr,lck) " & _
                      " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr),0  from  gen_jn  where year(date_work)='" & Val(txty0.Text) & "'  " & _
                    shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & _
                    "    group by  ac_code   "
                Conn.Execute(x)

            End If


            ' These run before the dpFromDate rows are added, so those later rows keep NULL here.
            ' SUM skips NULL in the merge, so each account's merged DR_CR is its txty0-year net.
            ' Example: amt_dr 500 and amt_cr 200 give DR_CR 300 and CR_DR -300.
            x = " update  RPT_KPI_Table_item_ac set DR_CR=amt_dr-amt_cr   "
            Conn.Execute(x)

            x = " update  RPT_KPI_Table_item_ac set CR_DR=amt_cr-amt_dr   "
            Conn.Execute(x)
            ' This is the same existence check for the dpFromDate year. Format with "yyyy" yields
            ' the four-digit year as text.
            LoadRs("SELECT ac_code " & _
                                  " FROM gen_jn  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_cuntry & _
                                  "   " & Shr_Donnor & _
                                  "     " & Office_com2 & _
                                  "   ", RSC)

            If RSC.RecordCount > 0 Then

                ' These journal totals for the dpFromDate year later become amt_plan_this_year on
                ' KPI_Table_Item.
                x = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt1_dr,amt1_cr,lck) " & _
                    " SELECT   ac_code,SUM (amt_dr),SUM (amt_cr),0  from  gen_jn  where year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                  shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & _
                  "    group by  ac_code   "
                Conn.Execute(x)

                ' These updates cover the whole table, but the txty0 rows have NULL amt1_dr and
                ' amt1_cr. Their results stay NULL and add nothing in the merge.
                x = " update  RPT_KPI_Table_item_ac set amt1_DR_CR=amt1_dr-amt1_cr   "
                Conn.Execute(x)

                x = " update  RPT_KPI_Table_item_ac set amt1_CR_DR=amt1_cr-amt1_dr   "
                Conn.Execute(x)
            End If

            ' This checks AP_Budget for the txty2 year, and the check also appends shr_Department.
            ' The insert below repeats the year, Shr_Donnor and Office_com2 filters but not
            ' shr_Department.
            LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Val(txty2.Text) & "' " & shr_Department & _
                                "   " & Shr_Donnor & _
                               "     " & Office_com2 & _
                                "   ", RSC)

            If RSC.RecordCount > 0 Then
                ' Budget sums for the txty2, txty3 and txty4 years go into amt1, amt2 and amt3,
                ' which later become amt_plan_year1, 2 and 3.
                x = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) " & _
                            " SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Val(txty2.Text) & "'" & _
                             Shr_Donnor & "    " & Office_com2 & _
                            "    group by  ac_code   "

                Conn.Execute(x)

            End If


            LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Val(txty3.Text) & "' " & shr_Department & _
                                "   " & Shr_Donnor & _
                               "     " & Office_com2 & _
                                "   ", RSC)

            If RSC.RecordCount > 0 Then

                x = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) " & _
                            " SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Val(txty3.Text) & "'" & _
                              Shr_Donnor & "    " & Office_com2 & _
                            "    group by  ac_code   "

                Conn.Execute(x)

            End If


            LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Val(txty4.Text) & "' " & shr_Department & _
                                "   " & Shr_Donnor & _
                               "     " & Office_com2 & _
                                "   ", RSC)

            If RSC.RecordCount > 0 Then
                x = "     insert into  RPT_KPI_Table_item_ac (ac_code,amt3,lck) " & _
                             " SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Val(txty4.Text) & "'" & _
                              Shr_Donnor & "    " & Office_com2 & _
                             "    group by  ac_code   "

                Conn.Execute(x)

            End If

            ' This is the merge step. The table holds only lck 0 rows at this point, so this adds
            ' one lck 1 row per account with each column summed, and the delete below drops the
            ' staging rows. Example: rows (amt_dr 500, amt1 NULL) and (amt_dr NULL, amt1 800)
            ' merge to (500, 800). A column that is NULL in all of an account's rows stays NULL,
            ' and amt4 is never filled here.
            x = " insert into  RPT_KPI_Table_item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1_dr, amt1_cr, amt1_DR_CR, amt1_CR_DR, amt1, amt2, amt3, amt4, lck)  " & _
             "    SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1_dr), sum(amt1_cr), sum(amt1_DR_CR), sum(amt1_CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1    from   RPT_KPI_Table_item_ac group by AC_code   "
            Conn.Execute(x)


            x = "delete RPT_KPI_Table_item_ac where lck=0"
            Conn.Execute(x)

            ' Each item takes the figure that matches its chk value: DR takes debits, CR takes
            ' credits, and DR-CR and CR-DR take the two nets. Items with any other chk value, or
            ' with an ac_code absent from the merge, keep the 0 set at the start. An account with
            ' no txty0 journal rows has NULL here, and that NULL replaces the 0.
            x = "  update KPI_Table_Item set amt=RPT_KPI_Table_item_ac.amt_dr " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='DR'    "
            Conn.Execute(x)


            x = "  update KPI_Table_Item set amt=RPT_KPI_Table_item_ac.amt_cr " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='CR'    "
            Conn.Execute(x)


            x = "  update KPI_Table_Item set amt=RPT_KPI_Table_item_ac.DR_CR " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='DR-CR'    "
            Conn.Execute(x)


            x = "  update KPI_Table_Item set amt=RPT_KPI_Table_item_ac.CR_DR " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='CR-DR'    "
            Conn.Execute(x)


            ' The same chk mapping fills amt_plan_this_year from the dpFromDate-year journal
            ' totals.
            x = "  update KPI_Table_Item set amt_plan_this_year=RPT_KPI_Table_item_ac.amt1_dr " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='DR'    "
            Conn.Execute(x)


            x = "  update KPI_Table_Item set amt_plan_this_year=RPT_KPI_Table_item_ac.amt1_cr " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='CR'    "
            Conn.Execute(x)


            x = "  update KPI_Table_Item set amt_plan_this_year=RPT_KPI_Table_item_ac.amt1_DR_CR " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='DR-CR'    "
            Conn.Execute(x)


            x = "  update KPI_Table_Item set amt_plan_this_year=RPT_KPI_Table_item_ac.amt1_CR_DR " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code and KPI_Table_Item.chk='CR-DR'    "
            Conn.Execute(x)


            ' Plan years 1 to 3 ignore chk: every item with a matching ac_code takes the budget
            ' sum.
            x = "  update KPI_Table_Item set amt_plan_year1=RPT_KPI_Table_item_ac.amt1 " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code      "
            Conn.Execute(x)


            x = "  update KPI_Table_Item set amt_plan_year2=RPT_KPI_Table_item_ac.amt2 " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code      "
            Conn.Execute(x)


            x = "  update KPI_Table_Item set amt_plan_year3=RPT_KPI_Table_item_ac.amt3 " & _
                "from RPT_KPI_Table_item_ac   where KPI_Table_Item.ac_code= RPT_KPI_Table_item_ac.ac_code      "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item1  "
            Conn.Execute(x)

            ' RPT_KPI_Table_item1 is rebuilt as one total row per K_id. All items are copied with
            ' lck 0, then the per-K_id sums are added with lck 1.
            x = " insert into  RPT_KPI_Table_item1 ( K_id, AC_code, AC_nm, amt, amt_m3, amt_plan_this_year, amt_plan_this_year_m3, amt_plan_year1, amt_plan_year1_m3, amt_plan_year2, amt_plan_year2_m3, amt_plan_year3, " & _
                       " amt_plan_year3_m3, chk, kong, phk, List, List_id, last_update, last_user, pc_nm, office_id, lck)  " & _
                "    SELECT   K_id, AC_code, AC_nm, amt, amt_m3, amt_plan_this_year, amt_plan_this_year_m3, amt_plan_year1, amt_plan_year1_m3, amt_plan_year2, amt_plan_year2_m3, amt_plan_year3, " & _
                       " amt_plan_year3_m3, chk, kong, phk, List, List_id, last_update, last_user, pc_nm, office_id,0 from   KPI_Table_Item  "
            Conn.Execute(x)


            x = " insert into  RPT_KPI_Table_item1 ( K_id, amt, amt_m3, amt_plan_this_year, amt_plan_this_year_m3, amt_plan_year1, amt_plan_year1_m3, amt_plan_year2, amt_plan_year2_m3, amt_plan_year3, " & _
                       " amt_plan_year3_m3, lck)  " & _
                "    SELECT   K_id,  sum(amt), sum(amt_m3), sum(amt_plan_this_year), sum(amt_plan_this_year_m3), sum(amt_plan_year1), sum(amt_plan_year1_m3), sum(amt_plan_year2), sum(amt_plan_year2_m3), sum(amt_plan_year3), " & _
                       " sum(amt_plan_year3_m3),1 from   KPI_Table_Item group by K_id   "
            Conn.Execute(x)


            ' Only the summed rows remain, and their AC_code, chk and other copied text columns
            ' are NULL.
            x = "delete RPT_KPI_Table_item1 where lck=0"
            Conn.Execute(x)

            ' RPT_KPI_Table_WT collects quantities under the single key K_id 1, with one insert
            ' per year, each filling only its own column. These inserts filter Monthly_water by
            ' year alone, without the other filter strings.
            x = "delete RPT_KPI_Table_WT  "
            Conn.Execute(x)

            ' QTY sums Qty_Pay for the txty0 year. QTY1 to QTY4 sum Qty_Pay_plan for the
            ' dpFromDate, txty2, txty3 and txty4 years.
            x = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)  " & _
                  "     select 1,SUM(Qty_Pay),0,0,0,0,0 from Monthly_water where YEAR(DT_Month )='" & Val(txty0.Text) & "'    "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)  " & _
                  "     select 1,0,SUM(Qty_Pay_plan),0,0,0,0 from Monthly_water where YEAR(DT_Month )='" & Format(dpFromDate.Value, "yyyy") & "'     "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)  " & _
                  "     select 1,0,0,SUM(Qty_Pay_plan),0,0,0 from Monthly_water where YEAR(DT_Month )='" & Val(txty2.Text) & "'    "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)  " & _
                  "     select 1,0,0,0,SUM(Qty_Pay_plan) ,0,0 from Monthly_water where YEAR(DT_Month )='" & Val(txty3.Text) & "'    "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)  " & _
                  "     select 1,0,0,0,0,SUM(Qty_Pay_plan) ,0  from Monthly_water where YEAR(DT_Month )='" & Val(txty4.Text) & "'    "
            Conn.Execute(x)


            ' SUM over no matching months returns NULL, so an inserted row can carry NULL in its
            ' one filled column. These five updates, sent as one batch, turn such NULLs into 0
            ' before the merge.
            x = "  update RPT_KPI_Table_WT set QTY=0 where QTY is null " & _
                "  update RPT_KPI_Table_WT set QTY1=0 where QTY1 is null " & _
                "  update RPT_KPI_Table_WT set QTY2=0 where QTY2 is null  " & _
                "  update RPT_KPI_Table_WT set QTY3=0 where QTY3 is null " & _
                "  update RPT_KPI_Table_WT set QTY4=0 where QTY4 is null"
            Conn.Execute(x)


            ' After the merge and delete, exactly one row remains: K_id 1 with all five
            ' quantities.
            x = " insert into  RPT_KPI_Table_WT (K_id, QTY, QTY1, QTY2, QTY3, QTY4, lck)  " & _
                  "     select  K_id, sum(QTY), sum(QTY1), sum(QTY2), sum(QTY3), sum(QTY4),1  from RPT_KPI_Table_WT  group by K_id      "
            Conn.Execute(x)

            x = "delete RPT_KPI_Table_WT where lck=0"
            Conn.Execute(x)

            ' The FROM names RPT_KPI_Table_WT with no join condition. Because that table now has
            ' exactly one row, each of K_id '01' to '05' takes its quantity. Other K_ids keep the
            ' amt_m3 sum from KPI_Table_Item, which was reset to 0 at the start.
            x = "  update RPT_KPI_Table_item1 set amt_m3=RPT_KPI_Table_WT.QTY " & _
                "  from RPT_KPI_Table_WT  where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02' " & _
                " or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04' " & _
                " or RPT_KPI_Table_item1.k_id='05'    "
            Conn.Execute(x)


            x = "  update RPT_KPI_Table_item1 set amt_plan_this_year_m3=RPT_KPI_Table_WT.QTY1 " & _
                "  from RPT_KPI_Table_WT  where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02' " & _
                " or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04' " & _
                " or RPT_KPI_Table_item1.k_id='05'       "
            Conn.Execute(x)


            x = "  update RPT_KPI_Table_item1 set amt_plan_year1_m3=RPT_KPI_Table_WT.QTY2 " & _
                "  from RPT_KPI_Table_WT  where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02'  " & _
                " or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04' " & _
                " or RPT_KPI_Table_item1.k_id='05'      "
            Conn.Execute(x)


            x = "  update RPT_KPI_Table_item1 set amt_plan_year2_m3=RPT_KPI_Table_WT.QTY3 " & _
                "  from RPT_KPI_Table_WT  where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02' " & _
                " or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04' " & _
                " or RPT_KPI_Table_item1.k_id='05'       "
            Conn.Execute(x)


            x = "  update RPT_KPI_Table_item1 set amt_plan_year3_m3=RPT_KPI_Table_WT.QTY4 " & _
                "  from RPT_KPI_Table_WT  where RPT_KPI_Table_item1.k_id='01' or RPT_KPI_Table_item1.k_id='02' " & _
                "  or RPT_KPI_Table_item1.k_id='03'  or RPT_KPI_Table_item1.k_id='04' " & _
                " or RPT_KPI_Table_item1.k_id='05'      "
            Conn.Execute(x)


            ' Each KPI_Table figure is set in two passes. First it takes the K_id total, then,
            ' where the matching quantity is above 0, the total divided by that quantity. Example:
            ' amt 1,200,000 with amt_m3 40,000 gives 30. A quantity of 0, as K_ids outside '01' to
            ' '05' have, leaves the plain total.
            x = "  update KPI_Table set amt=RPT_KPI_Table_item1.amt   from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id     "
            Conn.Execute(x)

            x = "  update KPI_Table set amt=RPT_KPI_Table_item1.amt/RPT_KPI_Table_item1.amt_m3  " & _
                "from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id" & _
                "  and  RPT_KPI_Table_item1.amt_m3>0   "
            Conn.Execute(x)


            ' The same two-pass rule applies to the this-year plan, whose quantity is QTY1.
            x = "  update KPI_Table set amt_plan_this_year=RPT_KPI_Table_item1.amt_plan_this_year " & _
                "  from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id     "
            Conn.Execute(x)

            x = "  update KPI_Table set amt_plan_this_year=RPT_KPI_Table_item1.amt_plan_this_year/RPT_KPI_Table_item1.amt_plan_this_year_m3 " & _
                " from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id" & _
                "  and  RPT_KPI_Table_item1.amt_plan_this_year_m3>0   "
            Conn.Execute(x)

            ' Plan years 1, 2 and 3 follow the same rule with QTY2, QTY3 and QTY4.
            x = "  update KPI_Table set amt_plan_year1=RPT_KPI_Table_item1.amt_plan_year1 " & _
                "  from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id     "
            Conn.Execute(x)
            x = "  update KPI_Table set amt_plan_year1=RPT_KPI_Table_item1.amt_plan_year1/RPT_KPI_Table_item1.amt_plan_year1_m3 " & _
                " from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id" & _
                "  and  RPT_KPI_Table_item1.amt_plan_year1_m3>0   "
            Conn.Execute(x)


            x = "  update KPI_Table set amt_plan_year2=RPT_KPI_Table_item1.amt_plan_year2 " & _
                "  from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id     "
            Conn.Execute(x)

            x = "  update KPI_Table set amt_plan_year2=RPT_KPI_Table_item1.amt_plan_year2/RPT_KPI_Table_item1.amt_plan_year2_m3 " & _
                " from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id" & _
                "  and  RPT_KPI_Table_item1.amt_plan_year2_m3>0   "
            Conn.Execute(x)

            x = "  update KPI_Table set amt_plan_year3=RPT_KPI_Table_item1.amt_plan_year3 " & _
                "  from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id     "
            Conn.Execute(x)

            x = "  update KPI_Table set amt_plan_year3=RPT_KPI_Table_item1.amt_plan_year3/RPT_KPI_Table_item1.amt_plan_year3_m3 " & _
                " from RPT_KPI_Table_item1  where KPI_Table.k_id= RPT_KPI_Table_item1.k_id" & _
                "  and  RPT_KPI_Table_item1.amt_plan_year3_m3>0   "
            Conn.Execute(x)

            ' The scratch table is reused here with ac_code holding a K_id. For each K_id above
            ' '05', compared as strings, amt1 sums the items with status '0' and amt2 the items
            ' with status '1'.
            x = " delete RPT_KPI_Table_item_ac   "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
            Conn.Execute(x)

            ' The lck merge puts both status totals for a K_id onto one row.
            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac where  lck=0  "
            Conn.Execute(x)

            ' The ratio is set only when both totals are positive; otherwise amt3 stays NULL.
            ' Example: a status '0' total of 300 and a status '1' total of 1,200 give 0.25.
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)

            ' ISNULL writes a missing ratio as 0. This overwrites the amt set earlier for each
            ' K_id above '05' that has status '0' or '1' items; other K_ids keep their earlier
            ' value.
            x = " update KPI_Table set amt =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac   "
            Conn.Execute(x)

            ' The scratch table is rebuilt from empty to repeat the status ratio for
            ' amt_plan_this_year.
            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_this_year),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_this_year),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac where  lck=0  "
            Conn.Execute(x)

            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)

            x = " update KPI_Table set amt_plan_this_year =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac   "
            Conn.Execute(x)

            ' The same status ratio is computed for amt_plan_year1.
            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_year1),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_year1),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac where  lck=0  "
            Conn.Execute(x)

            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)

            x = " update KPI_Table set amt_plan_year1 =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac   "
            Conn.Execute(x)

            ' The same status ratio is computed for amt_plan_year2.
            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_year2),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_year2),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac where  lck=0  "
            Conn.Execute(x)

            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)

            x = " update KPI_Table set amt_plan_year2 =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac   "
            Conn.Execute(x)

            ' The same status ratio is computed for amt_plan_year3.
            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_year3),0 from  KPI_Table_Item where  K_id >'05' and status ='0' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_year3),0 from  KPI_Table_Item where  K_id >'05' and status ='1' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac where  lck=0  "
            Conn.Execute(x)

            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/amt2  where amt2>0 and amt1>0 "
            Conn.Execute(x)

            x = " update KPI_Table set amt_plan_year3 =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
            Conn.Execute(x)


            ' K_id '13' is recomputed last and overrides the ratio from the blocks above for amt
            ' and amt_plan_this_year only. Its plan years 1 to 3 keep the status ratio.
            x = " delete RPT_KPI_Table_item_ac   "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt),0 from  KPI_Table_Item where  K_id ='13' and status ='0' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt),0 from  KPI_Table_Item where  K_id ='13' and status ='1' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac where  lck=0  "
            Conn.Execute(x)

            ' Here amt3 is the status '0' total divided by 365, and amt2 is not used. Example:
            ' 73,000 gives 200. A total of 0 or less, or NULL, leaves amt3 NULL, which the update
            ' below writes as 0.
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/365  where   amt1>0 "
            Conn.Execute(x)
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/365  where   amt1>0 "
            Conn.Execute(x)

            x = " update KPI_Table set amt =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac   "
            Conn.Execute(x)

            ' The same per-365 figure is computed from the status '0' this-year plan total.
            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,lck) select K_id ,SUM(amt_plan_this_year),0 from  KPI_Table_Item where  K_id ='13' and status ='0' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt2,lck) select K_id ,SUM(amt_plan_this_year),0 from  KPI_Table_Item where  K_id ='13' and status ='1' group by K_id  "
            Conn.Execute(x)

            x = " insert into  RPT_KPI_Table_item_ac (ac_code,amt1,amt2,lck) select ac_code,sum(amt1),sum(amt2),1 from RPT_KPI_Table_item_ac group by ac_code   "
            Conn.Execute(x)

            x = " delete RPT_KPI_Table_item_ac where  lck=0  "
            Conn.Execute(x)

            x = " update RPT_KPI_Table_item_ac set amt3= amt1/365  where   amt1>0 "
            Conn.Execute(x)
            x = " update RPT_KPI_Table_item_ac set amt3= amt1/365  where   amt1>0 "
            Conn.Execute(x)

            ' Nothing after this clears the scratch tables, so their final rows stay until the
            ' next run deletes them.
            x = " update KPI_Table set amt_plan_this_year =  ISNULL(RPT_KPI_Table_item_ac.amt3,0) from RPT_KPI_Table_item_ac where KPI_Table.k_id=RPT_KPI_Table_item_ac.ac_code "
            Conn.Execute(x)


        End If
    End Sub

End Class
