' Builds the income report's working tables in the database by sending a fixed chain of SQL
' statements through MDConnection.Conn, all from the one method SUM_Group. Each run empties the
' RPT_ tables, refills them from In_come_by_Core_out and its item table, then prices each item
' from the balances in RPT_Barande, which Barrance_Group prepares. When CheckBox5 is unchecked,
' the item amounts are rolled up per SF_id, then into two-character prefix groups for 'Grp' rows
' and into a '01' minus '02' result for 'Cal' rows. The same roll-up is then repeated for four
' plan columns taken from AP_Budget, and those plan figures are written back into the source item
' table. Each step reads tables filled by earlier steps, so the order matters; summary rows are
' marked lck=1 so that the lck=0 detail rows can be deleted after each grouping.
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form
    Private Sub SUM_Group()
        Dim sql1 As String
        Dim yy1 As Integer
        Dim yy2 As Integer
        yy1 = Format(dpFromDate.Value, "yyyy")
        yy2 = Format(dpToDate.Value, "yyyy")
        yy1 = yy1 - 1
        yy2 = yy2 - 1

        ' Unchecked runs the full pipeline. Checked runs only the first stage, which fills item
        ' Total_amt and Total_amt2 and then stops, leaving the header rows with names only and the
        ' items unsummarised.
        If CheckBox5.Checked = False Then
            ' Both RPT tables are emptied before they are refilled, so each run starts from the
            ' current source tables and nothing from an earlier run survives.
            sql1 = "    delete RPT_In_come_by_Core_out "
            MDConnection.Conn.Execute(sql1)

            sql1 = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(sql1)
            ' Copies every header row with its grp marker; later steps look for the grp values
            ' 'Grp' and 'Cal' to decide which rows get group or computed figures instead of their
            ' own item sums.
            sql1 = " insert into  RPT_In_come_by_Core_out (SF_id,SF_nm,SF_nm_E,grp) " & _
                     "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_out   "
            MDConnection.Conn.Execute(sql1)
            sql1 = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(sql1)
            ' Items start with lck=0 and no amounts; Total_amt and Total_amt2 stay NULL until a
            ' matching update below sets them.
            sql1 = " insert into  RPT_In_come_by_Core_out_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                  "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_out_item   "
            MDConnection.Conn.Execute(sql1)
            ' The updates that follow join RPT_Barande on ac_code, so this call has to run after
            ' the items are copied and before any amount is set.
            Barrance_Group()
            ' With List_id=0 an item takes the closing balance, and chk picks the side. For
            ' close_amt_dr 500 and close_amt_cr 200, 'DR' gives 500, 'CR' gives 200, 'DR-CR' gives
            ' 300 and 'CR-DR' gives -300. Items whose chk or List_id matches none of these cases,
            ' or whose ac_code is absent from RPT_Barande, keep Total_amt NULL.
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=0 "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=0    "
            MDConnection.Conn.Execute(sql1)
            ' With List_id=1 the same four chk cases read amt_dr and amt_cr instead of the closing
            ' balances, so the list choice decides which RPT_Barande figures the item reports.
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(sql1)


            ' Total_amt2 takes the opening balance by the same chk rules but ignores List_id, so
            ' every matched item gets one whatever its list.
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'    "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'    "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(sql1)

            ' Makes one summary row per SF_id, kong and phk with lck=1. SUM skips NULL amounts,
            ' and a group whose items all stayed NULL sums to NULL.
            sql1 = " insert into  RPT_In_come_by_Core_out_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                   "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Core_out_item  group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(sql1)
            ' Only the lck=1 summary rows remain after this, and their AC_code, chk and List
            ' columns are NULL. The updates below add up the rows of each SF_id, one row for
            ' each kong/phk group.
            sql1 = "delete RPT_In_come_by_Core_out_item where lck=0"
            MDConnection.Conn.Execute(sql1)
            ' This is a correlated subquery, so an SF_id with no remaining item rows gets amt
            ' NULL, not 0. With two groups of 120 and 30 under one SF_id, amt becomes 150.
            sql1 = "  update RPT_In_come_by_Core_out set amt=(select sum(RPT_In_come_by_Core_out_item.Total_amt) " & _
                " from RPT_In_come_by_Core_out_item  where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item.SF_id)   "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out set open_amt=(select sum(RPT_In_come_by_Core_out_item.Total_amt2) " & _
                " from RPT_In_come_by_Core_out_item  where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item.SF_id)   "
            MDConnection.Conn.Execute(sql1)
            ' In SQL, amt+open_amt is NULL when either side is NULL, so a header without items
            ' ends with Total NULL.
            sql1 = "  update RPT_In_come_by_Core_out set Total=amt+open_amt  "

            MDConnection.Conn.Execute(sql1)

            ' Sums by the first two characters of sf_id. Every row with that prefix is counted,
            ' the Grp row included: for '0101' with amt 100, '0102' with amt 50 and an itemless
            ' '01' row, the '01' group amt is 150.
            sql1 = "  delete RPT_In_come_by_detail_Grp "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt) " & _
                 "      select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_Core_out group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(sql1)

            ' Only rows marked Grp take the prefix sums. Total here is the sum of the rows'
            ' Totals, which skips NULL Totals, rather than amt plus open_amt recomputed.
            sql1 = "  update RPT_In_come_by_Core_out set Total =RPT_In_come_by_detail_Grp .Total from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out set amt =RPT_In_come_by_detail_Grp .amt from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update RPT_In_come_by_Core_out set open_amt =RPT_In_come_by_detail_Grp .open_amt from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(sql1)
            ' calculated
            sql1 = "  delete RPT_In_come_by_detail_Cal "
            MDConnection.Conn.Execute(sql1)

            ' Exact sf_id '01' goes to amt1/open_amt1 and '02' goes to amt2/open_amt2. Both read
            ' the values just written, so a Grp row with one of those ids contributes its prefix
            ' totals.
            sql1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                    "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_out where  sf_id='01' "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                    "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_out where  sf_id='02' "
            MDConnection.Conn.Execute(sql1)
            ' An aggregate without GROUP BY always returns one row, so the '03' row exists even
            ' when '01' or '02' is missing. Its sums then come out NULL and are zeroed below.
            sql1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                   "      select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "

            MDConnection.Conn.Execute(sql1)

            ' Leaves only the '03' row, whose amt1 holds the '01' figure and whose amt2 holds the
            ' '02' figure.
            sql1 = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(sql1)
            ' The zeroing has to come before the subtraction, since any NULL operand would make
            ' amt, open_amt and Total NULL.
            sql1 = "  update  RPT_In_come_by_detail_Cal set amt1 =0 where amt1 is null "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update  RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update  RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update  RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null "
            MDConnection.Conn.Execute(sql1)
            ' Example: '01' with amt 1000 and open 200, and '02' with amt 600 and open 50, give
            ' amt 400 and open_amt 150, and then Total 550.
            sql1 = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            MDConnection.Conn.Execute(sql1)


            sql1 = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(sql1)

            ' detail_Cal holds only '03', so only Cal rows whose sf_id starts with '03' are
            ' written; Cal rows with other prefixes keep their own item sums.
            sql1 = "  update RPT_In_come_by_Core_out set Total =RPT_In_come_by_detail_Cal .Total from RPT_In_come_by_detail_Cal  " & _
              " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update RPT_In_come_by_Core_out set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(sql1)
            ' update plan
            sql1 = " update  RPT_In_come_by_Core_out set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            MDConnection.Conn.Execute(sql1)
            sql1 = " update  RPT_In_come_by_Core_out_item set  amt_plan_this_year=0 ," & _
                                                        "      amt_plan_year1=0 ,  amt_plan_year2=0 ,    amt_plan_year3=0   "
            MDConnection.Conn.Execute(sql1)
            sql1 = " update  In_come_by_Core_out_Item set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            MDConnection.Conn.Execute(sql1)

            ' Cleared on every run. If the budget check below finds no rows, nothing is inserted
            ' and the later plan updates match nothing.
            sql1 = "  delete  RPT_In_come_by_Core_out_item_ac "
            MDConnection.Conn.Execute(sql1)
            ' The budget year is the four-digit year of dpFromDate. The AllUser fragments are
            ' pasted into the WHERE clause as they stand, so each must be text that continues that
            ' clause. RSC is filled by LoadRs and is read here only for its RecordCount.
            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Sums AP_Budget.amt per ac_code into amt1 as lck=0 rows, filtered by the donor
                ' and office fragments; shr_Department appears only in the check above.
                sql1 = "     insert into  RPT_In_come_by_Core_out_item_ac (ac_code,amt1,lck) " & _
                      " SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(sql1)
            End If

            ' Collapses the rows into one lck=1 row per AC_code, so each UPDATE...FROM join below
            ' meets a single match per account instead of choosing among several.
            sql1 = " insert into  RPT_In_come_by_Core_out_item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2, amt3, amt4, lck)  " & _
                "    SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1 " & _
                "   from   RPT_In_come_by_Core_out_item_ac group by AC_code   "
            MDConnection.Conn.Execute(sql1)

            sql1 = "delete RPT_In_come_by_Core_out_item_ac where lck=0"
            MDConnection.Conn.Execute(sql1)

            ' These updates write into the source table In_come_by_Core_out_Item, not the RPT
            ' copy, so plan figures stay there between runs. An item whose ac_code has no budget
            ' row this time keeps the 0 set above.
            sql1 = "  update In_come_by_Core_out_Item set amt_plan_this_year=RPT_In_come_by_Core_out_item_ac.amt1 from RPT_In_come_by_Core_out_item_ac  " & _
              " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_item_ac.ac_code      "
            MDConnection.Conn.Execute(sql1)
            ' amt1 to amt4 map in order onto amt_plan_this_year and amt_plan_year1 to
            ' amt_plan_year3. Only amt1 is written by the budget insert in this method.
            sql1 = "  update In_come_by_Core_out_Item set amt_plan_year1=RPT_In_come_by_Core_out_item_ac.amt2 from RPT_In_come_by_Core_out_item_ac  " & _
              " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_item_ac.ac_code      "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update In_come_by_Core_out_Item set amt_plan_year2=RPT_In_come_by_Core_out_item_ac.amt3 from RPT_In_come_by_Core_out_item_ac  " & _
              " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_item_ac.ac_code      "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update In_come_by_Core_out_Item set amt_plan_year3=RPT_In_come_by_Core_out_item_ac.amt4 from RPT_In_come_by_Core_out_item_ac  " & _
              " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_item_ac.ac_code      "
            MDConnection.Conn.Execute(sql1)
            ' item1 is rebuilt from the source items, so it sees the plan values just written
            ' back; K_id carries sf_id.
            sql1 = " delete RPT_In_come_by_Core_out_item1  "
            MDConnection.Conn.Execute(sql1)

            sql1 = " insert into  RPT_In_come_by_Core_out_item1 ( K_id, AC_code, AC_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,    lck) " & _
              "     SELECT   sf_id, AC_code, sf_iten_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,   0 from   In_come_by_Core_out_Item  "
            MDConnection.Conn.Execute(sql1)
            ' The lck=1 per-sf_id sums are what survive the delete below, leaving one row per K_id
            ' for the header updates.
            sql1 = " insert into  RPT_In_come_by_Core_out_item1 ( K_id,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   lck) " & _
           "     SELECT   sf_id, sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2),  sum(amt_plan_year3),  1 from   In_come_by_Core_out_Item group by sf_id   "
            MDConnection.Conn.Execute(sql1)

            sql1 = "delete RPT_In_come_by_Core_out_item1 where lck=0"
            MDConnection.Conn.Execute(sql1)
            ' Matches SF_id to K_id exactly. Headers with no items keep the 0 set at the start of
            ' the plan stage.
            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_this_year=RPT_In_come_by_Core_out_item1.amt_plan_this_year  " & _
               " from RPT_In_come_by_Core_out_item1 " & _
               " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item1.k_id     "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year1=RPT_In_come_by_Core_out_item1.amt_plan_year1  " & _
             " from RPT_In_come_by_Core_out_item1 " & _
             " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item1.k_id     "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year2=RPT_In_come_by_Core_out_item1.amt_plan_year2  " & _
          " from RPT_In_come_by_Core_out_item1 " & _
          " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item1.k_id     "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year3=RPT_In_come_by_Core_out_item1.amt_plan_year3 " & _
         " from RPT_In_come_by_Core_out_item1 " & _
         " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item1.k_id     "
            MDConnection.Conn.Execute(sql1)

            ' Four UPDATE statements run as one batch in a single Execute. A header whose items
            ' all had NULL plan values sums to NULL above and is set back to 0 here.
            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_this_year=0 where amt_plan_this_year is null " & _
                "  update RPT_In_come_by_Core_out set amt_plan_year1=0 where amt_plan_year1 is null " & _
                "  update RPT_In_come_by_Core_out set amt_plan_year2=0 where amt_plan_year2 is null  " & _
                "  update RPT_In_come_by_Core_out set amt_plan_year3=0 where amt_plan_year3 is null"
            MDConnection.Conn.Execute(sql1)


            ' The table is reused: its actual-amount rows were already copied into the Grp
            ' headers, so clearing it now loses nothing that later steps read.
            sql1 = "  delete RPT_In_come_by_detail_Grp "
            MDConnection.Conn.Execute(sql1)
            ' Uses the same prefix grouping as for the actual amounts, now over the four plan
            ' columns; Grp rows are again included in their own prefix sums.
            sql1 = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3) " & _
                 "      select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3)  from RPT_In_come_by_Core_out group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1 from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2 from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3 from RPT_In_come_by_detail_Grp  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(sql1)

            ' calculated PLAN

            sql1 = "  delete RPT_In_come_by_Core_out_Cal "
            MDConnection.Conn.Execute(sql1)

            ' Plan values of sf_id '01' go to the _1 columns and those of '02' go to the _2
            ' columns, mirroring amt1 and amt2 in detail_Cal.
            sql1 = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck) " & _
                    "      select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_out where  sf_id='01' "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck) " & _
                    "      select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_out where  sf_id='02' "
            MDConnection.Conn.Execute(sql1)

            ' As before, one '03' row results even if '01' or '02' is missing, and the lck=0 rows
            ' are removed right after.
            sql1 = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck) " & _
                   "      select '03' ,sum(amt_plan_this_yea_1),sum(amt_plan_year1_1), sum(amt_plan_year2_1) , sum(amt_plan_year3_1),sum(amt_plan_this_yea_2),sum(amt_plan_year1_2), sum(amt_plan_year2_2) , sum(amt_plan_year3_2) ,1  from RPT_In_come_by_Core_out_Cal    "

            MDConnection.Conn.Execute(sql1)

            sql1 = "  delete RPT_In_come_by_Core_out_Cal where lck=0 "
            MDConnection.Conn.Execute(sql1)
            ' All eight source columns are zeroed before the differences below, so a missing '01'
            ' or '02' counts as 0.
            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_this_yea_1 =0 where amt_plan_this_yea_1 is null "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_this_yea_2=0 where amt_plan_this_yea_2 is null "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year2_1=0 where amt_plan_year2_1 is null "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year2_2=0 where amt_plan_year2_2 is null "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year1_1=0 where amt_plan_year1_1 is null "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year1_2=0 where amt_plan_year1_2 is null "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year3_1=0 where amt_plan_year3_1 is null "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year3_2=0 where amt_plan_year3_2 is null "
            MDConnection.Conn.Execute(sql1)

            ' Each plan figure is the '01' value minus the '02' value: a plan of 900 against 400
            ' gives 500.
            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            MDConnection.Conn.Execute(sql1)

            ' Only Cal rows with the '03' prefix are set, the same rule as for the actual amounts.
            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_this_year =RPT_In_come_by_Core_out_Cal .amt_plan_this_year from RPT_In_come_by_Core_out_Cal  " & _
              " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year1 =RPT_In_come_by_Core_out_Cal .amt_plan_year1 from RPT_In_come_by_Core_out_Cal  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year2 =RPT_In_come_by_Core_out_Cal .amt_plan_year2 from RPT_In_come_by_Core_out_Cal  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(sql1)

            sql1 = "  update RPT_In_come_by_Core_out set amt_plan_year3 =RPT_In_come_by_Core_out_Cal .amt_plan_year3 from RPT_In_come_by_Core_out_Cal  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(sql1)

        Else

            ' This branch repeats the first stage exactly: tables are emptied, copied and priced
            ' from RPT_Barande, and then it stops before any summing.
            sql1 = "    delete RPT_In_come_by_Core_out "
            MDConnection.Conn.Execute(sql1)

            sql1 = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(sql1)
            sql1 = " insert into  RPT_In_come_by_Core_out (SF_id,SF_nm,SF_nm_E,grp) " & _
                     "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_out   "
            MDConnection.Conn.Execute(sql1)
            sql1 = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(sql1)
            sql1 = " insert into  RPT_In_come_by_Core_out_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                  "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_out_item   "
            MDConnection.Conn.Execute(sql1)
            Barrance_Group()
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=0 "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=0    "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(sql1)


            ' After this last update the item table still holds one lck=0 row per account with its
            ' own amounts, and the header amount and plan columns are not written.
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'    "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'    "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(sql1)
            sql1 = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
                " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(sql1)
        End If

    End Sub

End Class
