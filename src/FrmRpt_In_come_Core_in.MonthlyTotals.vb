' Rebuilds a set of report tables for an income report from definition tables and account figures,
' entirely through SQL statements sent on MDConnection.Conn, with the form's date pickers,
' CheckBox5 and the txty4 text box as inputs. SUM_Month copies header rows from In_come_by_Core_in
' and item rows from In_come_by_Core_in_item into their RPT_ tables, calls Barrance_Month, and
' then fills each item's amounts from RPT_Barande according to its chk and List_id. With CheckBox5
' unchecked it goes on to roll items into headers, build group and calculated rows through scratch
' tables, and load plan figures from AP_Budget for the three budget columns after the selected
' month. Most scratch tables follow one pattern: detail rows are inserted with lck=0, summary rows
' with lck=1, and then the 0 rows are deleted, so the order of statements matters throughout.
' Every table is emptied at the start of its step, so each run replaces the previous run's rows.
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads dpFromDate, dpMonth, CheckBox5 and txty4, and writes only database tables. No
    ''' transaction or error handling is shown, so if an Execute call throws, the exception leaves
    ''' SUM_Month and the tables stay as the last completed statement left them.
    ''' </summary>
    Private Sub SUM_Month()


        Dim SQL As String


        Dim tm1 As Integer
        Dim tm2 As Integer


        tm1 = (Format(dpFromDate.Value, "yyyy"))
        tm2 = (Format(dpToDate.Value, "yyyy"))

        tm1 = tm1 - 1
        tm2 = tm2 - 1

        ' Unchecked runs the full rebuild below. Checked takes the Else branch, which repeats only
        ' the copy and per-item amount steps and computes no header totals, group rows, calculated
        ' rows or plan figures.
        If Not CheckBox5.Checked = True Then
            '################################################
            SQL = "    delete RPT_In_come_by_Core_in "
            ' Both report tables are emptied before the copy so rows from an earlier run cannot
            ' mix with this one. Every later step joins or sums over whole tables, so a leftover
            ' row would change the results.
            MDConnection.Conn.Execute(SQL)
            SQL = "    delete RPT_In_come_by_Core_in_item "
            MDConnection.Conn.Execute(SQL)


            ' Header rows are copied with only their key, names and grp flag. amt, open_amt, Total
            ' and the plan columns start as inserted and are filled by later updates.
            SQL = " insert into  RPT_In_come_by_Core_in (SF_id,SF_nm,SF_nm_E,grp)   " & _
                  "   SELECT  SF_id,SF_nm,SF_nm_E,grp  from    In_come_by_Core_in   "
            MDConnection.Conn.Execute(SQL)

            ' Every copied item row gets lck=0, which marks it as a detail row. It is removed once
            ' the summary rows with lck=1 have been added further down.
            SQL = " insert into  RPT_In_come_by_Core_in_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)   " & _
                  "   SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from    In_come_by_Core_in_item   "
            MDConnection.Conn.Execute(SQL)
            '##################
            Call Barrance_Month()
            '##################
            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  " & _
                  " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR' and RPT_In_come_by_Core_in_item.List_id=0   "

            ' Runs after Barrance_Month, so it reads RPT_Barande as that call leaves it. For
            ' List_id 0 items, Total_amt takes a close_amt column chosen by chk: DR takes the
            ' debit, CR the credit, and the next two updates take their difference. With
            ' close_amt_dr 1500 and close_amt_cr 400, this gives 1500 for DR, 400 for CR, 1100 for
            ' DR-CR and -1100 for CR-DR. Items with any other chk, or with no RPT_Barande row for
            ' their ac_code, keep Total_amt as inserted.
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  " & _
                  " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR' and RPT_In_come_by_Core_in_item.List_id=0   "

            MDConnection.Conn.Execute(SQL)


            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  " & _
                  " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=0 "
            ' DR-CR and CR-DR give the same size with opposite sign, so an item's sign in the
            ' later sums depends only on its chk.
            MDConnection.Conn.Execute(SQL)


            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  " & _
                  " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=0    "
            MDConnection.Conn.Execute(SQL)

            '##############################################################################################################
            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            ' List_id 1 items take the amt_dr and amt_cr columns of RPT_Barande instead of the
            ' close_ columns, with the same four chk rules. The List_id filter in each statement
            ' keeps the two sets from overwriting each other's Total_amt.
            MDConnection.Conn.Execute(SQL)


            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  " & _
                  "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  " & _
                 "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  " & _
                  "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            ' This is the last of the four List_id 1 rules. An item's List_id and chk together
            ' choose exactly one of the eight statements above, so each item is written at most
            ' once.
            MDConnection.Conn.Execute(SQL)
            '##############################################################################################################
            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR'    "
            ' Total_amt2 is filled from the open_amt columns with the same chk rules but no
            ' List_id filter, so List_id 0 and 1 items are treated alike here. With open_amt_dr
            ' 300 and open_amt_cr 50, a CR-DR item gets -250 and a DR-CR item 250.
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR'    "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  " & _
                 "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  " & _
                 "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(SQL)

            ' Adds one summary row per SF_id, kong and phk, with lck=1 and no AC_code or chk. SUM
            ' skips NULL, so items left unmatched above do not blank the sum, but a group where
            ' every value is NULL gets NULL. Two items of SF_id '0101' with Total_amt 200 and 300
            ' and the same kong and phk give one row of 500.
            SQL = " insert into  RPT_In_come_by_Core_in_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)   " & _
                  "   SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Core_in_item " & _
                  " group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(SQL)

            ' Deleting the lck=0 detail rows must come after the insert, or the sums would be
            ' lost. It must also come before the header update, or each amount would be counted
            ' twice: once in its detail row and once in its summary row.
            SQL = "delete RPT_In_come_by_Core_in_item where lck=0"
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt=(select sum(RPT_In_come_by_Core_in_item.Total_amt) " & _
                  " from RPT_In_come_by_Core_in_item " & _
                  " where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item.SF_id)   "
            ' Each header row takes amt and open_amt from the summed item rows with the same
            ' SF_id. Header rows with no items get NULL, as inserted.
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set open_amt=(select sum(RPT_In_come_by_Core_in_item.Total_amt2) " & _
                  " from RPT_In_come_by_Core_in_item " & _
                  " where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item.SF_id)   "
            MDConnection.Conn.Execute(SQL)

            ' Total is NULL wherever amt or open_amt is NULL, because SQL arithmetic with NULL
            ' gives NULL. With amt 500 and open_amt 200, Total is 700.
            SQL = "  update RPT_In_come_by_Core_in set Total=amt+open_amt  "
            MDConnection.Conn.Execute(SQL)
            '##################
            SQL = "  delete RPT_In_come_by_detail_Grp "
            ' RPT_In_come_by_detail_Grp is a scratch table that is reused later for plan figures,
            ' so it is emptied before each fill.
            MDConnection.Conn.Execute(SQL)

            ' Groups headers by the first two characters of sf_id. The sum covers every header
            ' sharing the prefix, including the Grp row itself with whatever it holds by now, and
            ' SUM skips its NULLs. Headers '0101' with Total 500 and '0102' with Total 200, plus a
            ' Grp row '01' that is still NULL, give a prefix '01' row of 700.
            SQL = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)  " & _
                  "     select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_Core_in group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(SQL)

            ' Only headers whose grp is 'Grp' take the prefix sums; other headers keep their own
            ' item sums. Total, amt and open_amt are copied by three separate statements with the
            ' same join, so a new column would need its own statement.
            SQL = "  update RPT_In_come_by_Core_in set Total =RPT_In_come_by_detail_Grp .Total from RPT_In_come_by_detail_Grp  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt =RPT_In_come_by_detail_Grp .amt from RPT_In_come_by_detail_Grp  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set open_amt =RPT_In_come_by_detail_Grp .open_amt from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                " and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(SQL)
            '##################
            SQL = "  delete RPT_In_come_by_detail_Cal "
            ' RPT_In_come_by_detail_Cal holds headers '01' and '02' side by side so they can be
            ' subtracted. It is emptied first so that only this run's rows are summed.
            MDConnection.Conn.Execute(SQL)

            ' Header '01' goes into amt1 and open_amt1, and header '02' into amt2 and open_amt2,
            ' each with lck=0. The sf_id match is exact, so only headers whose whole key is '01'
            ' or '02' are used. These may be Grp rows that hold the prefix sums written just
            ' above.
            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " & _
                  "     select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_in where  sf_id='01' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " & _
             "     select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Core_in where  sf_id='02' "
            MDConnection.Conn.Execute(SQL)

            ' An aggregate without GROUP BY always returns one row, so row '03' with lck=1 is
            ' inserted even when neither header exists. Summing over both rows puts the '01' and
            ' '02' figures in that one row. If header '02' is absent, sum(amt2) is NULL, and the
            ' difference below becomes NULL too, because no isnull is applied here.
            SQL = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " & _
                          "    select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal   "
            MDConnection.Conn.Execute(SQL)

            ' Leaves only the '03' row, so the following updates act on that single row.
            SQL = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(SQL)

            ' amt is amt1 minus amt2, so '01' amt 1000 and '02' amt 400 give 600. open_amt is
            ' worked out the same way, and Total is then their sum.
            SQL = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(SQL)

            ' Headers with grp 'Cal' whose sf_id starts with '03' take the difference. The scratch
            ' table holds only row '03', so Cal headers with any other prefix keep their own
            ' values.
            SQL = "  update RPT_In_come_by_Core_in set Total =RPT_In_come_by_detail_Cal .Total from RPT_In_come_by_detail_Cal  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal  " & _
                 " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  " & _
                 " and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(SQL)

            '################################################


            SQL = " update  RPT_In_come_by_Core_in set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "

            ' Report plan columns start at 0, so headers that the plan updates below do not match
            ' still show a number rather than NULL.
            MDConnection.Conn.Execute(SQL)

            SQL = " update  RPT_In_come_by_Core_in set  amt_plan_this_year=0 , " & _
                  "     amt_plan_year1=0 ,  amt_plan_year2=0 ,   " & _
                  " amt_plan_year3=0   "
            MDConnection.Conn.Execute(SQL)

            SQL = "  delete  RPT_In_come_by_Core_in_Item_ac "
            ' RPT_In_come_by_Core_in_Item_ac collects per-account budget sums. It is emptied so
            ' that the lck summing below sees only this run's rows.
            MDConnection.Conn.Execute(SQL)

            ' Format with "MM" gives a two-digit month, so each month of dpMonth reaches exactly
            ' one branch. Each branch fills amt1, amt2 and amt3 from the three budget columns T
            ' that follow the month number, wrapping past T12 to T1.
            If Format(dpMonth.Value, "MM") = "01" Then

                ' For '01', amt1, amt2 and amt3 come from T2, T3 and T4, summed per ac_code. The
                ' year test compares year(DT_year1) with dpFromDate's year passed as quoted text.
                ' The text of AllUser.Shr_Donnor and AllUser.Office_com2 is spliced in before
                ' GROUP BY, so whatever they hold becomes part of the filter. Each insert adds its
                ' own lck=0 rows and leaves the other two amt columns NULL.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                            " SELECT  ac_code,SUM (T2),0 from  AP_Budget " & _
                            " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                            " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                           " SELECT  ac_code,SUM (T3),0 from  AP_Budget " & _
                           " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                           " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                          " SELECT  ac_code,SUM (T4),0 from  AP_Budget " & _
                                          " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                          " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            ElseIf Format(dpMonth.Value, "MM") = "02" Then
                ' '02' moves one column on, giving T3, T4 and T5, all taken from dpFromDate's
                ' year.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                           " SELECT  ac_code,SUM (T3),0 from  AP_Budget " & _
                           " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                           " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                          " SELECT  ac_code,SUM (T4),0 from  AP_Budget " & _
                          " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                          " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                         " SELECT  ac_code,SUM (T5),0 from  AP_Budget " & _
                                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            ElseIf Format(dpMonth.Value, "MM") = "03" Then
                ' '03' takes T4, T5 and T6.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                              " SELECT  ac_code,SUM (T4),0 from  AP_Budget " & _
                              " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                              " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T5),0 from  AP_Budget " & _
                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                        " SELECT  ac_code,SUM (T6),0 from  AP_Budget " & _
                                        " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                        " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            ElseIf Format(dpMonth.Value, "MM") = "04" Then
                ' '04' takes T5, T6 and T7.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                            " SELECT  ac_code,SUM (T5),0 from  AP_Budget " & _
                            " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                            " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                          " SELECT  ac_code,SUM (T6),0 from  AP_Budget " & _
                          " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                          " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                         " SELECT  ac_code,SUM (T7),0 from  AP_Budget " & _
                                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)


            ElseIf Format(dpMonth.Value, "MM") = "05" Then
                ' '05' takes T6, T7 and T8.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T6),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T7),0 from  AP_Budget " & _
                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                        " SELECT  ac_code,SUM (T8),0 from  AP_Budget " & _
                                        " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                        " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            ElseIf Format(dpMonth.Value, "MM") = "06" Then

                ' '06' takes T7, T8 and T9.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T7),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T8),0 from  AP_Budget " & _
                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                        " SELECT  ac_code,SUM (T9),0 from  AP_Budget " & _
                                        " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                        " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            ElseIf Format(dpMonth.Value, "MM") = "07" Then

                ' '07' takes T8, T9 and T10.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T8),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T9),0 from  AP_Budget " & _
                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                       " SELECT  ac_code,SUM (T10),0 from  AP_Budget " & _
                                       " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                       " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            ElseIf Format(dpMonth.Value, "MM") = "08" Then

                ' '08' takes T9, T10 and T11.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T9),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T10),0 from  AP_Budget " & _
                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                       " SELECT  ac_code,SUM (T11),0 from  AP_Budget " & _
                                       " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                       " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            ElseIf Format(dpMonth.Value, "MM") = "09" Then

                ' '09' takes T10, T11 and T12, the last month whose three columns all fall in
                ' dpFromDate's year.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T10),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T11),0 from  AP_Budget " & _
                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "


                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                       " SELECT  ac_code,SUM (T12),0 from  AP_Budget " & _
                                       " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                                       " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            ElseIf Format(dpMonth.Value, "MM") = "10" Then

                ' '10' takes T11 and T12 from dpFromDate's year, then wraps, so amt3 comes from
                ' T1.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T11),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T12),0 from  AP_Budget " & _
                         " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                ' The wrapped column takes its year from txty4 instead of dpFromDate. CDate raises
                ' an exception if txty4.Text cannot be read as a date, which stops the run at this
                ' statement.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                                       " SELECT  ac_code,SUM (T1),0 from  AP_Budget " & _
                                       " where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                                       " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)


            ElseIf Format(dpMonth.Value, "MM") = "11" Then

                ' '11' takes T12 from dpFromDate's year, and T1 and T2 from the year in txty4.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T12),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                           " SELECT  ac_code,SUM (T1),0 from  AP_Budget " & _
                           " where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                           " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck)  SELECT  ac_code,SUM (T2),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)


            ElseIf Format(dpMonth.Value, "MM") = "12" Then

                ' For "12", the columns are T1, T2 and T3, and the year filter uses txty4
                ' rather than dpFromDate.
                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T1),0 from  AP_Budget " & _
                             " where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                             " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt2,lck) " & _
                         " SELECT  ac_code,SUM (T2),0 from  AP_Budget " & _
                         " where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                         " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

                SQL = "     insert into  RPT_In_come_by_Core_in_Item_ac (ac_code,amt3,lck) " & _
                          " SELECT  ac_code,SUM (T3),0 from  AP_Budget " & _
                          " where year(DT_year1)= '" & Format(CDate(txty4.Text), "yyyy") & "'  " & _
                          " " & AllUser.Shr_Donnor & "   " & AllUser.Office_com2 & "    group by  ac_code   "

                MDConnection.Conn.Execute(SQL)

            End If

            ' Collapses the three inserts from the branch into one lck=1 row per AC_code, so amt1,
            ' amt2 and amt3 sit in the same row. If one account in January has T2 summing to 120,
            ' T3 to 90 and T4 to 60, its result row holds 120, 90 and 60. Columns the branches
            ' never fill, such as amt_dr and amt4, sum to NULL.
            SQL = " insert into  RPT_In_come_by_Core_in_Item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2," & _
                  " amt3, amt4, lck) " & _
                  "     SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), " & _
                  " sum(amt3), sum(amt4), 1    from   RPT_In_come_by_Core_in_Item_ac group by AC_code   "

            MDConnection.Conn.Execute(SQL)



            ' This must follow the insert above and come before the joins below, so that each
            ' ac_code matches exactly one row.
            SQL = "delete RPT_In_come_by_Core_in_Item_ac where lck=0"
            MDConnection.Conn.Execute(SQL)

            ' These updates write into the definition table In_come_by_Core_in_Item, not a report
            ' table, so the plan values stay stored between runs. The three plan columns are first
            ' set to 0, then filled for items whose ac_code has a budget row.
            ' amt_plan_this_year is not written here and is read as stored.
            SQL = "  update In_come_by_Core_in_Item set amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0 "
            MDConnection.Conn.Execute(SQL)

            ' Each plan column is set by its own join on ac_code. An account that has a budget row
            ' but NULL in one amt column gets NULL there, not 0.
            SQL = "  update In_come_by_Core_in_Item set amt_plan_year1=RPT_In_come_by_Core_in_Item_ac.amt1 " & _
                  "from RPT_In_come_by_Core_in_Item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update In_come_by_Core_in_Item set amt_plan_year2=RPT_In_come_by_Core_in_Item_ac.amt2 " & _
                 "from RPT_In_come_by_Core_in_Item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update In_come_by_Core_in_Item set amt_plan_year3=RPT_In_come_by_Core_in_Item_ac.amt3 " & _
                "from RPT_In_come_by_Core_in_Item_ac   where In_come_by_Core_in_Item.ac_code= RPT_In_come_by_Core_in_Item_ac.ac_code      "
            MDConnection.Conn.Execute(SQL)
            '###############

            SQL = " delete RPT_In_come_by_Core_in_item1  "
            ' RPT_In_come_by_Core_in_item1 is rebuilt from the definition items, with sf_id stored
            ' in K_id and sf_iten_nm in AC_nm.
            MDConnection.Conn.Execute(SQL)

            SQL = " insert into  RPT_In_come_by_Core_in_item1 ( K_id, AC_code, AC_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,    lck)  " & _
                  "   SELECT   sf_id, AC_code, sf_iten_nm,   amt_plan_this_year,  amt_plan_year1,  " & _
                   " amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,   0 from   In_come_by_Core_in_Item  "
            MDConnection.Conn.Execute(SQL)


            ' Adds one lck=1 row per sf_id carrying the summed plan columns. After the lck=0
            ' copies are deleted next, only these rows remain, keyed by K_id. Items of sf_id
            ' '0101' with year1 plans of 800 and 200 give K_id '0101' a year1 total of 1000.
            SQL = " insert into  RPT_In_come_by_Core_in_item1 ( K_id,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   lck)  " & _
                 "   SELECT   sf_id, sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2),  sum(amt_plan_year3),  1 " & _
                   " from   In_come_by_Core_in_Item group by sf_id   "
            MDConnection.Conn.Execute(SQL)


            SQL = "delete RPT_In_come_by_Core_in_item1 where lck=0"
            ' Follows the same order as the other lck tables: the detail rows are removed only
            ' after the sums exist.
            MDConnection.Conn.Execute(SQL)

            ' Headers take their plan figures where SF_id equals K_id. Headers with no definition
            ' items keep the 0 set earlier, one statement per plan column.
            SQL = "  update RPT_In_come_by_Core_in set amt_plan_this_year=RPT_In_come_by_Core_in_item1.amt_plan_this_year  " & _
                  " from RPT_In_come_by_Core_in_item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item1.k_id     "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year1=RPT_In_come_by_Core_in_item1.amt_plan_year1  " & _
                 " from RPT_In_come_by_Core_in_item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item1.k_id     "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year2=RPT_In_come_by_Core_in_item1.amt_plan_year2  " & _
                 " from RPT_In_come_by_Core_in_item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item1.k_id     "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year3=RPT_In_come_by_Core_in_item1.amt_plan_year3 " & _
                  " from RPT_In_come_by_Core_in_item1  where RPT_In_come_by_Core_in.SF_id= RPT_In_come_by_Core_in_item1.k_id     "
            MDConnection.Conn.Execute(SQL)
            ''#######################
            SQL = "  update RPT_In_come_by_Core_in set amt_plan_this_year=0 where amt_plan_this_year is null  " & _
                   " update RPT_In_come_by_Core_in set amt_plan_year1=0 where amt_plan_year1 is null  " & _
                   " update RPT_In_come_by_Core_in set amt_plan_year2=0 where amt_plan_year2 is null   " & _
                    " update RPT_In_come_by_Core_in set amt_plan_year3=0 where amt_plan_year3 is null"
            ' A matched header whose items all hold NULL gets a NULL sum from the updates above.
            ' These four statements, sent as one batch, turn such values back into 0 before they
            ' feed the group sums.
            MDConnection.Conn.Execute(SQL)
            ''######################

            SQL = "  delete RPT_In_come_by_detail_Grp "
            ' The group scratch table is emptied and refilled with plan sums only. The headers
            ' already hold the group balances from the earlier fill.
            MDConnection.Conn.Execute(SQL)

            ' As with the balances, each prefix sum includes the Grp row itself, so a Grp row that
            ' still holds a nonzero plan of its own adds it to its group total.
            SQL = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3) " & _
                  " " & _
                    "    select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3)  from RPT_In_come_by_Core_in group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(SQL)

            ' Only grp 'Grp' headers take the sums, with one statement per plan column.
            SQL = "  update RPT_In_come_by_Core_in set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year from RPT_In_come_by_detail_Grp  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1 from RPT_In_come_by_detail_Grp  " & _
                 " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                 " and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2 from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                " and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3 from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  " & _
                " and RPT_In_come_by_Core_in.Grp='Grp' "
            MDConnection.Conn.Execute(SQL)
            ''##########################################################
            SQL = "  delete RPT_In_come_by_Core_in_Cal "
            ' RPT_In_come_by_Core_in_Cal is the plan counterpart of RPT_In_come_by_detail_Cal and
            ' is emptied for the same reason.
            MDConnection.Conn.Execute(SQL)

            ' This uses the same '01' minus '02' rule as the balances, with the plan columns
            ' suffixed _1 and _2; amt_plan_this_yea_1 is spelled as in the table. With '01' year1
            ' plan 800 and '02' 300, row '03' gets 500. A missing row '02' counts as 0.
            SQL = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck)  " & _
                  "     select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_in where  sf_id='01' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)  " & _
             "     select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Core_in where  sf_id='02' "
            MDConnection.Conn.Execute(SQL)


            ' An aggregate without GROUP BY always returns one row, so row '03' is inserted even
            ' if neither header exists. In that case every isnull gives 0 and all the differences
            ' below are 0.
            SQL = "  insert into  RPT_In_come_by_Core_in_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)  " & _
                          "    select '03' ,isnull(sum(amt_plan_this_yea_1),0),isnull(sum(amt_plan_year1_1),0), isnull(sum(amt_plan_year2_1),0) , isnull(sum(amt_plan_year3_1),0),isnull(sum(amt_plan_this_yea_2),0),isnull(sum(amt_plan_year1_2),0), isnull(sum(amt_plan_year2_2),0) , isnull(sum(amt_plan_year3_2),0) ,1 " & _
                          " from RPT_In_come_by_Core_in_Cal    "
            MDConnection.Conn.Execute(SQL)

            ' Leaves the single '03' row for the subtraction updates.
            SQL = "  delete RPT_In_come_by_Core_in_Cal where lck=0 "
            MDConnection.Conn.Execute(SQL)

            ' One statement per plan column writes the _1 minus _2 difference into the unsuffixed
            ' column.
            SQL = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update  RPT_In_come_by_Core_in_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            MDConnection.Conn.Execute(SQL)

            ' Only Cal headers whose sf_id starts with '03' match the single scratch row. Other
            ' Cal headers keep the plan values from their own items.
            SQL = "  update RPT_In_come_by_Core_in set amt_plan_this_year =RPT_In_come_by_Core_in_Cal .amt_plan_this_year from RPT_In_come_by_Core_in_Cal  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year1 =RPT_In_come_by_Core_in_Cal .amt_plan_year1 from RPT_In_come_by_Core_in_Cal  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year2 =RPT_In_come_by_Core_in_Cal .amt_plan_year2 from RPT_In_come_by_Core_in_Cal  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in set amt_plan_year3 =RPT_In_come_by_Core_in_Cal .amt_plan_year3 from RPT_In_come_by_Core_in_Cal  " & _
                  " where LEFT(RPT_In_come_by_Core_in.sf_id,2) =LEFT(RPT_In_come_by_Core_in_Cal.sf_id,2)  " & _
                  " and RPT_In_come_by_Core_in.Grp='Cal' "
            MDConnection.Conn.Execute(SQL)
            '##########################################################
        Else
            SQL = "    delete RPT_In_come_by_Core_in "
            ' The checked path repeats the first part of the unchecked path, with the same copies
            ' and the same per-item amount updates. Header amounts, group rows, calculated rows
            ' and plan columns stay as inserted.
            MDConnection.Conn.Execute(SQL)
            SQL = "    delete RPT_In_come_by_Core_in_item "
            MDConnection.Conn.Execute(SQL)

            SQL = " insert into  RPT_In_come_by_Core_in (SF_id,SF_nm,SF_nm_E,grp)   " & _
                  "   SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Core_in   "
            MDConnection.Conn.Execute(SQL)

            SQL = "    delete RPT_In_come_by_Core_in_item "
            MDConnection.Conn.Execute(SQL)

            SQL = " insert into  RPT_In_come_by_Core_in_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)   " & _
                  "   SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Core_in_item   "
            ' Item rows here keep lck=0 and their AC_code, because this path never inserts summary
            ' rows or deletes the detail rows.
            MDConnection.Conn.Execute(SQL)

            '##################
            Call Barrance_Month()
            '##################
            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  " & _
                  " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR' and RPT_In_come_by_Core_in_item.List_id=0   "

            ' Uses the same List_id 0 rules as the unchecked path: a close_amt column or a
            ' difference, chosen by chk. Barrance_Month runs just before, so RPT_Barande is read
            ' as that call leaves it.
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  " & _
                  " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR' and RPT_In_come_by_Core_in_item.List_id=0   "

            MDConnection.Conn.Execute(SQL)


            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  " & _
                  " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=0 "
            MDConnection.Conn.Execute(SQL)


            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  " & _
                  " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=0    "
            MDConnection.Conn.Execute(SQL)
            '##############################################################################################################
            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            ' List_id 1 items again take amt_dr and amt_cr. A change to these rules has to be made
            ' in both branches for the two paths to keep giving the same item amounts.
            MDConnection.Conn.Execute(SQL)


            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  " & _
                  "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  " & _
                 "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  " & _
                  "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR'  and RPT_In_come_by_Core_in_item.List_id=1  "
            MDConnection.Conn.Execute(SQL)
            '##############################################################################################################
            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR'    "
            ' Total_amt2 comes from the open_amt columns for every List_id. This ends the checked
            ' path with the item rows filled but not summed into their headers.
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  " & _
                   " where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR'    "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  " & _
                 "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(SQL)

            SQL = "  update RPT_In_come_by_Core_in_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  " & _
                 "  where RPT_Barande.ac_code= RPT_In_come_by_Core_in_item.ac_code and RPT_In_come_by_Core_in_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(SQL)
        End If
    End Sub

End Class
