Imports ADODB
Partial Public Class FrmRpt_In_come_Core_Out

    ''' <summary>
    ''' Rebuilds the report tables. With CheckBox5 unchecked it fills item balances, section totals,
    ''' two-character group roll-ups, section '03' as '01' minus '02', and four plan-year columns.
    ''' With it checked it only fills item balances.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim SQLStr As String
        Dim Y1, Y2 As Integer
        ' Format returns the picker's four-digit year as text, which is converted to Integer on
        ' assignment, so Y1 and Y2 end up holding the year before the from-date year and the year
        ' before the to-date year.
        Y1 = Format(dpFromDate.Value, "yyyy")
        Y2 = Format(dpToDate.Value, "yyyy")
        Y1 = Y1 - 1
        Y2 = Y2 - 1
        ' Both branches start with the same reset, copy and balance steps. Only the unchecked
        ' branch goes on to aggregate items into sections and to write plan figures, which
        ' includes writing to the template item table In_come_by_Core_out_Item itself.
        If CheckBox5.Checked = False Then
            ' The report tables are cleared and recopied from In_come_by_Core_out and
            ' In_come_by_Core_out_item, so every run starts from the template rows.
            SQLStr = "    delete RPT_In_come_by_Core_out "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(SQLStr)
            ' Only the section identity, names and grp are copied. The grp value 'Grp' or 'Cal'
            ' later decides which section rows receive the two-character roll-ups and which
            ' receive the '03' difference.
            SQLStr = " insert into  RPT_In_come_by_Core_out (SF_id,SF_nm,SF_nm_E,grp)  " &
                     "    SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_out   "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(SQLStr)
            ' Item copies get lck=0, which marks them as detail rows for the summary step.
            SQLStr = " insert into  RPT_In_come_by_Core_out_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " &
                     "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_out_item   "
            ' chk and List_id steer which RPT_Barande column each item takes below. kong and phk
            ' are kept because the summary step groups by them together with SF_id.
            MDConnection.Conn.Execute(SQLStr)
            ' The updates that follow read RPT_Barande, so this call stays ahead of them.
            Barrance()
            ' Items with List_id 0 take the closing balance, and chk picks the side: DR and CR
            ' take one side, while DR-CR and CR-DR take the difference. Example: close_amt_dr 500
            ' and close_amt_cr 200 give 500, 200, 300 or -300. Items whose ac_code has no
            ' RPT_Barande row, or whose chk is none of the four, are not updated.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_cr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=0 "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=0    "
            MDConnection.Conn.Execute(SQLStr)

            'list1
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            ' List_id 1 items take the period movement amt_dr and amt_cr instead of the closing
            ' balance, with the same chk rules.
            MDConnection.Conn.Execute(SQLStr)
            ' Example for List_id 1: amt_dr 800 and amt_cr 300 give 500 under DR-CR and -500 under
            ' CR-DR. An item whose List_id is neither 0 nor 1 gets no Total_amt from any of these
            ' updates.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            ' These are the single-side cases for List_id 1. DR takes amt_dr alone and CR takes
            ' amt_cr alone, so the 800 and 300 above would give 800 or 300.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR' " &
              " and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR' " &
              " and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)
            'open_amt
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'    "
            ' Total_amt2 holds the opening balance by the same chk rules, for every List_id.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'    "
            MDConnection.Conn.Execute(SQLStr)
            ' Example: open_amt_dr 120 and open_amt_cr 20 give 100 under DR-CR, and the next
            ' statement gives -100 under CR-DR.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(SQLStr)

            '---------------------สรุปเป็น Item 
            SQLStr = " insert into  RPT_In_come_by_Core_out_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " &
                    " " &
                    "    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Core_out_item  group by  SF_id,kong,phk "
            ' At this point every item row has lck=0, so the insert reads only detail rows and
            ' writes one lck=1 row per SF_id, kong and phk. Example: two items in section 0101
            ' with the same kong and phk and Total_amt 300 and -50 give one row with 250. SUM
            ' skips NULLs, so unmatched items add nothing, and a group with no values at all gets
            ' NULL.
            MDConnection.Conn.Execute(SQLStr)
            ' Removing the lck=0 rows leaves just the summaries. The section sums below then count
            ' each item once, rather than once as detail and again inside its summary.
            SQLStr = "delete RPT_In_come_by_Core_out_item where lck=0"
            MDConnection.Conn.Execute(SQLStr)
            ' The correlated subquery sums the summary rows that have the same SF_id. A section
            ' with no item rows gets NULL in amt.
            SQLStr = "  update RPT_In_come_by_Core_out set amt=(select sum(RPT_In_come_by_Core_out_item.Total_amt) " &
                        " from RPT_In_come_by_Core_out_item " &
                        " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item.SF_id)   "
            MDConnection.Conn.Execute(SQLStr)
            ' open_amt is built the same way from Total_amt2, the opening-balance column.
            SQLStr = "  update RPT_In_come_by_Core_out set open_amt=(select sum(RPT_In_come_by_Core_out_item.Total_amt2) " &
                        " from RPT_In_come_by_Core_out_item " &
                        " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item.SF_id)   "
            MDConnection.Conn.Execute(SQLStr)
            ' In SQL a NULL amt or open_amt makes Total NULL, which is what a section with no item
            ' rows gets.
            SQLStr = "  update RPT_In_come_by_Core_out set Total=amt+open_amt  "
            MDConnection.Conn.Execute(SQLStr)

            ' The group table is cleared so that the insert below holds only this run's prefixes.
            SQLStr = "  delete RPT_In_come_by_detail_Grp "
            MDConnection.Conn.Execute(SQLStr)

            ' Sums every section that shares the first two characters of sf_id. Example: rows 0101
            ' with amt 100 and 0102 with amt 50 give a group row '01' with amt 150. The next three
            ' updates copy it onto the Grp='Grp' row with that prefix.
            SQLStr = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)   " &
            "    select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_Core_out group by LEFT(sf_id,2) "
            ' Rows with Grp='Grp' share their group's prefix, so their own values from the section
            ' sums are part of each SUM, and a NULL among them is skipped.
            MDConnection.Conn.Execute(SQLStr)

            ' The group Total is SUM(Total), not group amt plus group open_amt. A section with an
            ' amt but a NULL open_amt has a NULL Total, so its amt counts in the group amt but
            ' adds nothing to the group Total.
            SQLStr = "  update RPT_In_come_by_Core_out set Total =RPT_In_come_by_detail_Grp .Total " &
                      "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt =RPT_In_come_by_detail_Grp .amt " &
                      "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Grp' "
            ' amt and open_amt are copied by the same prefix match. If several Grp rows share a
            ' prefix, each of them gets the same group figures.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set open_amt =RPT_In_come_by_detail_Grp .open_amt " &
                      "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)
            '------------------DR-CR--------
            SQLStr = "  delete RPT_In_come_by_detail_Cal "
            ' Cleared before staging so rows left from an earlier run do not enter the '03' sums.
            MDConnection.Conn.Execute(SQLStr)

            ' Section '03' is worked out as section '01' minus section '02'. Rows '01' and '02'
            ' are staged with lck=0 in separate columns, so each has NULL in the other pair. SUM
            ' skips those NULLs, so the single lck=1 row '03' holds both sides.
            SQLStr = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " &
                      "     select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_out where  sf_id='01' "
            ' The match is on sf_id equal to '01', not on its prefix, so rows such as 0101 are not
            ' staged. Because the group roll-up has already run, an '01' row marked Grp='Grp'
            ' brings its rolled-up figures here.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " &
                     "     select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_out where  sf_id='02' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " &
                    "     select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            ' An aggregate with no GROUP BY returns one row even when nothing was staged. The '03'
            ' row therefore exists even if neither '01' nor '02' was found, and its sums stay NULL
            ' until the zeroing below.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(SQLStr)

            ' Zeroing has to run before the subtraction. If the '01' or '02' row is missing, its
            ' SUM is NULL, and without this step amt would come out NULL instead of the other
            ' side's value.
            SQLStr = "  update  RPT_In_come_by_detail_Cal set amt1 =0 where amt1 is null "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update  RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update  RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update  RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null "
            MDConnection.Conn.Execute(SQLStr)

            ' Example: '01' amt 1000 and '02' amt 700 give '03' amt 300. With open amounts 200 and
            ' 50, open_amt is 150 and Total is 450.
            SQLStr = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(SQLStr)

            ' Only rows with Grp='Cal' and an sf_id starting with '03' match, because after the
            ' delete above RPT_In_come_by_detail_Cal holds only the '03' row.
            SQLStr = "  update RPT_In_come_by_Core_out set Total =RPT_In_come_by_detail_Cal .Total " &
                      "from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt =RPT_In_come_by_detail_Cal .amt " &
                      "from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Cal' "
            ' amt and open_amt go to the Cal rows by the same prefix match as Total.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set open_amt =RPT_In_come_by_detail_Cal .open_amt " &
                      "from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)
            '----------------------------------------------------
            SQLStr = " update  RPT_In_come_by_Core_out set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = " update  RPT_In_come_by_Core_out_Item set  amt_plan_this_year=0 , " &
                     "     amt_plan_year1=0 , " &
                     " amt_plan_year2=0 , " &
                     "   amt_plan_year3=0   "
            MDConnection.Conn.Execute(SQLStr)
            ' The template table itself is written here and below. Zeroing it first means an item
            ' whose ac_code has no budget row shows 0, not a figure left from an earlier run.
            SQLStr = " update  In_come_by_Core_out_Item set  amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  delete  RPT_In_come_by_Core_out_Item_ac "
            ' The budget staging table is cleared so amounts from an earlier run are not summed
            ' into this one.
            MDConnection.Conn.Execute(SQLStr)
            ' The check runs, and the insert for a year only runs, when budget rows exist for that
            ' year. shr_Department, Shr_Donnor and Office_com2 are appended after the WHERE clause
            ' as they are, so each must be empty or begin with its own connective such as AND.
            ' This year comes from dpFromDate; the other three come from txty1 to txty3, with
            ' single quotes doubled.
            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "   " & Shr_Donnor & "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Each year has its own amount column: amt1 for this year and amt2 to amt4 for
                ' txty1 to txty3. The rows are staged with lck=0 and collapsed by account below.
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck)  " &
                "SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                ' The insert filters on Shr_Donnor and Office_com2 but not on shr_Department.
                ' shr_Department narrows only the existence check above, not the amounts summed
                ' here.
                MDConnection.Conn.Execute(SQLStr)
            End If

            ' The first further plan year is the text of txty1, compared with year(DT_year1), and
            ' its budget sums land in amt2.
            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty1.Text, "'", "''") & "' " & shr_Department & "   " & Shr_Donnor & "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck)  " &
                "SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Replace(txty1.Text, "'", "''") & "'" & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            End If
            ' The same check and insert for txty2, with its sums landing in amt3.
            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty2.Text, "'", "''") & "' " & shr_Department & "   " & Shr_Donnor & "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck)  " &
                "SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Replace(txty2.Text, "'", "''") & "'" & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            End If
            ' The same check and insert for txty3, with its sums landing in amt4.
            MDConnection.LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)='" & Replace(txty3.Text, "'", "''") & "' " & shr_Department & "   " & Shr_Donnor & "     " & Office_com2 & "   ", RSC)
            If RSC.RecordCount > 0 Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt4,lck)  " &
                "SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)='" & Replace(txty3.Text, "'", "''") & "'" & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            End If
            ' One account can have up to four staged rows, each with one amount column filled.
            ' Example: 1000 in amt1 and 1200 in amt2 on two rows for the same ac_code become one
            ' lck=1 row with amt1 1000 and amt2 1200. The lck=0 rows are then deleted.
            SQLStr = " insert into  RPT_In_come_by_Core_out_Item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2, amt3, amt4, lck)  " &
                     "    SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1 " &
                     "   from   RPT_In_come_by_Core_out_Item_ac group by AC_code   "
            ' Each SUM skips NULLs. When an account has no budget rows for a year, that year's
            ' column is NULL on the account's collapsed lck=1 row.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "delete RPT_In_come_by_Core_out_Item_ac where lck=0"
            MDConnection.Conn.Execute(SQLStr)

            'รวมกลุ่ม 
            SQLStr = "  update In_come_by_Core_out_Item set amt_plan_this_year=RPT_In_come_by_Core_out_Item_ac.amt1 " &
                       "from RPT_In_come_by_Core_out_Item_ac  " &
                       " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_Item_ac.ac_code      "
            ' Template items take plan amounts by ac_code, so items that share one account each
            ' get that account's full amount. An account that has budgets for some years only gets
            ' NULL for the other years. Items with no staged account keep the 0 set earlier.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update In_come_by_Core_out_Item set amt_plan_year1=RPT_In_come_by_Core_out_Item_ac.amt2 " &
                      "from RPT_In_come_by_Core_out_Item_ac  " &
                      " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update In_come_by_Core_out_Item set amt_plan_year2=RPT_In_come_by_Core_out_Item_ac.amt3 " &
                      "from RPT_In_come_by_Core_out_Item_ac  " &
                      " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update In_come_by_Core_out_Item set amt_plan_year3=RPT_In_come_by_Core_out_Item_ac.amt4 " &
                      "from RPT_In_come_by_Core_out_Item_ac  " &
                      " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQLStr)
            '------------------------------------------------------------------
            SQLStr = " delete RPT_In_come_by_Core_out_Item1  "
            ' Cleared so that only this run's per-section plan sums are present.
            MDConnection.Conn.Execute(SQLStr)
            ' Details go in with lck=0 and per-sf_id sums with lck=1, and the delete that follows
            ' leaves only the sums. K_id carries the sf_id used to match the section rows.
            SQLStr = " insert into  RPT_In_come_by_Core_out_Item1 ( K_id, AC_code, AC_nm,  " &
                      " amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,  " &
                      " chk, kong, phk, List, List_id,   " &
                      " lck)  " &
                    "    SELECT   sf_id, AC_code, sf_iten_nm,  " &
                      " amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,  " &
                      " chk, kong, phk, List, List_id,   " &
                    "0 from   In_come_by_Core_out_Item  "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = " insert into  RPT_In_come_by_Core_out_Item1 ( K_id,  " &
                      " amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,  " &
                        " lck)  " &
                       "    SELECT   sf_id, " &
                      "sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2),  sum(amt_plan_year3),  1 " &
                    "from   In_come_by_Core_out_Item group by sf_id   "
            ' Only the lck=0 detail rows exist when this insert runs, so it adds exactly one sum
            ' row per sf_id. Example: items of section 0101 with this-year plans 1000, 500 and
            ' NULL give 1500 on the lck=1 row with K_id 0101.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "delete RPT_In_come_by_Core_out_Item1 where lck=0"
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_this_year=RPT_In_come_by_Core_out_Item1.amt_plan_this_year  " &
                       " from RPT_In_come_by_Core_out_Item1 " &
                       " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_Item1.k_id     "
            ' A section with no template items has no Item1 row, so it is not matched here and
            ' keeps the 0 from the reset.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year1=RPT_In_come_by_Core_out_Item1.amt_plan_year1  " &
                       " from RPT_In_come_by_Core_out_Item1 " &
                       " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_Item1.k_id     "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year2=RPT_In_come_by_Core_out_Item1.amt_plan_year2  " &
                       " from RPT_In_come_by_Core_out_Item1 " &
                       " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_Item1.k_id     "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year3=RPT_In_come_by_Core_out_Item1.amt_plan_year3 " &
                       " from RPT_In_come_by_Core_out_Item1 " &
                       " where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_Item1.k_id     "
            MDConnection.Conn.Execute(SQLStr)

            ' The four UPDATE statements run as one batch. They replace the NULL that a SUM over
            ' all-NULL item values leaves on a matched line.
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_this_year=0 where amt_plan_this_year is null  " &
                      " update RPT_In_come_by_Core_out set amt_plan_year1=0 where amt_plan_year1 is null  " &
                      " update RPT_In_come_by_Core_out set amt_plan_year2=0 where amt_plan_year2 is null   " &
                      " update RPT_In_come_by_Core_out set amt_plan_year3=0 where amt_plan_year3 is null"
            MDConnection.Conn.Execute(SQLStr)
            'รวมกลุ่ม-------------------
            SQLStr = "  delete RPT_In_come_by_detail_Grp "
            MDConnection.Conn.Execute(SQLStr)

            ' This is the same two-character roll-up as the balance groups, now for the plan
            ' columns. The table is cleared first so the balance group rows do not mix in.
            SQLStr = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3)   " &
            "    select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3)  from RPT_In_come_by_Core_out group by LEFT(sf_id,2) "
            ' The zeroing above has already replaced NULL plan values on every section row, so
            ' each group sum here is a plain total of numbers.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year " &
                  "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                  " and RPT_In_come_by_Core_out.Grp='Grp' "
            ' Each plan year is copied in its own statement, matching on the first two characters
            ' as the balance group copy does.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1 " &
                      "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2 " &
                      "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3 " &
                      "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)
            '------------------DR-CR--------
            SQLStr = "  delete RPT_In_come_by_Core_out_Cal "
            ' Cleared so that no earlier '01' or '02' plan rows enter the sums.
            MDConnection.Conn.Execute(SQLStr)

            ' The same '01' minus '02' rule applies to each plan year, using the _1 columns for
            ' '01' and the _2 columns for '02'. Example: this-year plans of 5000 and 4200 give 800
            ' on the '03' Cal row.
            SQLStr = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck)  " &
                      "     select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_out where  sf_id='01' "
            ' As with the balances, staging uses an exact sf_id match, and it runs after the plan
            ' roll-up, so a Grp row named '01' brings its rolled-up plan figures.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)  " &
                     "     select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_out where  sf_id='02' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)  " &
                    "     select '03' ,isnull(sum(amt_plan_this_yea_1),0),isnull(sum(amt_plan_year1_1),0), isnull(sum(amt_plan_year2_1),0) , isnull(sum(amt_plan_year3_1),0),isnull(sum(amt_plan_this_yea_2),0),isnull(sum(amt_plan_year1_2),0), isnull(sum(amt_plan_year2_2),0) , isnull(sum(amt_plan_year3_2),0) ,1  from RPT_In_come_by_Core_out_Cal    "
            ' The isnull wrappers put 0 into the sums directly. Unlike the balance difference, no
            ' separate zeroing pass is needed, and a missing '02' row leaves '03' equal to '01'.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  delete RPT_In_come_by_Core_out_Cal where lck=0 "
            ' Removing the staged rows leaves the single '03' row that the subtractions and copies
            ' below work on.
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            ' The four subtractions are independent of each other, and none of their inputs is
            ' NULL, since the isnull wrappers filled every one.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_this_year =RPT_In_come_by_Core_out_Cal .amt_plan_this_year " &
                      "from RPT_In_come_by_Core_out_Cal   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Cal' "
            ' Each plan year is copied onto the Cal rows by the same prefix match used for the
            ' balance difference, replacing whatever the section sums gave them.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year1 =RPT_In_come_by_Core_out_Cal .amt_plan_year1 " &
                      "from RPT_In_come_by_Core_out_Cal   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year2 =RPT_In_come_by_Core_out_Cal .amt_plan_year2 " &
                      "from RPT_In_come_by_Core_out_Cal   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year3 =RPT_In_come_by_Core_out_Cal .amt_plan_year3 " &
                      "from RPT_In_come_by_Core_out_Cal   where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2) " &
                      " and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)
        Else
            ' Balance-only run: the same item balance steps as above. The item summary, section
            ' totals, group roll-ups, the '03' difference and the plan columns are not computed.
            SQLStr = "    delete RPT_In_come_by_Core_out "
            ' The balance-only branch begins with the same reset as the full branch, clearing both
            ' report tables before the template rows are copied.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = " insert into  RPT_In_come_by_Core_out (SF_id,SF_nm,SF_nm_E,grp)  " &
                     "    SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_out   "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = " insert into  RPT_In_come_by_Core_out_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " &
                     "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_out_item   "
            MDConnection.Conn.Execute(SQLStr)
            ' As in the full branch, Barrance has to run before the updates below, because they
            ' read RPT_Barande.
            Barrance()
            ' Closing balances for List_id 0 items, using the same chk rules as in the full
            ' branch.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_cr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=0 "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=0    "
            MDConnection.Conn.Execute(SQLStr)
            ' Period movement for List_id 1 items, again picked by chk.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " &
              "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR' " &
              " and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR' " &
              " and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)
            'open_amt
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'    "
            ' Opening balances go into Total_amt2 for every List_id, as in the full branch.
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'    "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(SQLStr)
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'     "
            ' This branch ends with the item rows still at detail level with lck=0. The section
            ' rows hold only what the copy from In_come_by_Core_out gave them, and no plan column
            ' in either report table or in the template table is written.
            MDConnection.Conn.Execute(SQLStr)
        End If

    End Sub

End Class
