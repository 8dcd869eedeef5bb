' Rebuilds the liability report tables in the database from the BLS_liability templates and
' per-account balances, using SQL sent through MDConnection.Conn and read back through
' MDConnection.LoadRs into RSC. The chk_kip and CheckBox5 check boxes pick one of three paths, and
' the dpFromDate and dpToDate pickers bound the period. Each path empties and refills
' RPT_BLS_liability and RPT_BLS_liability_item, then fills item amounts from per-account balances
' in RPT_Barande. Every path ends with the same summation steps, which roll line values up into
' the I, II and III heading rows. Scratch tables are emptied and reused again and again, so the
' order of the statements matters throughout.
Imports excel = Microsoft.Office.Interop.Excel
Imports Excel2 = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_BLS_liability

    ''' <summary>
    ''' Results are left only in the RPT_ tables and nothing is returned. Each statement runs on its
    ''' own with no transaction in this method, so a statement that throws leaves the tables partly
    ''' rebuilt, with the earlier statements already applied.
    ''' </summary>
    Private Sub SUM_OPENSUPP()


        Dim StrSql As String
        Dim amt_in As Double
        Dim Y5_OPEN As Integer = (Format(dpFromDate.Value, "yyyy"))
        Dim y_close As Integer = (Format(dpToDate.Value, "yyyy"))
        Dim Y4_OPEN As Integer = Y5_OPEN - 1
        Dim Y4_close As Integer = y_close - 1
        ' With chk_kip checked, balances are read from RPT_Barande after Barrance is called.
        ' Otherwise the Else branch at the end builds RPT_Barande itself from the Opening and
        ' gen_jn tables.
        If chk_kip.Checked = True Then
            ' With CheckBox5 checked, only the item amounts are filled. This branch never writes
            ' amt, open_amt or Total on RPT_BLS_liability, and it skips the item roll-up and the
            ' Grp and Cal steps that the sibling branch performs.
            If CheckBox5.Checked = True Then

                ' Both report tables are emptied before the templates are copied in, so each run
                ' starts from the template rows and does not add to the previous run's output.
                StrSql = "    delete RPT_BLS_liability  "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "    delete RPT_BLS_liability_item "
                MDConnection.Conn.Execute(StrSql)

                ' The heading rows are copied with their SF_id, which is the key that item rows
                ' use to point at their line.
                StrSql = " insert into  RPT_BLS_liability  (SF_id,SF_nm,SF_nm_E,grp)  " & _
                         "    SELECT  SF_id,SF_nm,SF_nm_E,grp  from   BLS_liability   "

                MDConnection.Conn.Execute(StrSql)


                StrSql = "    delete RPT_BLS_liability_item "
                MDConnection.Conn.Execute(StrSql)

                ' Every template item is copied with lck=0 to mark it as a detail row. Other
                ' branches rely on that mark to delete detail rows once their grouped totals have
                ' been inserted.
                StrSql = " insert into  RPT_BLS_liability_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " & _
                         "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   BLS_liability_item   "

                MDConnection.Conn.Execute(StrSql)

                ' All the updates that follow join on RPT_Barande.ac_code, so Barrance is called
                ' before them.
                Barrance()

                ' Item rule: chk names the balance side that gives the amount ('DR', 'CR', 'DR-CR'
                ' or 'CR-DR'). List_id chooses between closing balances (0) and period movements
                ' amt_dr/amt_cr (1). Items with another chk or List_id value, or with no matching
                ' ac_code, are not touched and keep NULL.
                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' and RPT_BLS_liability_item.List_id=0   "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' and RPT_BLS_liability_item.List_id=0   "
                MDConnection.Conn.Execute(StrSql)

                ' Example: close_amt_dr 500 and close_amt_cr 200 give a 'DR-CR' item 300, while a
                ' 'CR-DR' item on the same account gets -300.
                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'  and RPT_BLS_liability_item.List_id=0 "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'  and RPT_BLS_liability_item.List_id=0    "
                MDConnection.Conn.Execute(StrSql)

                ' List_id 1 items use the movement columns rather than closing balances. For
                ' example, amt_dr 900 and amt_cr 250 give 650 for 'DR-CR'.
                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'  and RPT_BLS_liability_item.List_id=1  "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'  and RPT_BLS_liability_item.List_id=1  "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR'  and RPT_BLS_liability_item.List_id=1  "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR'  and RPT_BLS_liability_item.List_id=1  "
                MDConnection.Conn.Execute(StrSql)


                ' Total_amt2 is filled from opening balances for items of any List_id, with the
                ' same chk forms. For example, open_amt_dr 80 and open_amt_cr 30 give 50 for
                ' 'DR-CR'.
                StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR'    "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR'    "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(StrSql)


                ' Items that no update matched still hold NULL. Zeroing them here matters because
                ' the addition to account 145 below would leave a NULL Total_amt as NULL, since
                ' NULL plus a number is NULL in SQL.
                StrSql = "  update RPT_BLS_liability_item set Total_amt=0 where Total_amt is null   "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt2=0 where Total_amt2 is null   "
                MDConnection.Conn.Execute(StrSql)


                ' The net credit of all accounts whose code starts with 6 or 7 is taken from
                ' closing balances and added to the item for account 145. Example: closing credit
                ' 1,000 and closing debit 400 across those accounts add 600. An aggregate without
                ' GROUP BY returns one row even when no account matches; its amt is then null and
                ' nothing is added.
                MDConnection.LoadRs("select SUM(close_amt_cr-close_amt_dr ) as amt from  RPT_Barande where LEFT (ac_code,1)='7' or  LEFT (ac_code,1)='6'   ", RSC)
                If RSC.RecordCount > 0 AndAlso Not IsDBNull(RSC.Fields("amt").Value) Then

                    ' The sum is concatenated into the SQL text, and the update adds it to every
                    ' item row whose ac_code is '145'.
                    StrSql = "  update RPT_BLS_liability_item set Total_amt = Total_amt + " & RSC.Fields("amt").Value & " where ac_code='145'   "
                    MDConnection.Conn.Execute(StrSql)
                    If RSC.Fields("amt").Value > 0 Then
                    Else
                    End If

                    ' This is the same net credit of accounts starting with 6 or 7, taken from
                    ' opening balances and added to Total_amt2 of account 145. It sits inside the
                    ' check above, so it runs only when the closing sum was not NULL.
                    MDConnection.LoadRs("select SUM(open_amt_cr-open_amt_dr ) as amt from  RPT_Barande where LEFT (ac_code,1)='7' or  LEFT (ac_code,1)='6'   ", RSC)
                    If RSC.RecordCount > 0 AndAlso Not IsDBNull(RSC.Fields("amt").Value) Then

                        StrSql = "  update RPT_BLS_liability_item set Total_amt2 = Total_amt2 + " & RSC.Fields("amt").Value & " where ac_code='145'   "
                        MDConnection.Conn.Execute(StrSql)
                        If RSC.Fields("amt").Value > 0 Then
                        Else
                        End If
                    End If
                End If

            Else
                ' This branch repeats the rebuild above, then also rolls item amounts up into
                ' their lines and runs the Grp and Cal steps.
                StrSql = "    delete RPT_BLS_liability  "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "    delete RPT_BLS_liability_item "
                MDConnection.Conn.Execute(StrSql)

                ' Unlike the CheckBox5 branch, the no column is copied here as well.
                StrSql = " insert into  RPT_BLS_liability  (SF_id,no,SF_nm,SF_nm_E,grp)  " & _
                         "    SELECT  SF_id,no,SF_nm,SF_nm_E,grp  from   BLS_liability   "

                MDConnection.Conn.Execute(StrSql)


                StrSql = "    delete RPT_BLS_liability_item "
                MDConnection.Conn.Execute(StrSql)

                StrSql = " insert into  RPT_BLS_liability_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " & _
                         "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   BLS_liability_item   "

                MDConnection.Conn.Execute(StrSql)

                Barrance()

                ' These item updates follow the same chk and List_id rules as the branch above,
                ' reading from the RPT_Barande rows that Barrance leaves.
                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' and RPT_BLS_liability_item.List_id=0   "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' and RPT_BLS_liability_item.List_id=0   "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'  and RPT_BLS_liability_item.List_id=0 "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'  and RPT_BLS_liability_item.List_id=0    "
                MDConnection.Conn.Execute(StrSql)


                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'  and RPT_BLS_liability_item.List_id=1  "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'  and RPT_BLS_liability_item.List_id=1  "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR'  and RPT_BLS_liability_item.List_id=1  "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR'  and RPT_BLS_liability_item.List_id=1  "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR'    "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                         "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR'    "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                           "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                          "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(StrSql)


                ' NULLs are zeroed here for the same reason as above: the account 145 additions
                ' below need a non-NULL starting value.
                StrSql = "  update RPT_BLS_liability_item set Total_amt=0 where Total_amt is null   "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability_item set Total_amt2=0 where Total_amt2 is null   "
                MDConnection.Conn.Execute(StrSql)


                ' In this branch the opening adjustment below runs whether or not this closing sum
                ' is NULL, because it is not nested inside this check.
                MDConnection.LoadRs("select SUM(close_amt_cr-close_amt_dr ) as amt from  RPT_Barande where LEFT (ac_code,1)='7' or  LEFT (ac_code,1)='6'   ", RSC)
                If RSC.RecordCount > 0 AndAlso Not IsDBNull(RSC.Fields("amt").Value) Then

                    StrSql = "  update RPT_BLS_liability_item set Total_amt = Total_amt + " & RSC.Fields("amt").Value & " where ac_code='145'   "
                    MDConnection.Conn.Execute(StrSql)
                    If RSC.Fields("amt").Value > 0 Then
                    Else
                    End If
                End If

                MDConnection.LoadRs("select SUM(open_amt_cr-open_amt_dr ) as amt from  RPT_Barande where LEFT (ac_code,1)='7' or  LEFT (ac_code,1)='6'   ", RSC)
                If RSC.RecordCount > 0 AndAlso Not IsDBNull(RSC.Fields("amt").Value) Then

                    StrSql = "  update RPT_BLS_liability_item set Total_amt2 = Total_amt2 + " & RSC.Fields("amt").Value & " where ac_code='145'   "
                    MDConnection.Conn.Execute(StrSql)
                    If RSC.Fields("amt").Value > 0 Then
                    Else
                    End If
                End If

                ' Roll-up: one row per SF_id, kong and phk is inserted with the summed amounts and
                ' lck=1. For example, three '01' items with Total_amt 100, 50 and -20 become one
                ' row holding 130. SUM skips NULLs, and only rows that are NULL throughout give
                ' NULL.
                StrSql = " insert into  RPT_BLS_liability_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)  " & _
                               "    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_BLS_liability_item  group by  SF_id,kong,phk "
                MDConnection.Conn.Execute(StrSql)

                ' The delete runs after the insert, so the grouped lck=1 rows survive and the
                ' lck=0 detail rows go. Running it first would leave nothing to sum. The surviving
                ' rows carry no AC_code, chk, List_id or List.
                StrSql = "delete RPT_BLS_liability_item where lck=0"
                MDConnection.Conn.Execute(StrSql)


                ' Each line's amt becomes the sum of its remaining item rows. A line with no items
                ' gets NULL, because the subquery then finds no rows.
                StrSql = "  update RPT_BLS_liability set amt=(select sum(RPT_BLS_liability_item.Total_amt)  from RPT_BLS_liability_item  where RPT_BLS_liability.SF_id= " & _
                    "RPT_BLS_liability_item.SF_id)   "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set open_amt=(select sum(RPT_BLS_liability_item.Total_amt2)  from RPT_BLS_liability_item  where RPT_BLS_liability.SF_id= " & _
                "RPT_BLS_liability_item.SF_id)   "
                MDConnection.Conn.Execute(StrSql)

                ' Total is NULL for any line whose amt or open_amt is NULL.
                StrSql = "  update RPT_BLS_liability set Total=amt+open_amt  "
                MDConnection.Conn.Execute(StrSql)



                ' Grp step: lines are grouped by the first two characters of sf_id, so '05',
                ' '05.01' and '05.02' all fall in group '05'. The group sums include the heading
                ' line's own current values, and SUM skips NULLs.
                StrSql = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(StrSql)
                StrSql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt) " & _
                                     "      select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_BLS_liability    group by LEFT(sf_id,2) "
                MDConnection.Conn.Execute(StrSql)

                ' Only lines marked Grp='Grp' take the group sums. The LEFT(...,2) join matches
                ' each such line to the group that its own sf_id starts with.
                StrSql = "  update RPT_BLS_liability set Total =RPT_In_come_by_detail_Grp.Total from RPT_In_come_by_detail_Grp " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_BLS_liability.Grp='Grp' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set amt =RPT_In_come_by_detail_Grp.amt from RPT_In_come_by_detail_Grp " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_BLS_liability.Grp='Grp' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set open_amt =RPT_In_come_by_detail_Grp.open_amt from RPT_In_come_by_detail_Grp " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_BLS_liability.Grp='Grp' "
                MDConnection.Conn.Execute(StrSql)

                ' Cal step pattern: the Cal table is emptied, chosen lines are copied in with
                ' lck=0, a total row with a new sf_id and lck=1 is added, and the copies are
                ' deleted. The one remaining row is then written into the Grp='Cal' line whose
                ' sf_id starts with the same two characters.
                StrSql = "  delete RPT_In_come_by_detail_Cal "
                MDConnection.Conn.Execute(StrSql)

                ' The lines '01', '02' and '03' are copied in. Their amt and open_amt go into amt1
                ' and open_amt1.
                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                                 "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='01' "
                MDConnection.Conn.Execute(StrSql)



                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='02' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='03' "
                MDConnection.Conn.Execute(StrSql)

                ' The total row sums every row currently in Cal, which here is only the three
                ' copies just made. For example, Totals of 100, 40 and -10 give '04' a Total of
                ' 130.
                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,amt2,open_amt1,open_amt2, lck) " & _
                                        "      select '04' ,sum(Total),sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
                MDConnection.Conn.Execute(StrSql)

                ' After this delete exactly one row remains. The updates below depend on that,
                ' because they match only on the first two characters of sf_id.
                StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                MDConnection.Conn.Execute(StrSql)

                ' Total, amt (from amt1) and open_amt (from open_amt1) of the Grp='Cal' line
                ' starting with '04' take the summed values.
                StrSql = "  update RPT_BLS_liability set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set amt =RPT_In_come_by_detail_Cal.amt1 from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set open_amt =RPT_In_come_by_detail_Cal.open_amt1 from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                ' The next step sums lines '05.01' to '05.04' into '06'. Only the first two
                ' characters are compared, so the result lands on the Grp='Cal' line whose sf_id
                ' begins with '06'.
                StrSql = "  delete RPT_In_come_by_detail_Cal "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                                 "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='05.01' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='05.02' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='05.03' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='05.04' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,amt2,open_amt1,open_amt2, lck) " & _
                                      "      select '06' ,sum(Total),sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set amt =RPT_In_come_by_detail_Cal.amt1 from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set open_amt =RPT_In_come_by_detail_Cal.open_amt1 from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  delete RPT_In_come_by_detail_Cal "
                MDConnection.Conn.Execute(StrSql)

                ' Lines '07.01' to '07.05' are summed into '08' in the same way.
                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                                 "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='07.01' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='07.02' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='07.03' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='07.04' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='07.05' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,amt2,open_amt1,open_amt2, lck) " & _
                                      "      select '08' ,sum(Total),sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set amt =RPT_In_come_by_detail_Cal.amt1 from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set open_amt =RPT_In_come_by_detail_Cal.open_amt1 from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  delete RPT_In_come_by_detail_Cal "
                MDConnection.Conn.Execute(StrSql)

                ' This last step reads '04', '06' and '08' from RPT_BLS_liability as the steps
                ' above just wrote them, so it must stay after them. For example, 130, 500 and
                ' -200 give '09' a value of 430.
                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                                 "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='04' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='06' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,open_amt1, lck) " & _
                               "      select  (sf_id) ,Total,(amt), (open_amt),0  from RPT_BLS_liability where  sf_id='08' "
                MDConnection.Conn.Execute(StrSql)


                StrSql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,Total,amt1,amt2,open_amt1,open_amt2, lck) " & _
                                      "      select '09' ,sum(Total),sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set amt =RPT_In_come_by_detail_Cal.amt1 from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)

                StrSql = "  update RPT_BLS_liability set open_amt =RPT_In_come_by_detail_Cal.open_amt1 from RPT_In_come_by_detail_Cal " & _
                        "  where LEFT(RPT_BLS_liability.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_BLS_liability.Grp='Cal' "
                MDConnection.Conn.Execute(StrSql)
            End If
        Else


            ' With chk_kip unchecked, this branch builds the per-account balances itself instead
            ' of calling Barrance. It copies only SF_id and SF_nm into the lines.
            StrSql = "    delete RPT_BLS_liability "
            MDConnection.Conn.Execute(StrSql)
            StrSql = "    delete RPT_BLS_liability_item "
            MDConnection.Conn.Execute(StrSql)

            StrSql = " insert into  RPT_BLS_liability (SF_id,SF_nm)  " & _
                     "    SELECT  SF_id,SF_nm  from   BLS_liability   "

            MDConnection.Conn.Execute(StrSql)


            StrSql = "    delete RPT_BLS_liability_item "
            MDConnection.Conn.Execute(StrSql)

            StrSql = " insert into  RPT_BLS_liability_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)  " & _
                     "    SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   BLS_liability_item   "

            MDConnection.Conn.Execute(StrSql)

            ' AllUser.shr_Department and AllUser.Shr_Donnor are appended as raw SQL text after the
            ' date condition, so each must be empty or a clause that continues the WHERE. This
            ' query only checks whether Opening has rows dated inside the chosen range.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & _
                                AllUser.Shr_Donnor & "   ", RSC)
            If (RSC.RecordCount > 0) Then
                ' If Opening has rows inside the range, those rows become the opening balances.
                ' Otherwise rows dated before the from-date are used. RPT_Barande_1 is emptied
                ' only in these batches, which is why they run before the gen_jn inserts below.
                StrSql = "    delete RPT_Barande_1 " & _
                         " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                         "    SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & _
                         AllUser.Shr_Donnor & ""

                MDConnection.Conn.Execute(StrSql)
            Else
                StrSql = "    delete RPT_Barande_1 " & _
                         " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                         "    SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & _
                         AllUser.Shr_Donnor & ""

                MDConnection.Conn.Execute(StrSql)
            End If
            ' This query checks whether gen_jn has entries inside the range, under the
            ' AllUser.shr_cuntry, Shr_Donnor and Office_com clauses appended after the date test.
            StrSql = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & _
                     AllUser.Shr_Donnor & "   " & AllUser.Office_com & "  "
            MDConnection.LoadRs(StrSql, RSC)
            If (RSC.RecordCount > 0) Then

                ' Journal movements inside the range are summed per ac_code into amt_dr and
                ' amt_cr.
                StrSql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                         "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                         AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(StrSql)



                ' Journal totals dated before the from-date are added as further opening rows. An
                ' account can therefore hold several RPT_Barande_1 rows, which are merged later.
                StrSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                         "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & _
                         AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "


                MDConnection.Conn.Execute(StrSql)
            Else

                ' With no journal entries in the range, only the totals dated before the from-date
                ' are added. amt_dr and amt_cr stay NULL until the zeroing below.
                StrSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                                      "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'   " & _
                                      AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    group by  ac_code   "


                MDConnection.Conn.Execute(StrSql)
            End If
            StrSql = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "

            MDConnection.Conn.Execute(StrSql)
            ' Every NULL in RPT_Barande_1 is set to 0. If all of an account's rows were NULL in
            ' one column, its per-account SUM would be NULL, and the netting comparisons below
            ' would then match nothing.
            StrSql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
                     "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                     "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(StrSql)

            ' RPT_Barande is emptied and rebuilt with one row per ac_code. For example, an Opening
            ' row with debit 1000 and credit 0 plus a prior journal total of debit 200 and credit
            ' 500 give open_amt_dr 1200 and open_amt_cr 500.
            StrSql = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(StrSql)
            StrSql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                     "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"


            MDConnection.Conn.Execute(StrSql)
            'Open
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")

            ' This runs after the debit netting, so rows already netted to a positive debit fail
            ' its condition. A row with equal sides ends with both at 0 either way.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            'Close

            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' In the same example close_amt_cr becomes 500. When both sides are equal, both
            ' updates match and both closing sides become 0.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' The closing side that neither update set is still NULL, and is zeroed here.
            StrSql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
                     "update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                     "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(StrSql)

            ' Items with kong=1 get Total_amt under the same chk and List_id rules, using closing
            ' (0) or movement (1) columns. Items without kong=1 are not touched by these updates
            ' and keep NULL.
            StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.kong=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.kong=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR'  and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.kong=1" & _
                     ""
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR'  and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.kong=1 "
            MDConnection.Conn.Execute(StrSql)


            StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'  and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.kong=1"
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'  and RPT_BLS_liability_item.List_id=0  and RPT_BLS_liability_item.kong=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'  and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.kong=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'  and RPT_BLS_liability_item.List_id=1  and RPT_BLS_liability_item.kong=1 "
            MDConnection.Conn.Execute(StrSql)

            ' Items with phk=1 get Total_amt2 from the same closing and movement columns, not from
            ' opening balances as in the chk_kip branch. An item with both flags set gets both
            ' amounts.
            StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR' and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.phk=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR' and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.phk=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR'  and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.phk=1" & _
                     ""
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR'  and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.phk=1 "
            MDConnection.Conn.Execute(StrSql)


            StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'  and RPT_BLS_liability_item.List_id=0 and RPT_BLS_liability_item.phk=1"
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'  and RPT_BLS_liability_item.List_id=0  and RPT_BLS_liability_item.phk=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='DR-CR'  and RPT_BLS_liability_item.List_id=1 and RPT_BLS_liability_item.phk=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= " & _
                     "RPT_BLS_liability_item.ac_code and RPT_BLS_liability_item.chk='CR-DR'  and RPT_BLS_liability_item.List_id=1  and RPT_BLS_liability_item.phk=1 "
            MDConnection.Conn.Execute(StrSql)



            ' Same lck roll-up as above. Because kong and phk are in the grouping, a line whose
            ' items differ in these flags keeps a separate grouped row for each combination.
            StrSql = " insert into  RPT_BLS_liability_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)  " & _
                               "    SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_BLS_liability_item  group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "delete RPT_BLS_liability_item where lck=0"
            MDConnection.Conn.Execute(StrSql)


            ' amt is taken from the grouped row with kong=1, and amt2 from the row with phk=1. A
            ' line with no such row keeps the NULL it had after the copy.
            StrSql = "  update RPT_BLS_liability set amt=RPT_BLS_liability_item.Total_amt  from RPT_BLS_liability_item  where RPT_BLS_liability.SF_id= " & _
                "RPT_BLS_liability_item.SF_id  and RPT_BLS_liability_item.kong=1 "
            MDConnection.Conn.Execute(StrSql)

            StrSql = "  update RPT_BLS_liability set amt2=RPT_BLS_liability_item.Total_amt2  from RPT_BLS_liability_item  where RPT_BLS_liability.SF_id= " & _
               "RPT_BLS_liability_item.SF_id  and RPT_BLS_liability_item.phk=1 "
            MDConnection.Conn.Execute(StrSql)

            ' close_amt is NULL for any line whose amt or amt2 is NULL.
            StrSql = "  update RPT_BLS_liability set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(StrSql)
        End If
        'Sumation
        '*******&A
        StrSql = " delete RPT_BLS_liability_sum "
        ' Summation runs after every branch. Columns that the chosen branch never filled sum to
        ' NULL, and the heading row then receives NULL for them.
        MDConnection.Conn.Execute(StrSql)

        ' Lines whose SF_id starts with 'I.1.' are copied in under that four-character key with
        ' lck=0. The trailing dot keeps the heading 'I.1' itself out of its own sum.
        StrSql = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                   " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,4)='I.1.'    "
        MDConnection.Conn.Execute(StrSql)


        ' The same lck pattern as before: grouped totals go in with lck=1, then the copies are
        ' deleted. For example, 'I.1.1' amt 100 and 'I.1.2' amt 250 leave one row holding 350.
        StrSql = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSql)


        StrSql = " delete RPT_BLS_liability_sum where lck=0 "
        MDConnection.Conn.Execute(StrSql)

        ' The update has no join condition. The sum table holds at most one row here, so that
        ' row's values go into line 'I.1'. If no line starts with 'I.1.', the table is empty and
        ' 'I.1' is left unchanged.
        StrSql = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 ,RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total  " & _
            "from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='I.1'"
        MDConnection.Conn.Execute(StrSql)
        '*******&A
        StrSql = " delete RPT_BLS_liability_sum "
        MDConnection.Conn.Execute(StrSql)

        ' Lines starting with 'I.2.' roll up into 'I.2' by the same steps.
        StrSql = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                   " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,4)='I.2.'    "
        MDConnection.Conn.Execute(StrSql)


        StrSql = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSql)


        StrSql = " delete RPT_BLS_liability_sum where lck=0 "
        MDConnection.Conn.Execute(StrSql)

        StrSql = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 ,RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total  " & _
            "from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='I.2'"
        MDConnection.Conn.Execute(StrSql)
        '*******&A
        StrSql = " delete RPT_BLS_liability_sum "
        MDConnection.Conn.Execute(StrSql)

        ' Lines starting with 'I.3.' roll up into 'I.3' by the same steps.
        StrSql = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                   " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,4)='I.3.'    "
        MDConnection.Conn.Execute(StrSql)


        StrSql = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSql)


        StrSql = " delete RPT_BLS_liability_sum where lck=0 "
        MDConnection.Conn.Execute(StrSql)

        StrSql = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 ,RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total  " & _
            "from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='I.3'"
        MDConnection.Conn.Execute(StrSql)

        '**********I

        StrSql = " delete RPT_BLS_liability_sum "
        MDConnection.Conn.Execute(StrSql)

        ' Heading 'I' sums the already updated 'I.1', 'I.2' and 'I.3', so these steps must follow
        ' theirs. LEFT(SF_id,2) gives all three the same key 'I.', so they form one group.
        StrSql = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                   " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where SF_id='I.1'    "
        MDConnection.Conn.Execute(StrSql)

        StrSql = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                   " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where SF_id='I.2'    "
        MDConnection.Conn.Execute(StrSql)

        StrSql = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                   " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where SF_id='I.3'    "
        MDConnection.Conn.Execute(StrSql)

        StrSql = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSql)


        StrSql = " delete RPT_BLS_liability_sum where lck=0 "
        MDConnection.Conn.Execute(StrSql)

        ' The single grouped row is written into heading 'I'. As above, an empty sum table leaves
        ' 'I' unchanged.
        StrSql = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 ,RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total  " & _
                 "from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='I'"
        MDConnection.Conn.Execute(StrSql)

        'II
        StrSql = " delete RPT_BLS_liability_sum "
        MDConnection.Conn.Execute(StrSql)

        ' The three-character key 'II.' gathers the lines under II. Lines under III do not match,
        ' because their first three characters are 'III'.
        StrSql = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                   " select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,3)='II.'    "
        MDConnection.Conn.Execute(StrSql)


        StrSql = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSql)


        StrSql = " delete RPT_BLS_liability_sum where lck=0 "
        MDConnection.Conn.Execute(StrSql)

        ' The single grouped row is written into heading 'II'.
        StrSql = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 ,RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total  " & _
                 "from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='II'"
        MDConnection.Conn.Execute(StrSql)


        'III
        StrSql = " delete RPT_BLS_liability_sum "
        MDConnection.Conn.Execute(StrSql)

        ' Lines starting with 'III.' are summed and written into heading 'III' by the same steps.
        StrSql = "   insert into  RPT_BLS_liability_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                   " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_BLS_liability where LEFT (SF_id ,4)='III.'    "
        MDConnection.Conn.Execute(StrSql)


        StrSql = "   insert into  RPT_BLS_liability_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_BLS_liability_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSql)


        StrSql = " delete RPT_BLS_liability_sum where lck=0 "
        MDConnection.Conn.Execute(StrSql)

        StrSql = "  update  RPT_BLS_liability set RPT_BLS_liability.amt= RPT_BLS_liability_sum.amt ,RPT_BLS_liability.amt2= RPT_BLS_liability_sum.amt2 ,RPT_BLS_liability.close_amt= RPT_BLS_liability_sum.close_amt ,RPT_BLS_liability.open_amt= RPT_BLS_liability_sum.open_amt ,RPT_BLS_liability.Total= RPT_BLS_liability_sum.Total  " & _
                "from  RPT_BLS_liability_sum where RPT_BLS_liability.SF_id='III'"
        MDConnection.Conn.Execute(StrSql)
    End Sub
End Class
