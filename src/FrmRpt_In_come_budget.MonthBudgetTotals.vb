' Builds an income-by-budget month report in RPT_ work tables by running SQL through
' MDConnection.Conn. Header and item rows are copied from In_come_by_Budget and
' In_come_by_Budget_item, and item amounts are read from RPT_Barande after Barrance_Month runs.
' With CheckBox5 unchecked, items are then folded and their totals climb to headers, two-character
' groups and calculated rows, and three months of AP_Budget plan figures, chosen by dpMonth, go
' through the same levels; both settings end with the roman-numeral section totals. Many steps
' rebuild a table in place by inserting summed rows flagged lck=1 and deleting the lck=0 rows, and
' each step reads what earlier ones wrote, so their order carries the logic.
Imports ADODB
Partial Public Class FrmRpt_In_come_budget
    Inherits Form

    ''' <summary>
    ''' All work is done by SQL statements sent one at a time through MDConnection.Conn.Execute in a
    ''' fixed order. This method has no error handling, so an exception from any Execute call
    ''' propagates to the caller and every statement after it is skipped.
    ''' </summary>
    Private Sub SUM_Month()
        Dim StrSQL1, st As String
        Dim DTimeToYear1, DTimeToYear2 As Integer

        ' Format returns the year as four-digit text and the assignment converts it to Integer
        ' implicitly; both values are then moved back one, so a year N on the picker gives N-1.
        DTimeToYear1 = Format(dpFromDate.Value, "yyyy")
        DTimeToYear2 = Format(dpToDate.Value, "yyyy")

        DTimeToYear1 = DTimeToYear1 - 1
        DTimeToYear2 = DTimeToYear2 - 1

        ' CheckBox5 unchecked runs the full build: item amounts, folding, roll-ups to headers,
        ' groups, calculated rows and plan figures. When it is checked only headers and items are
        ' reloaded and item amounts set, in the Else part. Both paths then reach the section
        ' totals after End If.
        If Me.CheckBox5.Checked <> True Then

            ' Both RPT_ tables are emptied and refilled from the In_come_by_Budget templates on
            ' every call, so nothing from a previous report survives; the header rows get only
            ' their id, names and grp here, and amounts are set by later statements.
            StrSQL1 = "    delete RPT_In_come_by_Budget "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "    delete RPT_In_come_by_Budget_item "
            MDConnection.Conn.Execute(StrSQL1)


            StrSQL1 = " insert into  RPT_In_come_by_Budget (SF_id,SF_nm,SF_nm_E,grp)" & _
                      "      SELECT  SF_id,SF_nm,SF_nm_E,grp" & _
                      "  from   In_come_by_Budget   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "    delete RPT_In_come_by_Budget_item "
            MDConnection.Conn.Execute(StrSQL1)

            ' Items are copied with lck=0. lck marks rows for an in-place rebuild used throughout
            ' this method: summed rows are inserted into the same table with lck=1, then every
            ' lck=0 row is deleted, leaving only the sums. A new step that inserts detail rows
            ' needs lck=0, or its rows survive that delete and are counted again.
            StrSQL1 = " insert into  RPT_In_come_by_Budget_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)" & _
                   "      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id" & _
                   "  from   In_come_by_Budget_item   "
            MDConnection.Conn.Execute(StrSQL1)

            ' Barrance_Month is called before the first read of RPT_Barande; every update below
            ' joins that table on ac_code, so what it holds at this point decides each item
            ' amount.
            Barrance_Month()


            ' For List_id=0 items Total_amt takes closing balances, picked by chk: 'DR' takes
            ' close_amt_dr, 'CR' close_amt_cr, and 'DR-CR' or 'CR-DR' the difference in that
            ' direction. Example: close_amt_dr 500 and close_amt_cr 200 give 300 for 'DR-CR' and
            ' -300 for 'CR-DR'. Items whose chk or List_id fits none of the eight updates, or
            ' whose ac_code has no RPT_Barande row, keep the Total_amt the copy left them.
            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR' and RPT_In_come_by_Budget_item.List_id=0   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_cr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR' and RPT_In_come_by_Budget_item.List_id=0   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=0 "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=0    "
            MDConnection.Conn.Execute(StrSQL1)

            ' List_id=1 items use amt_dr and amt_cr instead of the closing columns, with the same
            ' chk rules. These four updates and the four above touch disjoint rows, so their order
            ' among each other does not change the result.
            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=1  "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=1  "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR'  and RPT_In_come_by_Budget_item.List_id=1  "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR'  and RPT_In_come_by_Budget_item.List_id=1  "
            MDConnection.Conn.Execute(StrSQL1)

            ' Total_amt2 is filled from the opening columns with the same chk rules but no List_id
            ' condition, so items of any List_id get an opening figure. Example: open_amt_dr 80
            ' and open_amt_cr 30 give Total_amt2 50 for 'DR-CR'.
            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr" & _
                    " from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR'    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr" & _
                    " from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR'    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr" & _
                    " from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(StrSQL1)

            ' Items are folded to one row per SF_id, kong and phk, summing Total_amt and
            ' Total_amt2, with lck=1; AC_code, chk, List and List_id are not carried into the new
            ' rows. Example: two items of one SF_id with the same kong and phk and Total_amt 100
            ' and 50 become one row with 150. SUM skips NULLs, so an item with no balance adds
            ' nothing, and a group whose items are all NULL sums to NULL.
            StrSQL1 = " insert into  RPT_In_come_by_Budget_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)" & _
                       "      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Budget_item " & _
                       " group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(StrSQL1)

            ' Removing the lck=0 originals leaves only the folded rows; the per-SF_id sums below
            ' rely on this, since a surviving detail row would be counted a second time.
            StrSQL1 = "delete RPT_In_come_by_Budget_item where lck=0"
            MDConnection.Conn.Execute(StrSQL1)

            ' SF_id rows with no item rows keep amt and open_amt NULL.
            StrSQL1 = "  update RPT_In_come_by_Budget set amt=(select sum(RPT_In_come_by_Budget_item.Total_amt) " & _
                      " from RPT_In_come_by_Budget_item " & _
                      " where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_item.SF_id)   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set open_amt=(select sum(RPT_In_come_by_Budget_item.Total_amt2) " & _
                     " from RPT_In_come_by_Budget_item " & _
                     " where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_item.SF_id)   "
            MDConnection.Conn.Execute(StrSQL1)

            ' Total is computed in SQL, where NULL plus a number is NULL: a header with amt 300
            ' and open_amt 1200 gets 1500, while one with either side NULL gets NULL.
            StrSQL1 = "  update RPT_In_come_by_Budget set Total=amt+open_amt  "
            MDConnection.Conn.Execute(StrSQL1)


            ' RPT_In_come_by_detail_Grp holds one row per two-character sf_id prefix with Total,
            ' amt and open_amt summed over all header rows of that prefix. The prefix row itself
            ' is among them, so its own amounts count too: with '01' at NULL, '01.01' at 100 and
            ' '01.02' at 40, the group holds 140.
            StrSQL1 = "  delete RPT_In_come_by_detail_Grp "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt) " & _
                     "      select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt) " & _
                      " from RPT_In_come_by_Budget group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(StrSQL1)

            ' Only header rows with Grp='Grp' take the group sums, one column per statement; rows
            ' of any other Grp value keep the amounts set from their items. The calculated rows
            ' below read header amounts after this step, so any group total they use already holds
            ' these sums.
            StrSQL1 = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Grp .Total" & _
                      " from RPT_In_come_by_detail_Grp  " & _
                      " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Grp .amt" & _
                     " from RPT_In_come_by_detail_Grp  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Grp .open_amt" & _
                    " from RPT_In_come_by_detail_Grp  " & _
                    " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            MDConnection.Conn.Execute(StrSQL1)

            ' First calculated stage: '01' is loaded into the amt1 side and '02' into the amt2
            ' side of RPT_In_come_by_detail_Cal, both lck=0, and a lck=1 row '03' then sums each
            ' side. Example: '01' amt 1000 and '02' amt 300 give '03' amt1 1000 and amt2 300.
            StrSQL1 = "  delete RPT_In_come_by_detail_Cal "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                    "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='01' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                 "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='02' "
            MDConnection.Conn.Execute(StrSQL1)

            ' Summing over both rows works because each source row fills only its own side and
            ' leaves the other NULL. If '01' or '02' has no header row, that side sums to NULL,
            ' and in this stage nothing turns it into 0, so amt and Total come out NULL.
            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                      "      select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(StrSQL1)

            ' amt and open_amt are side one minus side two, and Total is then their sum; in the
            ' example amt is 1000 - 300 = 700.
            StrSQL1 = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(StrSQL1)

            ' RPT_In_come_by_detail_Cal holds only the '03' row now, so these updates write it to
            ' every Grp='Cal' header row whose sf_id starts with '03'; rows with other prefixes do
            ' not match.
            StrSQL1 = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total" & _
                     " from RPT_In_come_by_detail_Cal  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt" & _
                     " from RPT_In_come_by_detail_Cal  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt" & _
                   " from RPT_In_come_by_detail_Cal  " & _
                   " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            ' Second stage: the table is emptied and '05' is built as '03' minus '04'. It reads
            ' '03' as the header holds it now, so it has to follow the first stage; e.g. '03' amt
            ' 700 and '04' amt 200 give '05' amt 500.
            StrSQL1 = "  delete RPT_In_come_by_detail_Cal "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                   "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='03' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                 "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='04' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                 "      select '05' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total" & _
                     " from RPT_In_come_by_detail_Cal  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt" & _
                     " from RPT_In_come_by_detail_Cal  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt" & _
                   " from RPT_In_come_by_detail_Cal  " & _
                   " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  delete RPT_In_come_by_detail_Cal "
            MDConnection.Conn.Execute(StrSQL1)

            ' Third stage: '06' is '05' minus both '05.01' and '05.02', because both go to the
            ' amt2 side and are summed together. Example: '05' 500, '05.01' 100 and '05.02' 50
            ' give amt2 150 and '06' amt 350. Only these exact sf_id values are read, so other
            ' rows under '05' are not subtracted.
            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05.01' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05.02' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                    "      select '06' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(StrSQL1)


            StrSQL1 = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total" & _
                     " from RPT_In_come_by_detail_Cal  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt" & _
                     " from RPT_In_come_by_detail_Cal  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt" & _
                   " from RPT_In_come_by_detail_Cal  " & _
                   " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            ' Fourth stage: '08' is '06' minus '07'. This is the only amount stage that replaces
            ' NULL sides with 0 before subtracting, so a missing or NULL '07' gives '08' the full
            ' '06' value, e.g. 350 - 0 = 350, where the earlier stages would give NULL.
            StrSQL1 = "  delete RPT_In_come_by_detail_Cal "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                     "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='06' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
                  "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='07' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                     "      select '08' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            MDConnection.Conn.Execute(StrSQL1)

            ' The four zeroing updates run after the lck=0 delete, so they act only on the '08'
            ' row, on any side that summed to NULL for lack of a non-NULL input.
            StrSQL1 = " update  RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = " update  RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = " update  RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = " update  RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null "
            MDConnection.Conn.Execute(StrSQL1)


            StrSQL1 = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "

            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total" & _
                     " from RPT_In_come_by_detail_Cal  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt" & _
                     " from RPT_In_come_by_detail_Cal  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt" & _
                   " from RPT_In_come_by_detail_Cal  " & _
                   " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)


            ' Plan columns on the header and item copies are reset to 0; header rows that find no
            ' RPT_In_come_by_Budget_Item1 match further down keep these zeros.
            StrSQL1 = " update  RPT_In_come_by_Budget set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = " update  RPT_In_come_by_Budget_Item set  amt_plan_this_year=0 ,   " & _
                          "   amt_plan_year1=0 ,  amt_plan_year2=0 ,    amt_plan_year3=0   "
            MDConnection.Conn.Execute(StrSQL1)

            ' RPT_In_come_by_Budget_Item_ac gathers, per ac_code, three consecutive monthly plan
            ' columns from AP_Budget: for dpMonth month m, amt1, amt2 and amt3 take T(m+1), T(m+2)
            ' and T(m+3). Example: March ('03') reads T4, T5 and T6. Each column is inserted as
            ' its own lck=0 rows and merged per ac_code afterwards.
            StrSQL1 = "  delete  RPT_In_come_by_Budget_Item_ac "
            MDConnection.Conn.Execute(StrSQL1)

            ' Format with "MM" always yields a two-digit month, so exactly one branch runs. The
            ' year test compares year(DT_year1) with four-digit text from dpFromDate, which SQL
            ' Server converts to a number. AllUser.Shr_Donnor and AllUser.Office_com2 are pasted
            ' verbatim after it, so each has to be text that continues the WHERE clause.
            If Format(Me.dpMonth.Value, "MM") = "01" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                               " SELECT  ac_code,SUM (T2),0 from  AP_Budget" & _
                               "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                          " SELECT  ac_code,SUM (T3),0 from  AP_Budget" & _
                          "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                              " SELECT  ac_code,SUM (T4),0 from  AP_Budget" & _
                              "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "02" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                             " SELECT  ac_code,SUM (T3),0 from  AP_Budget" & _
                             "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                        " SELECT  ac_code,SUM (T4),0 from  AP_Budget" & _
                        "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                           " SELECT  ac_code,SUM (T5),0 from  AP_Budget" & _
                           "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "03" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                           " SELECT  ac_code,SUM (T4),0 from  AP_Budget" & _
                           "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                       " SELECT  ac_code,SUM (T5),0 from  AP_Budget" & _
                       "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                          " SELECT  ac_code,SUM (T6),0 from  AP_Budget" & _
                          "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "04" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                          " SELECT  ac_code,SUM (T5),0 from  AP_Budget" & _
                          "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                       " SELECT  ac_code,SUM (T6),0 from  AP_Budget" & _
                       "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                        " SELECT  ac_code,SUM (T7),0 from  AP_Budget" & _
                        "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "05" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                                   " SELECT  ac_code,SUM (T6),0 from  AP_Budget" & _
                                   "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                       " SELECT  ac_code,SUM (T7),0 from  AP_Budget" & _
                       "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                        " SELECT  ac_code,SUM (T8),0 from  AP_Budget" & _
                        "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "06" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                                 " SELECT  ac_code,SUM (T7),0 from  AP_Budget" & _
                                 "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                       " SELECT  ac_code,SUM (T8),0 from  AP_Budget" & _
                       "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                       " SELECT  ac_code,SUM (T9),0 from  AP_Budget" & _
                       "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "07" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                                  " SELECT  ac_code,SUM (T8),0 from  AP_Budget" & _
                                  "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                      " SELECT  ac_code,SUM (T9),0 from  AP_Budget" & _
                      "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                       " SELECT  ac_code,SUM (T10),0 from  AP_Budget" & _
                       "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "08" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                                 " SELECT  ac_code,SUM (T9),0 from  AP_Budget" & _
                                 "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                      " SELECT  ac_code,SUM (T10),0 from  AP_Budget" & _
                      "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                     " SELECT  ac_code,SUM (T11),0 from  AP_Budget" & _
                     "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "09" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                                " SELECT  ac_code,SUM (T10),0 from  AP_Budget" & _
                                "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                     " SELECT  ac_code,SUM (T11),0 from  AP_Budget" & _
                     "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                    " SELECT  ac_code,SUM (T12),0 from  AP_Budget" & _
                    "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "10" Then
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                            " SELECT  ac_code,SUM (T11),0 from  AP_Budget" & _
                            "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                 " SELECT  ac_code,SUM (T12),0 from  AP_Budget" & _
                 "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                ' From month 10 the window runs past T12 and wraps to T1, which is read for the
                ' year in txty4 rather than dpFromDate. CDate throws if txty4 does not hold a
                ' date, so months 10 to 12 need it filled.
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                  " SELECT  ac_code,SUM (T1),0 from  AP_Budget" & _
                  "  where year(DT_year1)= '" & Format(CDate(Me.txty4.Text), "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "11" Then
                ' Month 11 mixes years: amt1 reads T12 for the dpFromDate year, while amt2 and
                ' amt3 read T1 and T2 for the txty4 year.
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                           " SELECT  ac_code,SUM (T12),0 from  AP_Budget" & _
                           "  where year(DT_year1)= '" & Format(Me.dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                  " SELECT  ac_code,SUM (T1),0 from  AP_Budget" & _
                  "  where year(DT_year1)= '" & Format(CDate(Me.txty4.Text), "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)


                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                    " SELECT  ac_code,SUM (T2),0 from  AP_Budget" & _
                    "  where year(DT_year1)= '" & Format(CDate(Me.txty4.Text), "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
            ElseIf Format(Me.dpMonth.Value, "MM") = "12" Then

                ' Month 12 reads T1, T2 and T3, all for the txty4 year, so in December dpFromDate
                ' has no effect on this part of the build.
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck) " & _
                          " SELECT  ac_code,SUM (T1),0 from  AP_Budget" & _
                          "  where year(DT_year1)= '" & Format(CDate(Me.txty4.Text), "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)
                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt2,lck) " & _
                     " SELECT  ac_code,SUM (T2),0 from  AP_Budget" & _
                     "  where year(DT_year1)= '" & Format(CDate(Me.txty4.Text), "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

                StrSQL1 = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt3,lck) " & _
                   " SELECT  ac_code,SUM (T3),0 from  AP_Budget" & _
                   "  where year(DT_year1)= '" & Format(CDate(Me.txty4.Text), "yyyy") & "'  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                MDConnection.Conn.Execute(StrSQL1)

            End If


            ' One lck=1 row per AC_code sums every column, so the three single-column rows of an
            ' account become one. Example: rows with amt1 10, amt2 20 and amt3 30 for one ac_code
            ' merge into a row holding all three. amt_dr, amt_cr, DR_CR, CR_DR and amt4 are not
            ' filled anywhere in this method, so their sums are NULL.
            StrSQL1 = " insert into  RPT_In_come_by_Budget_Item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2, amt3, amt4, lck) " & _
                     "     SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1 " & _
                         "   from   RPT_In_come_by_Budget_Item_ac group by AC_code   "
            MDConnection.Conn.Execute(StrSQL1)


            StrSQL1 = "delete RPT_In_come_by_Budget_Item_ac where lck=0"
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = " update In_come_by_Budget_Item set amt_plan_year1=0 ,amt_plan_year2=0 ,amt_plan_year3=0 "
            MDConnection.Conn.Execute(StrSQL1)
            ' These updates write to In_come_by_Budget_Item itself, not to an RPT_ copy, so the
            ' plan values persist beyond this report. Rows whose ac_code has no AP_Budget figures
            ' are not matched and keep the 0 set just above. amt_plan_this_year is not set here;
            ' it comes from the stored row.
            StrSQL1 = "  update In_come_by_Budget_Item set amt_plan_year1=RPT_In_come_by_Budget_Item_ac.amt1 from RPT_In_come_by_Budget_Item_ac  " & _
                      " where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code      "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update In_come_by_Budget_Item set amt_plan_year2=RPT_In_come_by_Budget_Item_ac.amt2 from RPT_In_come_by_Budget_Item_ac  " & _
                   " where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code      "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update In_come_by_Budget_Item set amt_plan_year3=RPT_In_come_by_Budget_Item_ac.amt3 from RPT_In_come_by_Budget_Item_ac  " & _
                    " where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code      "
            MDConnection.Conn.Execute(StrSQL1)

            ' RPT_In_come_by_Budget_Item1 gets a copy of every In_come_by_Budget_Item row, now
            ' holding the plan values written just above, with sf_id stored as K_id. These detail
            ' rows last only until the lck=0 delete two steps later.
            StrSQL1 = " delete RPT_In_come_by_Budget_Item1  "
            MDConnection.Conn.Execute(StrSQL1)

            st = " insert into  RPT_In_come_by_Budget_Item1 ( K_id, AC_code, AC_nm, " & _
                   "  amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,  " & _
                " chk, kong, phk, List, List_id,   " & _
                  "  lck)      SELECT   sf_id, AC_code, sf_iten_nm,  " & _
                   "  amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,  " & _
                "  chk, kong, phk, List, List_id,  0 " & _
                      "from   In_come_by_Budget_Item  "
            MDConnection.Conn.Execute(st)

            ' One lck=1 row per sf_id sums the four plan columns; e.g. items of one sf_id with
            ' amt_plan_year1 40 and 60 give 100.
            StrSQL1 = " insert into  RPT_In_come_by_Budget_Item1 ( K_id, " & _
                   "  amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,  " & _
                 " lck)      SELECT   sf_id, sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2), " & _
                   " sum(amt_plan_year3), " & _
                      " 1 from   In_come_by_Budget_Item group by sf_id   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "delete RPT_In_come_by_Budget_Item1 where lck=0"
            MDConnection.Conn.Execute(StrSQL1)

            ' Header rows take the per-sf_id plan sums by matching SF_id to k_id. Headers with no
            ' items find no row and keep the zeros set earlier; a sum that was NULL overwrites the
            ' zero with NULL, which the batch that follows clears.
            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_this_year=RPT_In_come_by_Budget_Item1.amt_plan_this_year  " & _
                      " from RPT_In_come_by_Budget_Item1 " & _
                      " where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id     "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year1=RPT_In_come_by_Budget_Item1.amt_plan_year1  " & _
                    " from RPT_In_come_by_Budget_Item1 " & _
                    " where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id     "
            MDConnection.Conn.Execute(StrSQL1)
            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year2=RPT_In_come_by_Budget_Item1.amt_plan_year2  " & _
                   " from RPT_In_come_by_Budget_Item1 " & _
                   " where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id     "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year3=RPT_In_come_by_Budget_Item1.amt_plan_year3 " & _
              " from RPT_In_come_by_Budget_Item1 " & _
              " where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id     "
            MDConnection.Conn.Execute(StrSQL1)

            ' The four updates go to SQL Server as one batch in a single Execute call and run in
            ' turn. Each turns a NULL plan value into 0, so the group sums and the subtractions
            ' that follow work on numbers only.
            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_this_year=0 where amt_plan_this_year is null " & _
                      "  update RPT_In_come_by_Budget set amt_plan_year1=0 where amt_plan_year1 is null " & _
                      "  update RPT_In_come_by_Budget set amt_plan_year2=0 where amt_plan_year2 is null  " & _
                      "  update RPT_In_come_by_Budget set amt_plan_year3=0 where amt_plan_year3 is null"
            MDConnection.Conn.Execute(StrSQL1)

            ' RPT_In_come_by_detail_Grp is rebuilt with only the four plan columns per
            ' two-character prefix, and Grp='Grp' header rows take those sums, as with the amounts
            ' above: the prefix row's own plan values are part of its group sum. Example: '01'
            ' with 0 and '01.01' and '01.02' with 300 and 200 give '01' a value of 500.
            StrSQL1 = "  delete RPT_In_come_by_detail_Grp "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3) " & _
                                 "      select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3) "
            StrSQL1 = StrSQL1 & " from RPT_In_come_by_Budget group by LEFT(sf_id,2) "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year from RPT_In_come_by_detail_Grp  " & _
                      " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1 from RPT_In_come_by_detail_Grp  " & _
                     " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2 from RPT_In_come_by_detail_Grp  " & _
                  " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3 from RPT_In_come_by_detail_Grp  " & _
              " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            MDConnection.Conn.Execute(StrSQL1)

            ' Only calculated row '03' ('01' minus '02') receives plan figures. '05', '06' and
            ' '08' keep whatever the group roll-up and item totals gave them. NULL values were
            ' zeroed above, and a missing '01' or '02' row counts as 0.
            StrSQL1 = "  delete RPT_In_come_by_Budget_Cal "
            MDConnection.Conn.Execute(StrSQL1)

            ' The plan calculation uses RPT_In_come_by_Budget_Cal with paired columns: names
            ' ending _1 hold the '01' side and _2 the '02' side, as in amt_plan_this_yea_1 and
            ' amt_plan_this_yea_2. The '03' row is built with the same insert, lck=1 and delete
            ' steps as the amount stages.
            StrSQL1 = "  insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck) " & _
                      "      select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Budget where  sf_id='01' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck) " & _
                 "      select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Budget where  sf_id='02' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck) " & _
                     "      select '03' ,isnull(sum(amt_plan_this_yea_1),0),isnull(sum(amt_plan_year1_1),0), isnull(sum(amt_plan_year2_1),0) , isnull(sum(amt_plan_year3_1),0),isnull(sum(amt_plan_this_yea_2),0),isnull(sum(amt_plan_year1_2),0), isnull(sum(amt_plan_year2_2),0) , isnull(sum(amt_plan_year3_2),0) ,1  from RPT_In_come_by_Budget_Cal    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  delete RPT_In_come_by_Budget_Cal where lck=0 "
            MDConnection.Conn.Execute(StrSQL1)

            ' Each plan column is side one minus side two; e.g. amt_plan_year1 of 5000 on '01' and
            ' 1200 on '02' gives 3800 for '03'.
            StrSQL1 = "  update  RPT_In_come_by_Budget_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            MDConnection.Conn.Execute(StrSQL1)

            ' With only '03' left in RPT_In_come_by_Budget_Cal, these updates reach the Grp='Cal'
            ' header rows whose sf_id begins with '03'.
            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_this_year =RPT_In_come_by_Budget_Cal .amt_plan_this_year from RPT_In_come_by_Budget_Cal  " & _
                    " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year1 =RPT_In_come_by_Budget_Cal .amt_plan_year1 from RPT_In_come_by_Budget_Cal  " & _
                   " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year2 =RPT_In_come_by_Budget_Cal .amt_plan_year2 from RPT_In_come_by_Budget_Cal  " & _
                 " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget set amt_plan_year3 =RPT_In_come_by_Budget_Cal .amt_plan_year3 from RPT_In_come_by_Budget_Cal  " & _
             " where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            MDConnection.Conn.Execute(StrSQL1)

        Else
            ' CheckBox5 checked: headers and items are reloaded and Barrance_Month is called as in
            ' the other path, but the items are not folded and nothing is rolled up to the
            ' headers. RPT_In_come_by_Budget amounts therefore stay as the header insert left
            ' them, and no calculated rows or plan figures are built.
            StrSQL1 = "    delete RPT_In_come_by_Budget "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "    delete RPT_In_come_by_Budget_item "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = " insert into  RPT_In_come_by_Budget (SF_id,SF_nm,SF_nm_E,grp)" & _
                      "      SELECT  SF_id,SF_nm,SF_nm_E,grp" & _
                      "  from   In_come_by_Budget   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "    delete RPT_In_come_by_Budget_item "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = " insert into  RPT_In_come_by_Budget_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)" & _
                   "      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id" & _
                   "  from   In_come_by_Budget_item   "
            MDConnection.Conn.Execute(StrSQL1)

            Barrance_Month()


            ' Item amounts follow the same chk and List_id rules as the other path, but on
            ' unfolded rows, so each account keeps its own line with lck=0 and its own Total_amt
            ' and Total_amt2.
            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR' and RPT_In_come_by_Budget_item.List_id=0   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_cr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR' and RPT_In_come_by_Budget_item.List_id=0   "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=0 "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=0    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=1  "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=1  "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr" & _
                      " from RPT_Barande " & _
                      " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR'  and RPT_In_come_by_Budget_item.List_id=1  "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr" & _
                       " from RPT_Barande " & _
                       " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR'  and RPT_In_come_by_Budget_item.List_id=1  "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr" & _
                    " from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR'    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr" & _
                    " from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR'    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr" & _
                    " from RPT_Barande " & _
                    " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'    "
            MDConnection.Conn.Execute(StrSQL1)

            StrSQL1 = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr" & _
                     " from RPT_Barande " & _
                     " where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'     "
            MDConnection.Conn.Execute(StrSQL1)
        End If


        ' Both paths finish here with section totals in RPT_In_come_by_Budget_sum. Each block
        ' empties that table, copies the rows of one section with lck=0 under their prefix, adds
        ' one summed lck=1 row, deletes the lck=0 rows and copies the sums into the parent header.
        ' Only amt, amt2, close_amt, open_amt and Total are rolled up; the plan columns are not.
        StrSQL1 = " delete RPT_In_come_by_Budget_sum "
        MDConnection.Conn.Execute(StrSQL1)

        ' Rows under 'I.1' are those whose first four characters are 'I.1.', at any depth. The
        ' parent 'I.1' itself has only three characters and does not match, nor does 'I.10' and
        ' below, whose fourth character is '0'. Example: 'I.1.1' with Total 200 and 'I.1.2' with
        ' Total 50 give 250.
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.1.'    "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = " delete RPT_In_come_by_Budget_sum where lck=0 "
        MDConnection.Conn.Execute(StrSQL1)
        ' All copied rows share the prefix 'I.1.', so the grouped insert leaves a single row, and
        ' the update reads it with no join condition. If no rows matched, the table is empty, the
        ' update changes nothing and 'I.1' keeps its values; if every row was NULL in a column,
        ' the parent gets NULL there.
        StrSQL1 = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt" & _
                 " ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2" & _
                 " ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
                 " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.1'"
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = " delete RPT_In_come_by_Budget_sum "
        MDConnection.Conn.Execute(StrSQL1)

        ' The 'I.2' and 'I.3' blocks repeat the same steps; each overwrites the parent's five
        ' columns, including values the item or group steps gave it earlier.
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.2.'    "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = " delete RPT_In_come_by_Budget_sum where lck=0 "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt" & _
                 " ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2" & _
                 " ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
                 " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.2'"
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = " delete RPT_In_come_by_Budget_sum "
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.3.'    "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = " delete RPT_In_come_by_Budget_sum where lck=0 "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt" & _
                 " ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2" & _
                 " ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
                 " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.3'"
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = " delete RPT_In_come_by_Budget_sum "
        MDConnection.Conn.Execute(StrSQL1)

        ' 'I' is summed from the freshly updated 'I.1', 'I.2' and 'I.3' rows, so those three
        ' blocks have to run first. LEFT(SF_id,2) is 'I.' for all three, giving one group; e.g.
        ' Totals 250, 100 and 50 give 'I' a Total of 400. A missing section row simply adds
        ' nothing.
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.1'    "
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.2'    "
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                " select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.3'    "
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = " delete RPT_In_come_by_Budget_sum where lck=0 "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt" & _
                 " ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2" & _
                 " ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
                 " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I'"
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = " delete RPT_In_come_by_Budget_sum "
        MDConnection.Conn.Execute(StrSQL1)

        ' Section 'II' takes every row whose first three characters are 'II.', at any depth.
        ' 'III.' rows are not caught because their third character is 'I', and the 'II' row itself
        ' has only two characters.
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,3)='II.'    "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = " delete RPT_In_come_by_Budget_sum where lck=0 "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt" & _
                 " ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2" & _
                 " ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
                 " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='II'"
        MDConnection.Conn.Execute(StrSQL1)

        StrSQL1 = " delete RPT_In_come_by_Budget_sum "
        MDConnection.Conn.Execute(StrSQL1)

        ' Section 'III' takes the rows starting 'III.' by a four-character prefix, directly,
        ' whereas 'I' is built from its three section rows.
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='III.'    "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)  " & _
                 " select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        MDConnection.Conn.Execute(StrSQL1)
        StrSQL1 = " delete RPT_In_come_by_Budget_sum where lck=0 "
        MDConnection.Conn.Execute(StrSQL1)
        ' Last write of the method: 'III' takes the single summed row. Nothing here clears the
        ' RPT_ tables afterwards, so they keep this result until the next call.
        StrSQL1 = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt" & _
                 " ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2" & _
                 " ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total " & _
                 " from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='III'"
        MDConnection.Conn.Execute(StrSQL1)

    End Sub


End Class
