' Rebuilds the scratch tables behind the income-by-category report by sending a fixed sequence of
' SQL statements over the shared connection Conn. Each path empties RPT_In_come_by_cat and
' RPT_In_come_by_cat_item and refills them from the layout tables In_come_by_cat and
' In_come_by_cat_item. It then prices each item line from per-account balances in RPT_Barande,
' choosing the balance column by the line's chk and List_id or its kong and phk flags. With
' chk_kip ticked those balances are read after calling Barrance; with it clear the routine builds
' RPT_Barande itself from Opening and gen_jn. One path also rolls the priced lines up into
' category, 'Grp' and 'Cal' rows through two helper tables. Later statements read what earlier
' ones wrote, so the order of the statements is part of the logic.
Imports System.Object
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop

Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks one of three paths. With chk_kip and CheckBox5 both ticked it only prices the item
    ''' lines. With chk_kip ticked alone it also totals them into the category rows and fills the
    ''' 'Grp' and 'Cal' rows. With chk_kip clear it builds the balances from the journals and fills
    ''' amt, amt2 and close_amt. Each path begins with deletes, so the report tables are replaced
    ''' rather than added to.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim sql As String
        Dim l_it_5 As Integer
        Dim l_it_10 As Integer

        ' Format returns the year as text, which Visual Basic converts to Integer on assignment;
        ' the next two lines step each year back by one.
        l_it_5 = Format(dpFromDate.Value, "yyyy")
        l_it_10 = Format(dpToDate.Value, "yyyy")
        l_it_5 = l_it_5 - 1
        l_it_10 = l_it_10 - 1

        If chk_kip.Checked = True Then

            If CheckBox5.Checked = True Then

                ' Clearing both report tables first means a run starts from the layout alone, with
                ' no rows kept from an earlier run or another mode.
                sql = "    delete RPT_In_come_by_cat "
                Conn.Execute(sql)
                sql = "    delete RPT_In_come_by_cat_item "
                Conn.Execute(sql)

                ' Only layout columns are copied; the amount columns are filled by the updates
                ' below, and a row those updates never reach keeps what the insert left.
                sql = " insert into  RPT_In_come_by_cat (SF_id,SF_nm,SF_nm_E,grp)      " &
                      "SELECT  SF_id,SF_nm,SF_nm_E,grp  " &
                      "from   In_come_by_cat   "
                Conn.Execute(sql)

                sql = "    delete RPT_In_come_by_cat_item "
                Conn.Execute(sql)

                ' Each item line gets lck 0, marking it as a detail row; on the other two paths
                ' the summary rows added later carry lck 1, which is how the detail rows are told
                ' apart and deleted.
                sql = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      " &
                      "SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  " &
                      "from   In_come_by_cat_item   "
                Conn.Execute(sql)

                ' The updates that follow read RPT_Barande, so they must stay after this call and
                ' use the table exactly as Barrance leaves it.
                Call Barrance()

                ' Total_amt is chosen by the pair chk and List_id: List_id 0 takes the close
                ' columns, List_id 1 the amt columns, and chk picks one side or a signed
                ' difference. For example, close_amt_dr 900 with close_amt_cr 0 gives 900 on a
                ' 'DR' line and -900 on a 'CR-DR' line. A line whose account has no RPT_Barande
                ' row, or whose chk or List_id matches none of these statements, keeps a NULL
                ' Total_amt.
                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                Conn.Execute(sql)

                ' 'DR-CR' and 'CR-DR' give signed results, so a line can carry a negative amount
                ' when the balance lies on the other side.
                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                Conn.Execute(sql)

                ' List_id 1 lines read amt_dr and amt_cr instead of the close columns, with the
                ' same four chk cases.
                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " &
                     "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                     "and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr " &
                           "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                           "and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr " &
                "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                "and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sql)

                ' Total_amt2 comes from the open columns and ignores List_id, so any line with a
                ' matching account and one of the four chk values gets an opening figure.
                sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr " &
                     "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                     "and RPT_In_come_by_cat_item.chk='DR'    "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr " &
                    "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                    "and RPT_In_come_by_cat_item.chk='CR'    "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='DR-CR'    "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " &
                    "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                    "and RPT_In_come_by_cat_item.chk='CR-DR'     "
                Conn.Execute(sql)

            Else
                ' Without CheckBox5 the same pricing runs, and the priced lines are then rolled up
                ' into category, group and calculated rows; only this copy also brings over the no
                ' column.
                sql = "    delete RPT_In_come_by_cat "
                Conn.Execute(sql)
                sql = "    delete RPT_In_come_by_cat_item "
                Conn.Execute(sql)

                sql = " insert into  RPT_In_come_by_cat (SF_id,no,SF_nm,SF_nm_E,grp)      " &
                      "SELECT  SF_id,no,SF_nm,SF_nm_E,grp  " &
                      "from   In_come_by_cat   "
                Conn.Execute(sql)

                sql = "    delete RPT_In_come_by_cat_item "
                Conn.Execute(sql)

                sql = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      " &
                      "SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  " &
                      "from   In_come_by_cat_item   "
                Conn.Execute(sql)

                Call Barrance()

                ' These pricing statements repeat the ones on the CheckBox5 path; a change to one
                ' set is not picked up by the other.
                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " &
                     "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                     "and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr " &
                           "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                           "and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr " &
                "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                "and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr " &
                     "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                     "and RPT_In_come_by_cat_item.chk='DR'    "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr " &
                    "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                    "and RPT_In_come_by_cat_item.chk='CR'    "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr " &
                      "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                      "and RPT_In_come_by_cat_item.chk='DR-CR'    "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr " &
                    "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " &
                    "and RPT_In_come_by_cat_item.chk='CR-DR'     "
                Conn.Execute(sql)

                ' Adds one summary row per SF_id, kong and phk holding the sums of the lines
                ' priced above, marked lck 1. SUM skips NULL amounts, so unpriced lines count as
                ' nothing, and a group whose lines are all NULL gets a NULL sum. Example: two
                ' '02.11' lines with kong 1, phk 0 and Total_amt 400 and 150 become one row with
                ' 550.
                sql = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      " &
                      "SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk "
                Conn.Execute(sql)
                ' Deleting the lck 0 rows after the insert leaves only the summary rows; doing it
                ' before the insert would leave nothing to sum.
                sql = "delete RPT_In_come_by_cat_item where lck=0"
                Conn.Execute(sql)

                ' This sums the summary rows of each SF_id, one for each kong and phk its items
                ' carry.
                sql = "  update RPT_In_come_by_cat set amt=(select sum(RPT_In_come_by_cat_item.Total_amt)  " &
                    "from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat set open_amt=(select sum(RPT_In_come_by_cat_item.Total_amt2)  " &
                    "from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                Conn.Execute(sql)
                ' Total is the period figure plus the opening figure; if either sum came back NULL
                ' because a category has no summary row, Total is NULL until the NULL sweep below
                ' sets it to 0.
                sql = "  update RPT_In_come_by_cat set Total=amt+open_amt  "
                Conn.Execute(sql)

                ' RPT_In_come_by_detail_Grp gets one row per two-character prefix of sf_id,
                ' summing Total, amt and open_amt over every category row with that prefix, the
                ' 'Grp' row itself included. For example, '02.01' with amt 100 and '02.02' with
                ' amt 50 give prefix '02' amt 150 plus whatever the '02' row already holds.
                sql = "  delete RPT_In_come_by_detail_Grp "
                Conn.Execute(sql)
                sql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)  " &
                      "     select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  " &
                      "from RPT_In_come_by_cat group by LEFT(sf_id,2) "
                Conn.Execute(sql)

                ' Category rows marked Grp='Grp' take the totals of their prefix, so a heading row
                ' shows the sum of its prefix group; rows with any other Grp keep their own
                ' values.
                sql = "  update RPT_In_come_by_cat set Total =RPT_In_come_by_detail_Grp .Total " &
                    "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                    " and RPT_In_come_by_cat.Grp='Grp' "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat set amt =RPT_In_come_by_detail_Grp .amt " &
                    "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                    " and RPT_In_come_by_cat.Grp='Grp' "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_cat set open_amt =RPT_In_come_by_detail_Grp .open_amt " &
                    "from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " &
                    " and RPT_In_come_by_cat.Grp='Grp' "
                Conn.Execute(sql)

                ' Runs after the prefix totals are written, so the rows '01', '02' and '03' end
                ' with 0 in all three amounts whatever their Grp.
                sql = "  update RPT_In_come_by_cat set open_amt = 0 ,amt = 0 ,Total = 0 " &
                   " where    SF_id ='01' or SF_id ='02' or SF_id ='03' "
                Conn.Execute(sql)

                ' One batch of five updates turns NULL into 0 in each amount column, including
                ' amt2 and close_amt, which this path never sets, so later reads of these rows get
                ' numbers.
                sql = "  update RPT_In_come_by_cat set Total = 0 " &
                     " where Total is null  " &
                     "     update RPT_In_come_by_cat set amt = 0 " &
                     " where amt is null  " &
                     "     update RPT_In_come_by_cat set amt2 = 0 " &
                     " where amt2 is null  " &
                     "     update RPT_In_come_by_cat set open_amt = 0 " &
                     " where open_amt is null  " &
                     "     update RPT_In_come_by_cat set close_amt = 0 " &
                     " where close_amt is null     "
                Conn.Execute(sql)

                ' RPT_In_come_by_detail_Cal is a scratch table reused by the four calculations
                ' below. Each one clears it, copies the first operand's amt and open_amt into amt1
                ' and open_amt1 and the second operand's into amt2 and open_amt2, all with lck 0.
                ' It then adds a lck 1 result row, drops the operand rows and writes the result
                ' back to the category table.
                sql = "  delete RPT_In_come_by_detail_Cal "
                Conn.Execute(sql)
                ' Here '02.11' is the first operand and '03.05' the second; a missing category row
                ' simply adds no scratch row.
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " &
                  "     select  (sf_id) ,(amt), (open_amt),0  " &
                  "from rpt_In_come_by_cat where  sf_id='02.11' "
                Conn.Execute(sql)
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " &
                  "     select  (sf_id) ,(amt), (open_amt),0  " &
                  "from rpt_In_come_by_cat where  sf_id='03.05' "
                Conn.Execute(sql)

                ' Each operand row fills only one side, leaving the other NULL; setting those to 0
                ' lets the sums below treat an absent side as zero.
                sql = "  update RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null  "
                Conn.Execute(sql)

                ' An aggregate without GROUP BY always returns one row, so the '04' result row is
                ' added even when neither operand exists, but then its sums are NULL. Example:
                ' '02.11' amt 500 and '03.05' amt 200 give amt1 500 and amt2 200 on the '04' row.
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " &
                "     select '04' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " &
                                  "from RPT_In_come_by_detail_Cal    "
                Conn.Execute(sql)

                ' Dropping the operand rows leaves the single result row, so the write-back below
                ' touches just one prefix.
                sql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                Conn.Execute(sql)
                ' This calculation adds the operands: with the numbers above amt is 700. If both
                ' operands were missing, the NULL sums make amt, open_amt and Total NULL, and
                ' those NULLs are copied into the category row.
                sql = "  update  RPT_In_come_by_detail_Cal set amt = amt1+ amt2 ,open_amt= open_amt1+open_amt2 "
                Conn.Execute(sql)
                sql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
                Conn.Execute(sql)
                ' The result goes to category rows whose sf_id starts with the result's two
                ' characters and whose Grp is 'Cal', here rows starting '04'; rows with that
                ' prefix but another Grp are left alone.
                sql = "  update rpt_In_come_by_cat set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal " &
                  "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                  " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal " &
                  "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                  " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal " &
                  "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                  " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)

                ' The second calculation gives '05' as '01.07' minus '04'. It reads the '04'
                ' category row after the block above has written it, so this block must stay after
                ' that one.
                sql = "  delete RPT_In_come_by_detail_Cal "
                Conn.Execute(sql)
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " &
                 "     select  (sf_id) ,(amt), (open_amt),0  " &
                 "from rpt_In_come_by_cat where  sf_id='01.07' "
                Conn.Execute(sql)
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " &
                 "     select  (sf_id) ,(amt), (open_amt),0  " &
                 "from rpt_In_come_by_cat where  sf_id='04' "
                ' The '04' value read here is whatever that category row holds; if it is not
                ' marked 'Cal', it is the figure left by the earlier steps.
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null  "
                Conn.Execute(sql)

                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " &
                "     select '05' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " &
                                                  "from RPT_In_come_by_detail_Cal    "
                Conn.Execute(sql)

                sql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                Conn.Execute(sql)
                ' This time the operands are subtracted: '01.07' amt 1000 and '04' amt 700 give
                ' '05' amt 300, and a negative result is kept as it is.
                sql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
                Conn.Execute(sql)
                sql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal " &
                  "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                  " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set amt =RPT_In_come_by_detail_Cal.amt from RPT_In_come_by_detail_Cal " &
                  "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                  " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set open_amt =RPT_In_come_by_detail_Cal.open_amt from RPT_In_come_by_detail_Cal " &
                  "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                  " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)


                ' The third calculation gives '12' as ('08' plus '09') minus ('10' plus '11');
                ' '08' and '09' both go into amt1 and '10' and '11' into amt2, so each side is
                ' summed before the subtraction.
                sql = "  delete RPT_In_come_by_detail_Cal "
                Conn.Execute(sql)
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " &
                 "     select  (sf_id) ,(amt), (open_amt),0  " &
                 "from rpt_In_come_by_cat where  sf_id='08' "
                Conn.Execute(sql)

                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " &
                 "     select  (sf_id) ,(amt), (open_amt),0  " &
                 "from rpt_In_come_by_cat where  sf_id='09' "
                Conn.Execute(sql)

                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " &
                 "     select  (sf_id) ,(amt), (open_amt),0  " &
                 "from rpt_In_come_by_cat where  sf_id='10' "
                Conn.Execute(sql)

                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " &
                 "     select  (sf_id) ,(amt), (open_amt),0  " &
                 "from rpt_In_come_by_cat where  sf_id='11' "
                Conn.Execute(sql)

                ' Here the result row is added before the NULL sweep. SUM skips NULL, so the sums
                ' are the same, and the sweep that follows turns a side with no operand, whose sum
                ' is NULL, into 0. Example: '08' 300, '09' 200, '10' 100 and '11' 50 give amt1
                ' 500, amt2 150 and amt 350.
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " &
                       "     select '12' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " &
                                                                  "from RPT_In_come_by_detail_Cal    "
                Conn.Execute(sql)

                sql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                Conn.Execute(sql)

                ' The operand rows are already gone, so this sweep only touches the '12' row.
                sql = "  update RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null  "
                Conn.Execute(sql)

                sql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
                Conn.Execute(sql)
                sql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal " &
                  "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                  " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set amt =RPT_In_come_by_detail_Cal.amt from RPT_In_come_by_detail_Cal " &
                 "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                 " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set open_amt =RPT_In_come_by_detail_Cal.open_amt from RPT_In_come_by_detail_Cal " &
                  "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                   " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)

                ' The last calculation gives '07' as '05' minus '04', using the '05' written two
                ' blocks above and the '04' written by the first block. With the earlier numbers,
                ' 300 minus 700 gives -400.
                sql = "  delete RPT_In_come_by_detail_Cal "
                Conn.Execute(sql)
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)  " &
                 "     select  (sf_id) ,(amt), (open_amt),0  " &
                 "from rpt_In_come_by_cat where  sf_id='05' "
                Conn.Execute(sql)
                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)  " &
                 "     select  (sf_id) ,(amt), (open_amt),0  " &
                 "from rpt_In_come_by_cat where  sf_id='04' "
                Conn.Execute(sql)

                sql = "  update RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null  "
                Conn.Execute(sql)
                sql = "  update RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null  "
                Conn.Execute(sql)

                sql = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)  " &
                "     select '07' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  " &
                                                  "from RPT_In_come_by_detail_Cal    "
                Conn.Execute(sql)

                sql = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                Conn.Execute(sql)

                sql = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
                Conn.Execute(sql)

                sql = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
                Conn.Execute(sql)

                ' Written back to category rows starting '07' with Grp 'Cal', as in the blocks
                ' above.
                sql = "  update rpt_In_come_by_cat set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal " &
                    "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                    " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set amt =RPT_In_come_by_detail_Cal.amt from RPT_In_come_by_detail_Cal " &
                    "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                    " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
                sql = "  update rpt_In_come_by_cat set open_amt =RPT_In_come_by_detail_Cal.open_amt from RPT_In_come_by_detail_Cal " &
                    "  where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2) " &
                    " and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sql)
            End If
        Else

            ' With chk_kip clear the category rows get only SF_id and SF_nm, and the balances are
            ' built here from Opening and gen_jn instead of through Barrance.
            sql = "    delete RPT_In_come_by_cat "
            Conn.Execute(sql)
            sql = "    delete RPT_In_come_by_cat_item "
            Conn.Execute(sql)

            sql = " insert into  RPT_In_come_by_cat (SF_id,SF_nm)      " &
                  "SELECT  SF_id,SF_nm  " &
                  "from   In_come_by_cat   "
            Conn.Execute(sql)

            sql = "    delete RPT_In_come_by_cat_item "
            Conn.Execute(sql)

            sql = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      " &
                  "SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  " &
                  "from   In_come_by_cat_item   "
            Conn.Execute(sql)


            ' This query serves only for its row count, which decides whether opening entries are
            ' copied. shr_Department and Shr_Donnor are appended right after the date test, so
            ' each must be empty or begin with its own connective such as AND.
            Call LoadRs("SELECT acc_code  FROM Opening  where " &
                    " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" _
                    & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                    shr_Department & "  " & _
                    Shr_Donnor & "   ", RSC)

            If RSC.RecordCount > 0 Then
                ' Empties and refills RPT_Barande_1 in one batch; only the open columns come from
                ' Opening, so these rows carry NULL movement columns until the sweep below.
                sql = "    delete RPT_Barande_1 " & _
                        " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      " & _
                      "SELECT  acc_code,amt_USD_dr,amt_USD_cr  " & _
                      "from  Opening    where " & _
                           " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" _
                         & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                         shr_Department & "  " & _
                         Shr_Donnor & ""
                Conn.Execute(sql)
            Else
            End If

            ' gen_jn uses a different filter set, shr_cuntry, Shr_Donnor and Office_com, under the
            ' same rule that each is empty or begins with its own connective.
            sql = "SELECT ac_code  FROM gen_jn  where " & _
                      " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" _
                      & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                      shr_cuntry & "   " & _
                      Shr_Donnor & "   " & _
                      Office_com & "  "

            Call LoadRs(sql, RSC)
            If RSC.RecordCount > 0 Then
                ' Period movement: debit and credit sums per account for entries whose date_work
                ' lies in the range, both ends included.
                sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                      "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " & _
                      "from  gen_jn  where " & _
                           " date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" _
                         & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                         shr_cuntry & "  " & Shr_Donnor & "    " & _
                         Office_com & "     group by  ac_code   "
                Conn.Execute(sql)

                ' Opening from the journal: sums of entries dated before the from-date but in the
                ' same calendar year. For a from-date in March that covers January and February of
                ' that year; for a from-date of the first of January it covers nothing.
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                     "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " & _
                     "from  gen_jn  where " & _
                          " date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   " & _
                 "year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                        shr_cuntry & "  " & Shr_Donnor & "    " & _
                        Office_com & "     group by  ac_code   "
                Conn.Execute(sql)

            Else
                ' With no journal entries in the range, only the year-to-date opening is added, so
                ' no row carries movement figures and the sweep sets them to 0.
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                  "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " & _
                  "from  gen_jn  where " & _
                       " date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   " & _
                       "year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                       shr_cuntry & "  " & Shr_Donnor & "    " & _
                       Office_com & "    group by  ac_code   "
                Conn.Execute(sql)
            End If


            sql = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(sql)

            ' Rows from each source fill only some columns; turning NULL into 0 before grouping
            ' means an account found in one source only still gets numeric sums, which the
            ' additions in the closing step need.
            sql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                   "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                   "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                   "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                           "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                           "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sql)

            sql = "  delete RPT_Barande  "
            Conn.Execute(sql)

            ' Merges all rows of an account, from Opening, the period movement and the journal
            ' opening, into one RPT_Barande row. Example: Opening 100 debit, journal opening 200
            ' debit and 100 credit, and period 50 debit and 400 credit give open_amt_dr 300,
            ' open_amt_cr 100, amt_dr 50 and amt_cr 400.
            sql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
            "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(sql)
            ' Nets the opening onto one side. With 300 and 100 the first update gives open_amt_dr
            ' 200 and open_amt_cr 0; the second then finds 0 below 200 and changes nothing. Equal
            ' sides end as 0 and 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0 " & _
                         "    where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                   "    where open_amt_cr  >= open_amt_dr ")

            ' Closing is opening plus movement, netted. Continuing the example, debit 200 + 50 =
            ' 250 against credit 0 + 400 = 400, so only the second update matches and sets
            ' close_amt_cr to 150; the close column on the other side is not touched here.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                   "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " & _
                   "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Also sets to 0 a close column that neither closing update wrote, so the lines priced
            ' below read 0 instead of NULL for the unset side.
            sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                   "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
                   "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
                   "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                           "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                           "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sql)


            ' This path prices lines by their kong and phk flags: lines with kong 1 get Total_amt
            ' and lines with phk 1 get Total_amt2, both from the same balance columns, so a line
            ' with both flags carries the same figure twice. Either amount stays NULL on a line
            ' without its flag.
            sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sql)

            ' As on the chk_kip paths, List_id 1 reads amt_dr and amt_cr and List_id 0 reads the
            ' close columns.
            sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Dr " & _
                    "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                    "and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1"
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_cr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sql)

            ' The signed pairs follow the same List_id rule: with closing credit 150, 'CR-DR'
            ' gives 150 and 'DR-CR' gives -150.
            sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1"
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                 "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                 "and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sql)

            ' Total_amt2 repeats the same eight cases for phk 1; unlike the chk_kip paths it reads
            ' close and amt columns, not open ones.
            sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr " & _
                "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                "and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_cr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Dr " & _
                    "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                    "and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1"
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_cr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1"
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr " & _
                 "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                 "and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr " & _
                  "from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code " & _
                  "and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sql)

            ' Same roll-up as on the chk_kip path: one lck 1 row per SF_id, kong and phk, after
            ' which the detail lines are deleted.
            sql = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      " &
                    "SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk "
            Conn.Execute(sql)
            sql = "delete RPT_In_come_by_cat_item where lck=0"
            Conn.Execute(sql)

            ' A category takes amt from its summary row with kong 1 and amt2 from its row with phk
            ' 1. If an SF_id has two such rows, for instance kong 1 with phk 0 and with phk 1, the
            ' join matches both and SQL Server writes the value of only one of them; a category
            ' with none keeps NULL.
            sql = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt  " &
                  "from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sql)

            sql = "  update RPT_In_come_by_cat set amt2=RPT_In_come_by_cat_item.Total_amt2  " &
                    "from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sql)

            ' close_amt adds the two; if either is NULL the result is NULL, since this path runs
            ' no NULL sweep on the category table.
            sql = "  update RPT_In_come_by_cat set close_amt=amt+amt2  "
            Conn.Execute(sql)

        End If
    End Sub

End Class
