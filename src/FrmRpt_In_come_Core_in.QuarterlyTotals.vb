' Rebuilds income report tables from a chart of report lines and their account items, filling each
' line with balances, group roll-ups, a computed line and budget plan figures. SUM_Group copies
' In_come_by_Core_in and In_come_by_Core_in_item into RPT_ tables, calls Barrance_Group, then
' fills each item's amounts from RPT_Barande by account code. Most steps insert detail rows with
' lck=0, insert summed rows with lck=1, then delete the lck=0 rows so only totals remain.
' Statements run one at a time on Conn with no transaction here, so each reads what the one before
' wrote. CheckBox5 chooses the full build or a shorter one.
Imports ADODB
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole build in one pass. The year of dpFromDate selects the budget rows read from
    ''' AP_Budget, and the balance columns come from RPT_Barande as it stands after Barrance_Group.
    ''' Every table is emptied with delete before it is refilled, so calling this again replaces the
    ''' earlier results rather than adding to them.
    ''' </summary>
    Private Sub SUM_Group()
        Dim strSQL As String

        Dim y_s, y_f As Integer
        y_s = CInt(Format(dpFromDate.Value, "yyyy"))
        y_f = CInt(Format(dpToDate.Value, "yyyy"))
        y_s = y_s - 1
        y_f = y_f - 1

        ' Unchecked CheckBox5 gives the full build: item amounts, line totals, Grp and Cal
        ' roll-ups and plan figures. Checked, only the first stage runs, in the Else branch.
        If CheckBox5.Checked = False Then

            ' Both RPT tables are cleared before copying, so rows from an earlier run never mix
            ' with this one.
            strSQL = "    delete RPT_In_come_by_Core_in "
            Conn.Execute(strSQL)

            strSQL = "    delete RPT_In_come_by_Core_in_item "
            Conn.Execute(strSQL)

            ' Header lines carry only ids, names and grp at this point; amt, open_amt, Total and
            ' the plan columns are filled by the updates further down.
            strSQL = " insert into  RPT_In_come_by_Core_in (SF_id,SF_nm,SF_nm_E,grp)  " _
            & "    SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_in   "
            Conn.Execute(strSQL)

            strSQL = "    delete RPT_In_come_by_Core_in_item "
            Conn.Execute(strSQL)

            ' Each chart item becomes one working row with lck=0, which marks it as a detail row
            ' to be dropped once the per-line sums are inserted with lck=1.
            strSQL = " insert into  RPT_In_come_by_Core_in_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " _
              & "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_in_item   "
            Conn.Execute(strSQL)

            ' Must come after the item copy and before every update below that joins on
            ' RPT_Barande by ac_code.
            Barrance_Group()


            ' For items with List_id=0, Total_amt takes a closing balance picked by chk: DR takes
            ' close_amt_dr, CR takes close_amt_cr, and DR-CR and CR-DR take the difference in that
            ' order. For example, close_amt_dr 500 and close_amt_cr 200 give 500, 200, 300 or
            ' -300. Items with no RPT_Barande row for their ac_code, or with any other chk value,
            ' are not touched by these four updates.
            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='DR' and RPT_In_come_by_Core_in_item.List_id=0   "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_cr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='CR' and RPT_In_come_by_Core_in_item.List_id=0   "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=0 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=0    "
            Conn.Execute(strSQL)


            ' List_id=1 items use the movement columns amt_dr and amt_cr instead of the closing
            ' balances, with the same chk rules. The four chk cases never overlap, so the order of
            ' these updates does not change the result.
            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            Conn.Execute(strSQL)

            ' Total_amt2 takes the opening balance by the same chk rules for every List_id, so an
            ' item with a List_id other than 0 or 1 gets an opening amount but no Total_amt from
            ' these updates.
            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='DR'    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR'    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='DR-CR'    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR-DR'     "
            Conn.Execute(strSQL)

            ' Collapses items to one lck=1 row per SF_id, kong and phk, summing both amounts. SUM
            ' skips NULLs, so a group whose items were all unmatched sums to NULL. AC_code, chk,
            ' List and List_id are not carried into the summed row.
            strSQL = " insert into  RPT_In_come_by_Core_in_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)  " _
            & "    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Core_in_item " _
            & " group by  SF_id,kong,phk "
            Conn.Execute(strSQL)

            ' Dropping the lck=0 detail rows leaves only the summed rows, and the header updates
            ' below read those.
            strSQL = "delete RPT_In_come_by_Core_in_item where lck=0"
            Conn.Execute(strSQL)


            ' This sums the collapsed rows of each SF_id, one for each kong and phk pair. Lines
            ' with no items keep amt and open_amt NULL.
            strSQL = "  update RPT_In_come_by_Core_in set amt=(select sum(RPT_In_come_by_Core_in_item.Total_amt)  " _
                   & "from RPT_In_come_by_Core_in_item  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item.SF_id)   "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set open_amt=(select sum(RPT_In_come_by_Core_in_item.Total_amt2) " _
                    & " from RPT_In_come_by_Core_in_item  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item.SF_id)   "
            Conn.Execute(strSQL)

            ' Plain addition is used, so a line with a NULL amt or open_amt gets a NULL Total,
            ' which the group sums below then skip.
            strSQL = "  update RPT_In_come_by_Core_in set Total=amt+open_amt  "
            Conn.Execute(strSQL)

            ' RPT_In_come_by_detail_Grp is scratch space. It is emptied here and again before the
            ' plan roll-up.
            strSQL = "  delete RPT_In_come_by_detail_Grp "
            Conn.Execute(strSQL)

            strSQL = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)  " _
                     & "     select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_Core_in group by LEFT(sf_id,2) "
            Conn.Execute(strSQL)

            ' Only lines whose grp is 'Grp' receive their prefix's sums. These three updates copy
            ' Total, amt and open_amt separately, so Total here is the sum of the Totals and is
            ' not recomputed from amt plus open_amt.
            strSQL = "  update RPT_In_come_by_Core_in set Total =RPT_In_come_by_detail_Grp .Total " _
                  & "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt =RPT_In_come_by_detail_Grp .amt " _
                  & "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set open_amt =RPT_In_come_by_detail_Grp .open_amt " _
                 & "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            Conn.Execute(strSQL)

            ' Builds one derived row from the lines whose sf_id is exactly '01' and '02'. This
            ' runs after the Grp step, so a Grp line with one of those ids contributes its group
            ' sum.
            strSQL = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(strSQL)

            ' The '01' line goes into the _1 columns and the '02' line into the _2 columns, both
            ' with lck=0, so a single summed row can hold both.
            strSQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " _
                    & "     select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_in where  sf_id='01' "
            Conn.Execute(strSQL)

            strSQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " _
                  & "     select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_in where  sf_id='02' "
            Conn.Execute(strSQL)

            ' Summing all rows merges the two into one '03' row with lck=1. If the '01' or '02'
            ' line is missing, its SUM is NULL, and so is every difference built from it.
            strSQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " _
                   & "     select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            Conn.Execute(strSQL)

            strSQL = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(strSQL)

            ' amt and open_amt are '01' minus '02'; for example, amt 1000 and 400 give 600.
            strSQL = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            Conn.Execute(strSQL)

            strSQL = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(strSQL)

            ' The '03' row matches header lines whose sf_id starts with 03 and whose grp is 'Cal'.
            ' Cal lines under any other prefix get nothing from this step.
            strSQL = "  update RPT_In_come_by_Core_in set Total =RPT_In_come_by_detail_Cal .Total " _
                     & "from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt =RPT_In_come_by_detail_Cal .amt " _
                 & "from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set open_amt =RPT_In_come_by_detail_Cal .open_amt " _
                 & "from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            Conn.Execute(strSQL)

            ' Plan columns are zeroed in both RPT tables before the budget figures are loaded, so
            ' lines that get no budget row read 0. The second statement is built across the colon
            ' and the next line, and the following Execute runs it.
            strSQL = " update  RPT_In_come_by_Core_in set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            Conn.Execute(strSQL) : strSQL = " update  RPT_In_come_by_Core_in_item set  amt_plan_this_year=0 ,     "
            strSQL += " amt_plan_year1=0 ,  amt_plan_year2=0 ,    amt_plan_year3=0   "
            Conn.Execute(strSQL)


            ' Work table for budget amounts by account. It is emptied so that only this run's rows
            ' are summed.
            strSQL = "  delete  RPT_In_come_by_Core_in_item_ac "
            Conn.Execute(strSQL)


            ' The AllUser fields are pasted as raw SQL text after the year condition, so each must
            ' read as a valid continuation of the WHERE clause, such as one starting with and. RSC
            ' is used only to test whether any budget row exists for the year of dpFromDate.
            Call LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                   AllUser.shr_Department & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)

            ' With no matching budget rows, the insert is skipped and the work table stays empty,
            ' so the plan columns keep the 0 from the resets.
            If RSC.RecordCount > 0 Then
                ' Sums AP_Budget amt per ac_code into amt1, with lck=0.
                strSQL = "     insert into  RPT_In_come_by_Core_in_item_ac (ac_code,amt1,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                        AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                Conn.Execute(strSQL)
            End If


            ' Collapses the work table to one lck=1 row per AC_code, summing every amount column;
            ' the delete that follows then removes the lck=0 rows.
            strSQL = " insert into  RPT_In_come_by_Core_in_item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2, amt3, amt4, lck)  " _
                 & "    SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1  " _
                 & "  from   RPT_In_come_by_Core_in_item_ac group by AC_code   "
            Conn.Execute(strSQL)

            strSQL = "delete RPT_In_come_by_Core_in_item_ac where lck=0"
            Conn.Execute(strSQL)

            ' These write to the chart table In_come_by_Core_in_Item, not to an RPT copy. Plan
            ' values are first reset to 0, so account codes with no matching row read 0.
            strSQL = " update  In_come_by_Core_in_Item set  amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            Conn.Execute(strSQL)

            ' Each plan column of a chart item comes from one amount column of the matching
            ' account row: amt1 goes to amt_plan_this_year, amt2 to amt_plan_year1, amt3 to
            ' amt_plan_year2 and amt4 to amt_plan_year3.
            strSQL = "  update In_come_by_Core_in_Item set amt_plan_this_year=RPT_In_come_by_Core_in_item_ac.amt1" _
                & " from RPT_In_come_by_Core_in_item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_item_ac.ac_code      "
            Conn.Execute(strSQL)

            strSQL = "  update In_come_by_Core_in_Item set amt_plan_year1=RPT_In_come_by_Core_in_item_ac.amt2" _
                & " from RPT_In_come_by_Core_in_item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_item_ac.ac_code      "
            Conn.Execute(strSQL)

            strSQL = "  update In_come_by_Core_in_Item set amt_plan_year2=RPT_In_come_by_Core_in_item_ac.amt3" _
                 & " from RPT_In_come_by_Core_in_item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_item_ac.ac_code      "
            Conn.Execute(strSQL)

            strSQL = "  update In_come_by_Core_in_Item set amt_plan_year3=RPT_In_come_by_Core_in_item_ac.amt4" _
                  & " from RPT_In_come_by_Core_in_item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_item_ac.ac_code      "
            Conn.Execute(strSQL)

            ' Builds per-line plan totals from the chart items just updated. Item rows go in with
            ' lck=0, one summed lck=1 row per sf_id follows, and the lck=0 rows are then deleted.
            ' sf_id is stored as K_id, and the header updates match K_id against SF_id.
            strSQL = " delete RPT_In_come_by_Core_in_item1  "
            Conn.Execute(strSQL)

            strSQL = " insert into  RPT_In_come_by_Core_in_item1 ( K_id, AC_code, AC_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,    lck)  " _
                  & "    SELECT   sf_id, AC_code, sf_iten_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,   0 from   In_come_by_Core_in_Item  "
            Conn.Execute(strSQL)

            strSQL = " insert into  RPT_In_come_by_Core_in_item1 ( K_id,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   lck)  " _
              & "    SELECT   sf_id, sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2),  sum(amt_plan_year3),  1 from   In_come_by_Core_in_Item group by sf_id   "
            Conn.Execute(strSQL)



            strSQL = "delete RPT_In_come_by_Core_in_item1 where lck=0"
            Conn.Execute(strSQL)

            ' Copies each line's plan totals onto its header. Lines with no chart items have no
            ' K_id row and keep the 0 set earlier.
            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_this_year=RPT_In_come_by_Core_in_item1.amt_plan_this_year  " _
                    & " from RPT_In_come_by_Core_in_item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item1.k_id     "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year1=RPT_In_come_by_Core_in_item1.amt_plan_year1  " _
                    & " from RPT_In_come_by_Core_in_item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item1.k_id     "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year2=RPT_In_come_by_Core_in_item1.amt_plan_year2  " _
                    & " from RPT_In_come_by_Core_in_item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item1.k_id     "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year3=RPT_In_come_by_Core_in_item1.amt_plan_year3 " _
                    & " from RPT_In_come_by_Core_in_item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item1.k_id     "
            Conn.Execute(strSQL)

            ' One Execute carries four update statements. Any plan column left NULL, for example
            ' by a sum over NULLs, becomes 0, so the additions and subtractions in the roll-ups
            ' below stay numeric.
            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_this_year=0 where amt_plan_this_year is null  " _
                   & " update RPT_In_come_by_Core_in set amt_plan_year1=0 where amt_plan_year1 is null  " _
                    & " update RPT_In_come_by_Core_in set amt_plan_year2=0 where amt_plan_year2 is null  " _
                    & "  update RPT_In_come_by_Core_in set amt_plan_year3=0 where amt_plan_year3 is null"
            Conn.Execute(strSQL)


            ' Same prefix roll-up as for the amounts, now for the four plan columns. The table is
            ' emptied first because it still holds the amount sums; the new rows leave Total, amt
            ' and open_amt unset.
            strSQL = "  delete RPT_In_come_by_detail_Grp "
            Conn.Execute(strSQL)

            strSQL = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3)  " _
                     & "     select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3)  from RPT_In_come_by_Core_in group by LEFT(sf_id,2) "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year " _
                  & "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1 " _
                  & "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2 " _
                 & "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3 " _
                 & "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Grp' "
            Conn.Execute(strSQL)

            ' Repeats the '03' = '01' minus '02' step for the plan columns in
            ' RPT_In_come_by_Core_in_Cal. The _1 and _2 column suffixes hold the '01' and '02'
            ' values.
            strSQL = "  delete RPT_In_come_by_Core_in_Cal "
            Conn.Execute(strSQL)

            strSQL = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck)  " _
                   & "     select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_in where  sf_id='01' "
            Conn.Execute(strSQL)

            strSQL = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)  " _
                 & "     select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_in where  sf_id='02' "
            Conn.Execute(strSQL)

            ' Unlike the amount step, isnull turns a missing '01' or '02' line into 0 here. So
            ' with an '01' plan of 800 and no '02' line, the '03' plan is 800.
            strSQL = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1" _
                  & ",amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)  " _
                  & "     select '03' ,isnull(sum(amt_plan_this_yea_1),0),isnull(sum(amt_plan_year1_1),0), isnull(sum(amt_plan_year2_1),0) , isnull(sum(amt_plan_year3_1),0)" _
                  & ",isnull(sum(amt_plan_this_yea_2),0),isnull(sum(amt_plan_year1_2),0), isnull(sum(amt_plan_year2_2),0) , isnull(sum(amt_plan_year3_2),0) ,1  from RPT_In_come_by_Core_in_Cal    "
            Conn.Execute(strSQL)

            strSQL = "  delete RPT_In_come_by_Core_in_Cal where lck=0 "
            Conn.Execute(strSQL)

            ' For example, an '01' this-year plan of 800 and an '02' plan of 300 give 500 for
            ' '03'.
            strSQL = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            Conn.Execute(strSQL)

            strSQL = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            Conn.Execute(strSQL)

            strSQL = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            Conn.Execute(strSQL)

            strSQL = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            Conn.Execute(strSQL)

            ' Only 'Cal' header lines whose sf_id starts with 03 receive the four plan
            ' differences.
            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_this_year =RPT_In_come_by_Core_in_Cal .amt_plan_this_year " _
                  & "from RPT_In_come_by_Core_in_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year1 =RPT_In_come_by_Core_in_Cal .amt_plan_year1 " _
                 & "from RPT_In_come_by_Core_in_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year2 =RPT_In_come_by_Core_in_Cal .amt_plan_year2 " _
               & "from RPT_In_come_by_Core_in_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in set amt_plan_year3 =RPT_In_come_by_Core_in_Cal .amt_plan_year3 " _
                 & "from RPT_In_come_by_Core_in_Cal   where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  and RPT_In_come_by_Core_in.Grp='Cal' "
            Conn.Execute(strSQL)

        Else

            ' Checked CheckBox5 runs only the first stage: the RPT copies are rebuilt and each
            ' item gets Total_amt and Total_amt2 from RPT_Barande. Items are not collapsed, so
            ' they stay at lck=0 with one row per chart item. Header amounts, roll-ups and plan
            ' columns are not filled by this method on this path.
            strSQL = "    delete RPT_In_come_by_Core_in "
            Conn.Execute(strSQL)

            strSQL = "    delete RPT_In_come_by_Core_in_item "
            Conn.Execute(strSQL)

            strSQL = " insert into  RPT_In_come_by_Core_in (SF_id,SF_nm,SF_nm_E,grp)  " _
            & "    SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_in   "
            Conn.Execute(strSQL)

            strSQL = "    delete RPT_In_come_by_Core_in_item "
            Conn.Execute(strSQL)

            strSQL = " insert into  RPT_In_come_by_Core_in_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " _
              & "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_in_item   "
            Conn.Execute(strSQL)

            ' Same order as in the full build: the item copy first, then this call, then the
            ' updates that read RPT_Barande.
            Barrance_Group()


            ' Same chk and List_id rules as in the full build: closing balances for List_id=0,
            ' movements for List_id=1 and opening balances for Total_amt2.
            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='DR' and RPT_In_come_by_Core_in_item.List_id=0   "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_cr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='CR' and RPT_In_come_by_Core_in_item.List_id=0   "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=0 "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=0    "
            Conn.Execute(strSQL)


            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                    & "and RPT_In_come_by_Core_in_item.chk='DR'    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR'    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " _
                    & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='DR-CR'    "
            Conn.Execute(strSQL)

            strSQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " _
                     & "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code " _
                     & "and RPT_In_come_by_Core_in_item.chk='CR-DR'     "
            Conn.Execute(strSQL)

        End If
    End Sub

End Class
