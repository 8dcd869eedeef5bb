' Rebuilds the work tables behind a monthly income report by running a fixed sequence of SQL
' commands on the shared ADODB connection MDConnection.Conn. Account lines from
' In_come_by_Core_out and In_come_by_Core_out_item are copied into RPT_ tables and priced from
' RPT_Barande once Barrance_Month has run. The amounts are then summed per line and rolled up into
' group rows by the first two characters of SF_id, and into a calculated row that holds line '01'
' minus line '02'. A second pass reads three months of plan figures from AP_Budget, counted from
' the month in dpMonth, writes them back to the source item table and rolls them up the same way.
' Each step reads the tables the step before left behind, so the order of the commands is the
' order of the calculation.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB.Field
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the report tables for the selected period. Nothing is returned; all results land in
    ''' database tables. When CheckBox5 is unchecked the full calculation runs: item totals, line
    ''' totals, group and calculated rows, then plan figures. When it is checked, only the first
    ''' part runs, the reload and the item totals.
    ''' </summary>
    Private Sub SUM_Month()
        Dim SQLStr As String
        Dim M_Year1, M_Year2 As Integer
        M_Year1 = CInt(Format(dpFromDate.Value, "yyyy"))
        M_Year2 = CInt(Format(dpToDate.Value, "yyyy"))

        M_Year1 = M_Year1 - 1
        M_Year2 = M_Year2 - 1

        ' Unchecked runs the full build down to the Else. Checked runs only the shorter branch at
        ' the end, which stops after pricing the item rows.
        If CheckBox5.Checked = False Then

            ' A delete with no WHERE empties the whole table. The RPT_ tables hold the result of
            ' one run only, and each run rebuilds them from scratch.
            SQLStr = "    delete RPT_In_come_by_Core_out "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(SQLStr)


            ' Copies every report line with its identity and its grp marker. The amount columns
            ' are left unset here and are filled by the updates further down.
            SQLStr = " insert into  RPT_In_come_by_Core_out (SF_id,SF_nm,SF_nm_E,grp) " & _
            "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from    In_come_by_Core_out   "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = " insert into  RPT_In_come_by_Core_out_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
            "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from    In_come_by_Core_out_item   "
            MDConnection.Conn.Execute(SQLStr)

            ' The updates below join on RPT_Barande by ac_code and read whatever it holds once
            ' this call returns, so the call has to come before them.
            Call Barrance_Month()



            ' For List_id=0 the closing balances are used. chk picks the side: 'DR' takes the
            ' debit, 'CR' the credit, and 'DR-CR' and 'CR-DR' take the difference. For example,
            ' close_amt_dr 800 and close_amt_cr 300 give 500 for 'DR-CR' and -500 for 'CR-DR'. An
            ' item whose ac_code has no RPT_Barande row, or whose chk or List_id fits none of
            ' these statements, keeps Total_amt NULL.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=0 "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=0    "
            MDConnection.Conn.Execute(SQLStr)

            ' For List_id=1 the amt_dr and amt_cr columns are used in place of the closing
            ' balances, with the same four chk rules. Each chk and List_id pair is hit by one
            ' statement only, so the order of these eight updates does not change the result.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
       " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            ' Total_amt2 takes the opening balances by the same chk rules, but with no List_id
            ' filter, so rows of both lists get an opening amount.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(SQLStr)
            '###########################################################################
            SQLStr = " insert into  RPT_In_come_by_Core_out_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
            "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Core_out_item  group by  SF_id,kong,phk "
            ' Sums Total_amt and Total_amt2 per SF_id, kong and phk pair and stores the result as
            ' new rows with lck=1. SUM skips NULLs, so an unpriced item adds nothing; a group
            ' whose items are all unpriced gets NULL. For example, two rows of one SF_id with the
            ' same kong and phk and Total_amt 100 and 50 give one summary row of 150. AC_code,
            ' chk, List and List_id stay NULL on these rows.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "delete RPT_In_come_by_Core_out_item where lck=0"
            MDConnection.Conn.Execute(SQLStr)


            ' Each report line takes the sum of the summary rows with the same SF_id, one row for
            ' each kong/phk pair.
            SQLStr = "  update RPT_In_come_by_Core_out set amt=(select sum(RPT_In_come_by_Core_out_item.Total_amt) " & _
                " from RPT_In_come_by_Core_out_item  where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item.SF_id)   "
            ' A report line with no summary rows gets NULL here, because the subquery sums over no
            ' rows.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set open_amt=(select sum(RPT_In_come_by_Core_out_item.Total_amt2) " & _
                 " from RPT_In_come_by_Core_out_item  where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item.SF_id)   "
            MDConnection.Conn.Execute(SQLStr)

            ' Total is NULL whenever amt or open_amt is NULL. Only the 'Cal' rows later get values
            ' that have had their NULLs set to zero.
            SQLStr = "  update RPT_In_come_by_Core_out set Total=amt+open_amt  "
            MDConnection.Conn.Execute(SQLStr)


            'For Group----------
            SQLStr = "  delete RPT_In_come_by_detail_Grp "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt) " & _
                 "      select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_Core_out group by LEFT(sf_id,2) "
            ' The sum covers every report row whose SF_id starts with the same two characters,
            ' including the 'Grp' row itself. For example, rows '0101' with amt 100 and '0102'
            ' with amt 40, plus a 'Grp' row '01' whose amt is NULL, give 140 for prefix '01'.
            MDConnection.Conn.Execute(SQLStr)


            ' Only rows marked grp='Grp' take the prefix totals; every other row keeps its own
            ' figures. The next two statements copy amt and open_amt the same way.
            SQLStr = "  update RPT_In_come_by_Core_out set Total =RPT_In_come_by_detail_Grp .Total from RPT_In_come_by_detail_Grp  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  update RPT_In_come_by_Core_out set amt =RPT_In_come_by_detail_Grp .amt from RPT_In_come_by_detail_Grp  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set open_amt =RPT_In_come_by_detail_Grp .open_amt from RPT_In_come_by_detail_Grp  " & _
              " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  delete RPT_In_come_by_detail_Cal "
            ' RPT_In_come_by_detail_Cal builds a single row '03' that holds line '01' minus line
            ' '02'. This runs after the 'Grp' step, so if '01' or '02' is a 'Grp' row, its group
            ' total is what gets used.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                 "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_out where  sf_id='01' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
               "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_out where  sf_id='02' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
               "      select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(SQLStr)

            ' These four updates replace NULLs with 0 so the subtractions below give a number even
            ' when '01' or '02' was missing or had a NULL amount.
            SQLStr = "  update  RPT_In_come_by_detail_Cal set amt1 =0 where amt1 is null "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update  RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update  RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update  RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(SQLStr)


            ' The Cal table holds only the row '03', so only 'Cal' rows whose SF_id starts with
            ' '03' get matched and updated. Other 'Cal' rows keep what they had.
            SQLStr = "  update RPT_In_come_by_Core_out set Total =RPT_In_come_by_detail_Cal .Total from RPT_In_come_by_detail_Cal  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  update RPT_In_come_by_Core_out set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal  " & _
              " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)
            ' Sets the four plan columns to 0 on every report row, so a line that gets no plan
            ' value later shows 0 instead of NULL.
            SQLStr = " update  RPT_In_come_by_Core_out set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = " update  RPT_In_come_by_Core_out set  amt_plan_this_year=0 ,      amt_plan_year1=0 ,  amt_plan_year2=0 ,    amt_plan_year3=0   "
            MDConnection.Conn.Execute(SQLStr)

            ' RPT_In_come_by_Core_out_Item_ac gathers plan amounts per ac_code in amt1, amt2 and
            ' amt3 before they are written back to the items.
            SQLStr = "  delete  RPT_In_come_by_Core_out_Item_ac "
            MDConnection.Conn.Execute(SQLStr)

            ' Format with "MM" always gives "01" to "12", so exactly one branch runs. For month m,
            ' amt1, amt2 and amt3 take the columns T(m+1), T(m+2) and T(m+3) of AP_Budget. Once
            ' the number passes 12 it wraps around to T1, and the year filter switches from
            ' dpFromDate to txty4.
            If Format(dpMonth.Value, "MM") = "01" Then

                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                     " SELECT  ac_code,SUM (T2),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                     AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                     "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                     " SELECT  ac_code,SUM (T3),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                      AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                    "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                   "  SELECT  ac_code,SUM (T4),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                     AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                     "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)

            ElseIf Format(dpMonth.Value, "MM") = "02" Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                     " SELECT  ac_code,SUM (T3),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                    AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                    "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                        " SELECT  ac_code,SUM (T4),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                      AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                      "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                       " SELECT  ac_code,SUM (T5),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                        AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)

            ElseIf Format(dpMonth.Value, "MM") = "03" Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                     " SELECT  ac_code,SUM (T4),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                     AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                    "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T5),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                           AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                          " SELECT  ac_code,SUM (T6),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                        AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                         "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            ElseIf Format(dpMonth.Value, "MM") = "04" Then

                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                     " SELECT  ac_code,SUM (T5),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                     AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                    "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                      " SELECT  ac_code,SUM (T6),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                       AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                      "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                              " SELECT  ac_code,SUM (T7),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                             AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                           "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)

            ElseIf Format(dpMonth.Value, "MM") = "05" Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                               " SELECT  ac_code,SUM (T6),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                               AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                               "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                       " SELECT  ac_code,SUM (T7),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                       AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                       "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                             " SELECT  ac_code,SUM (T8),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                               AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                             "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)

            ElseIf Format(dpMonth.Value, "MM") = "06" Then

                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                          " SELECT  ac_code,SUM (T7),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                          AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                         "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T8),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                          AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                       " SELECT  ac_code,SUM (T9),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                       AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                     "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            ElseIf Format(dpMonth.Value, "MM") = "07" Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                              " SELECT  ac_code,SUM (T8),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                              AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                              "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T9),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                           AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                            "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                       " SELECT  ac_code,SUM (T10),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            ElseIf Format(dpMonth.Value, "MM") = "08" Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                      " SELECT  ac_code,SUM (T9),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                      AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                     "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                      " SELECT  ac_code,SUM (T10),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                      AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                      "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                       " SELECT  ac_code,SUM (T11),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                          AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            ElseIf Format(dpMonth.Value, "MM") = "09" Then

                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                      " SELECT  ac_code,SUM (T10),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                      AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                     "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                     " SELECT  ac_code,SUM (T11),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                     AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                     "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                         " SELECT  ac_code,SUM (T12),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                          AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            ElseIf Format(dpMonth.Value, "MM") = "10" Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                         " SELECT  ac_code,SUM (T11),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                        " SELECT  ac_code,SUM (T12),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                           AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                          "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                ' In month 10 the third column wraps to T1, and its year comes from txty4.Text.
                ' CDate raises an error if that text cannot be read as a date. The method then
                ' stops part way, with every earlier step already carried out.
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                       " SELECT  ac_code,SUM (T1),0 from  AP_Budget  where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                         AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)
            ElseIf Format(dpMonth.Value, "MM") = "11" Then
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                     " SELECT  ac_code,SUM (T12),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                       AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                    "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                ' In month 11 the second and third columns wrap to T1 and T2, so both take their
                ' year from txty4.Text.
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                        " SELECT  ac_code,SUM (T1),0 from  AP_Budget  where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                         AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                    " SELECT  ac_code,SUM (T2),0 from  AP_Budget  where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                     AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                    "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)

            ElseIf Format(dpMonth.Value, "MM") = "12" Then

                ' In month 12 all three columns wrap to T1, T2 and T3, so all three take their
                ' year from txty4.Text.
                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt1,lck) " & _
                     " SELECT  ac_code,SUM (T1),0 from  AP_Budget  where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                     AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                    "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt2,lck) " & _
                        " SELECT  ac_code,SUM (T2),0 from  AP_Budget  where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                        AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                        "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


                SQLStr = "     insert into  RPT_In_come_by_Core_out_Item_ac (ac_code,amt3,lck) " & _
                      " SELECT  ac_code,SUM (T3),0 from  AP_Budget  where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                     AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "  " & _
                    "  group by  ac_code   "
                MDConnection.Conn.Execute(SQLStr)


            End If

            ' Collapses the separate amt1, amt2 and amt3 rows into one lck=1 row per ac_code. An
            ' ac_code that appears for only some of the columns ends up with NULL in the rest.
            ' That can happen when the wrapped columns read a different year. amt_dr, amt_cr,
            ' DR_CR, CR_DR and amt4 are never filled in this method, so their sums are NULL.
            SQLStr = " insert into  RPT_In_come_by_Core_out_Item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2, amt3, amt4, lck) " & _
                     "     SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1    from   RPT_In_come_by_Core_out_Item_ac group by AC_code   "
            MDConnection.Conn.Execute(SQLStr)

            ' Leaves exactly one row per ac_code, which the joins below need so that each item
            ' takes a single plan value.
            SQLStr = "delete RPT_In_come_by_Core_out_Item_ac where lck=0"
            MDConnection.Conn.Execute(SQLStr)

            ' This writes into the source table In_come_by_Core_out_Item, not a report table, so
            ' the values stay after the run. The three plan columns are cleared first, so an item
            ' whose ac_code has no row in the work table gets zero.
            SQLStr = "  update In_come_by_Core_out_Item set amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update In_come_by_Core_out_Item set amt_plan_year1=RPT_In_come_by_Core_out_Item_ac.amt1 from RPT_In_come_by_Core_out_Item_ac  " & _
                " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update In_come_by_Core_out_Item set amt_plan_year2=RPT_In_come_by_Core_out_Item_ac.amt2 from RPT_In_come_by_Core_out_Item_ac  " & _
               " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update In_come_by_Core_out_Item set amt_plan_year3=RPT_In_come_by_Core_out_Item_ac.amt3 from RPT_In_come_by_Core_out_Item_ac  " & _
               " where In_come_by_Core_out_Item.ac_code= RPT_In_come_by_Core_out_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQLStr)

            ' RPT_In_come_by_Core_out_item1 turns item plan figures into one total per sf_id. It
            ' uses the same lck=0, then lck=1, then delete pattern as the other work tables.
            SQLStr = " delete RPT_In_come_by_Core_out_item1  "
            MDConnection.Conn.Execute(SQLStr)
            'insert item code in rpt_and empty amount in
            SQLStr = " insert into  RPT_In_come_by_Core_out_item1 ( K_id, AC_code, AC_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,    lck) " & _
                        "     SELECT   sf_id, AC_code, sf_iten_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,   0 from   In_come_by_Core_out_Item  "
            ' amt_plan_this_year is copied from the source items as it stands; this method never
            ' calculates it.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = " insert into  RPT_In_come_by_Core_out_item1 ( K_id,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   lck) " & _
                     "     SELECT   sf_id, sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2),  sum(amt_plan_year3),  1 from   In_come_by_Core_out_Item group by sf_id   "
            ' Each lck=1 row carries sf_id in K_id and the sum of each plan column over all items
            ' of that sf_id. For example, items with amt_plan_year1 of 30 and 70 under one sf_id
            ' give 100.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "delete RPT_In_come_by_Core_out_item1 where lck=0"
            MDConnection.Conn.Execute(SQLStr)

            'asign to rpt 
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_this_year=RPT_In_come_by_Core_out_item1.amt_plan_this_year  " & _
                " from RPT_In_come_by_Core_out_item1  where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item1.k_id     "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year1=RPT_In_come_by_Core_out_item1.amt_plan_year1  " & _
               " from RPT_In_come_by_Core_out_item1  where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item1.k_id     "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year2=RPT_In_come_by_Core_out_item1.amt_plan_year2  " & _
              " from RPT_In_come_by_Core_out_item1  where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item1.k_id     "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year3=RPT_In_come_by_Core_out_item1.amt_plan_year3 " & _
               " from RPT_In_come_by_Core_out_item1  where RPT_In_come_by_Core_out.SF_id= RPT_In_come_by_Core_out_item1.k_id     "
            MDConnection.Conn.Execute(SQLStr)

            ' Sends four updates in one command text. They turn NULL totals back into 0, for
            ' example when every item of a line had a NULL plan value, so the group and Cal sums
            ' below start from numbers.
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_this_year=0 where amt_plan_this_year is null  " & _
               " update RPT_In_come_by_Core_out set amt_plan_year1=0 where amt_plan_year1 is null  " & _
                " update RPT_In_come_by_Core_out set amt_plan_year2=0 where amt_plan_year2 is null   " & _
                " update RPT_In_come_by_Core_out set amt_plan_year3=0 where amt_plan_year3 is null"
            MDConnection.Conn.Execute(SQLStr)
            '=============
            SQLStr = "  delete RPT_In_come_by_detail_Grp "
            ' Emptied again so the same prefix table can hold plan sums. Its earlier Total, amt
            ' and open_amt values were already copied into the report, so they are not needed any
            ' more.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3) " & _
                 "      select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3)  from RPT_In_come_by_Core_out group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(SQLStr)


            ' Only grp='Grp' rows take the prefix plan sums. The following statements do the same
            ' for the other three plan columns.
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year from RPT_In_come_by_detail_Grp  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1 from RPT_In_come_by_detail_Grp  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2 from RPT_In_come_by_detail_Grp  " & _
              " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3 from RPT_In_come_by_detail_Grp  " & _
            " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Grp' "
            MDConnection.Conn.Execute(SQLStr)
            '-------------------
            SQLStr = "  delete RPT_In_come_by_Core_out_Cal "
            ' RPT_In_come_by_Core_out_Cal repeats the '01' minus '02' calculation for the plan
            ' columns, with a _1 and a _2 column for each figure.
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck) " & _
                 "      select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_out where  sf_id='01' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck) " & _
               "      select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_out where  sf_id='02' "
            MDConnection.Conn.Execute(SQLStr)


            ' The plan NULLs were already zeroed before this step, and a row '01' or '02' that is
            ' missing altogether counts as 0.
            SQLStr = "  insert into  RPT_In_come_by_Core_out_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck) " & _
               "      select '03' ,isnull(sum(amt_plan_this_yea_1),0),isnull(sum(amt_plan_year1_1),0), isnull(sum(amt_plan_year2_1),0) , isnull(sum(amt_plan_year3_1),0),isnull(sum(amt_plan_this_yea_2),0),isnull(sum(amt_plan_year1_2),0), isnull(sum(amt_plan_year2_2),0) , isnull(sum(amt_plan_year3_2),0) ,1  from RPT_In_come_by_Core_out_Cal    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  delete RPT_In_come_by_Core_out_Cal where lck=0 "
            ' Removes the two source rows and keeps only the combined '03' row.
            MDConnection.Conn.Execute(SQLStr)

            ' For example, amt_plan_this_yea_1 900 and amt_plan_this_yea_2 400 give 500. The
            ' isnull wrappers at insert time mean these subtractions never see NULL.
            SQLStr = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update  RPT_In_come_by_Core_out_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            MDConnection.Conn.Execute(SQLStr)

            'update cal
            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_this_year =RPT_In_come_by_Core_out_Cal .amt_plan_this_year from RPT_In_come_by_Core_out_Cal  " & _
                " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year1 =RPT_In_come_by_Core_out_Cal .amt_plan_year1 from RPT_In_come_by_Core_out_Cal  " & _
               " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year2 =RPT_In_come_by_Core_out_Cal .amt_plan_year2 from RPT_In_come_by_Core_out_Cal  " & _
              " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "  update RPT_In_come_by_Core_out set amt_plan_year3 =RPT_In_come_by_Core_out_Cal .amt_plan_year3 from RPT_In_come_by_Core_out_Cal  " & _
            " where LEFT(RPT_In_come_by_Core_out.sf_id,2) =LEFT(RPT_In_come_by_Core_out_Cal.sf_id,2)  and RPT_In_come_by_Core_out.Grp='Cal' "
            MDConnection.Conn.Execute(SQLStr)

        Else
            ' With CheckBox5 checked, the report and item tables are reloaded the same way as in
            ' the full branch. amt, open_amt, Total and the plan columns of the report lines are
            ' not filled in this branch.
            SQLStr = "    delete RPT_In_come_by_Core_out "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(SQLStr)


            SQLStr = " insert into  RPT_In_come_by_Core_out (SF_id,SF_nm,SF_nm_E,grp) " & _
            "     SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_out   "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "    delete RPT_In_come_by_Core_out_item "
            MDConnection.Conn.Execute(SQLStr)


            ' Item rows go in with lck=0 and stay that way, because this branch never adds summary
            ' rows or deletes the detail rows. The report can therefore read the priced detail
            ' rows directly.
            SQLStr = " insert into  RPT_In_come_by_Core_out_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
            "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_out_item   "
            MDConnection.Conn.Execute(SQLStr)
            ' RPT_Barande has to be filled before the pricing updates below read it, just as in
            ' the full branch.
            Call Barrance_Month()
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR' and RPT_In_come_by_Core_out_item.List_id=0   "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
            " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=0 "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=0    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
       " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'  and RPT_In_come_by_Core_out_item.List_id=1  "
            MDConnection.Conn.Execute(SQLStr)

            ' Opening balances fill Total_amt2 by chk for every List_id. This is the last step of
            ' this branch, so the item rows keep one value per account.
            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR'    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR'    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(SQLStr)

            SQLStr = "  update RPT_In_come_by_Core_out_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
             " where RPT_Barande.ac_code= RPT_In_come_by_Core_out_item.ac_code and RPT_In_come_by_Core_out_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(SQLStr)
        End If
    End Sub

End Class
