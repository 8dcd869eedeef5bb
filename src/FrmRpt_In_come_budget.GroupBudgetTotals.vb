' Builds the income-by-budget report tables through a fixed sequence of SQL statements run on
' Conn. Header and item rows are copied from In_come_by_Budget and In_come_by_Budget_item into
' RPT_ working tables, and each item takes an account amount from RPT_Barande after Barrance_Group
' runs. With CheckBox5 unchecked, the code also sums items into headers and rolls up the 'Grp' and
' 'Cal' rows. It then loads plan amounts from AP_Budget for the from-date year and writes them
' back into In_come_by_Budget_Item. Both paths end by summing the I, II and III sections. Scratch
' tables are cleared and refilled at each step, and most steps read what the previous ones wrote,
' so the statement order matters.
Imports System.Data.OleDb
Imports System.Math
Imports ADODB
Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A recurring pattern is used throughout: detail rows are inserted with lck=0, a grouped
    ''' insert of their sums is added with lck=1, and then the lck=0 rows are deleted. This leaves
    ''' only the summed rows in the table. Most statements read values that an earlier statement
    ''' wrote, so moving one step ahead of another changes the totals.
    ''' </summary>
    Private Sub SUM_Group()

        Dim str As String
        Dim Start_Year As Integer
        Dim End_Year As Integer
        Start_Year = Format(dpFromDate.Value, "yyyy")
        End_Year = Format(dpToDate.Value, "yyyy")
        Start_Year = Start_Year - 1
        End_Year = End_Year - 1
        ' Unchecked runs the full build: account amounts, header totals, Grp and Cal rollups, and
        ' the budget plan. Checked only refreshes the header and item copies and their account
        ' amounts before the shared section sums at the end.
        If CheckBox5.Checked = False Then

            str = "    delete RPT_In_come_by_Budget "

            Conn.Execute(str)
            str = "    delete RPT_In_come_by_Budget_item "

            Conn.Execute(str)

            ' The header copy receives only ids, names and grp. The amount and plan columns are
            ' filled by the later updates in this branch.
            str = " insert into  RPT_In_come_by_Budget (SF_id,SF_nm,SF_nm_E,grp)      SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Budget   "
            '--------------------

            Conn.Execute(str)

            str = "    delete RPT_In_come_by_Budget_item "

            Conn.Execute(str)

            ' Items are copied with lck=0 and no amounts. The 0 marks them as detail rows that are
            ' discarded once their sums have been inserted as lck=1 rows below.
            str = " insert into  RPT_In_come_by_Budget_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Budget_item   "

            '--------------------------
            Conn.Execute(str)
            ' The updates that follow join RPT_Barande on ac_code, so they read whatever that
            ' table holds after Barrance_Group returns.
            Barrance_Group()

            ' Total_amt is chosen by chk and List_id. For List_id 0 items, the four statements
            ' take the closing balances: 'DR' takes the debit side, 'CR' the credit side, and
            ' 'DR-CR' or 'CR-DR' the signed difference. An item whose chk or List_id matches none
            ' of the eight statements, or whose ac_code has no RPT_Barande row, is not touched by
            ' any of them.
            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR' and RPT_In_come_by_Budget_item.List_id=0   "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR' and RPT_In_come_by_Budget_item.List_id=0   "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  " & _
                "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=0 "
            Conn.Execute(str)

            ' Example: with close_amt_dr 500 and close_amt_cr 200, a 'CR-DR' item gets 200 - 500 =
            ' -300, and a 'DR-CR' item gets 300.
            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  " & _
               "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=0    "
            Conn.Execute(str)


            ' List_id 1 items use the period movement columns amt_dr and amt_cr instead of the
            ' closing balances, with the same four chk rules.
            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=1  "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=1  "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  " & _
                 "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR'  and RPT_In_come_by_Budget_item.List_id=1  "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR'  and RPT_In_come_by_Budget_item.List_id=1  "
            Conn.Execute(str)
            '-------------------------
            'insert Year
            str = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR'    "
            ' Total_amt2 takes the opening balances using the same chk rules. None of these
            ' statements test List_id, so items with List_id 0 and 1 both get it.
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR'    "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'    "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'     "
            Conn.Execute(str)


            '--------------------------
            str = " insert into  RPT_In_come_by_Budget_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      " & _
                  "SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_Budget_item  group by  SF_id,kong,phk "
            '------------------------------
            Conn.Execute(str)
            ' Together with the grouped insert just before, this delete leaves one row per SF_id,
            ' kong and phk. Each row has AC_code unset, lck=1, and the summed amounts. Example:
            ' two '01.01' items with Total_amt 100 and 40 and the same kong and phk become one row
            ' of 140. SUM skips nulls, so an unmatched item adds nothing, and a group of only
            ' nulls sums to null.
            str = "delete RPT_In_come_by_Budget_item where lck=0"

            Conn.Execute(str)
            ' Headers with no item rows keep amt and open_amt null. That
            ' also makes Total null below.
            str = "  update RPT_In_come_by_Budget set amt=(select sum(RPT_In_come_by_Budget_item.Total_amt)  from RPT_In_come_by_Budget_item  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_item.SF_id)   "
            Conn.Execute(str)
            'insert Year
            str = "  update RPT_In_come_by_Budget set open_amt=(select sum(RPT_In_come_by_Budget_item.Total_amt2)  from RPT_In_come_by_Budget_item  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_item.SF_id)   "
            Conn.Execute(str)
            ' In SQL, a null on either side of the plus gives null. A header whose items all have
            ' Total_amt but whose opening amounts are all null also ends with Total null.
            str = "  update RPT_In_come_by_Budget set Total=amt+open_amt  "
            Conn.Execute(str)

            str = "  delete RPT_In_come_by_detail_Grp "
            Conn.Execute(str)
            ' Every header is summed under the first two characters of its sf_id. The header rows
            ' themselves are included, and SUM ignores their nulls. Example: '01' with no items,
            ' '01.01' amt 300 and '01.02' amt 200 give a '01' group row with amt 500.
            str = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)       select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt) " & _
                    " from RPT_In_come_by_Budget group by LEFT(sf_id,2) "
            Conn.Execute(str)
            ' Only rows whose grp is 'Grp' take the group sums, and all three columns are copied.
            ' This step has to run before the Cal steps below, because they read the amounts of
            ' rows such as '01' and '02'.
            str = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Grp .Total from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Grp .amt from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Grp .open_amt from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(str)

            str = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(str)
            ' The Cal table is rebuilt for one calculation. The exact '01' row feeds the amt1 and
            ' open_amt1 columns. If '01' is a 'Grp' row, it already carries its group total from
            ' the step above.
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='01' "
            Conn.Execute(str)
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='02' "
            Conn.Execute(str)
            ' The '03' row sums each column over both detail rows. Because each detail row fills
            ' only one side, the '03' row ends up holding the '01' values in the *1 columns and
            ' the '02' values in the *2 columns. If either source row is missing, SUM over no
            ' values gives null for that side.
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)       select '03' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            Conn.Execute(str)
            str = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(str)

            ' Example: '01' amt 1000 and '02' amt 400 give '03' amt 600. If open_amt is 50 and 20,
            ' open_amt becomes 30 and Total becomes 630. A null on either side leaves amt or
            ' open_amt null here.
            str = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            Conn.Execute(str)
            str = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(str)

            ' The Cal table now holds a single row, so every header whose first two characters are
            ' '03' and whose grp is 'Cal' takes its values. Other header rows are unchanged.
            str = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)

            str = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(str)
            ' This step reads '03' as just written by the block above, so '05' = '03' - '04'
            ' depends on that block running first.
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='03' "
            Conn.Execute(str)
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='04' "
            Conn.Execute(str)
            ' The same lck collapse as before: one '05' row remains, carrying the '03' values on
            ' side 1 and the '04' values on side 2.
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)       select '05' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            Conn.Execute(str)
            str = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(str)

            str = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            Conn.Execute(str)
            str = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)

            str = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(str)
            ' Side 1 is '05' as set by the previous block.
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05' "
            Conn.Execute(str)
            ' Both '05.01' and '05.02' fill side 2, so the grouped row subtracts their sum.
            ' Example: '05' 600, '05.01' 100 and '05.02' 50 give '06' amt 450.
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05.01' "
            Conn.Execute(str)
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='05.02' "
            Conn.Execute(str)

            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)       select '06' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            Conn.Execute(str)
            str = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(str)

            str = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2    "
            Conn.Execute(str)
            str = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(str)

            ' As with the earlier Cal updates, the match is on the first two characters only, so
            ' any 'Cal' header starting with '06' takes the result.
            str = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)

            str = "  delete RPT_In_come_by_detail_Cal "
            Conn.Execute(str)
            ' The last calculation is '08' = '06' - '07', where '06' is read after the previous
            ' block wrote it.
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='06' "
            Conn.Execute(str)
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck)       select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_Budget where  sf_id='07' "
            Conn.Execute(str)
            str = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck)       select '08' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
            Conn.Execute(str)
            str = "  delete RPT_In_come_by_detail_Cal where lck=0 "
            Conn.Execute(str)
            ' Only this block turns a null side into 0 before subtracting. Example: with no '07'
            ' row, amt2 sums to null, becomes 0, and '08' gets the same amt as '06'. In the three
            ' earlier blocks, a missing source row leaves the result null.
            str = " update  RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null "
            Conn.Execute(str)
            str = " update  RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null "
            Conn.Execute(str)
            str = " update  RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null "
            Conn.Execute(str)
            str = " update  RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null "
            Conn.Execute(str)
            str = "  update  RPT_In_come_by_detail_Cal set amt = amt1- amt2 ,open_amt= open_amt1-open_amt2 "
            Conn.Execute(str)
            str = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget set Total =RPT_In_come_by_detail_Cal .Total from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)

            '------------Budget Plan------------
            str = " update  RPT_In_come_by_Budget set   amt_plan_this_year=0 , amt_plan_year1=0 , amt_plan_year2=0 , amt_plan_year3=0  "
            ' The plan columns on both RPT tables start at 0, so any header or item that a later
            ' plan update does not reach reads 0.
            Conn.Execute(str)
            str = " update  RPT_In_come_by_Budget_Item set  amt_plan_this_year=0 ,      amt_plan_year1=0 ,  amt_plan_year2=0 ,    amt_plan_year3=0   "
            Conn.Execute(str)

            str = "  delete  RPT_In_come_by_Budget_Item_ac "
            ' RPT_In_come_by_Budget_Item_ac is emptied here. Every row it holds afterwards comes
            ' from the AP_Budget insert and the grouping below.
            Conn.Execute(str)

            ' LoadRs fills RSC with AP_Budget rows whose DT_year1 falls in dpFromDate's four-digit
            ' year. The query is narrowed by the AllUser fragments, which are appended as raw SQL
            ' after the where clause, so each fragment must be empty or start with its own
            ' connective. Only RecordCount is read from RSC here.
            Call LoadRs("SELECT *  FROM AP_Budget  where  year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "' " + AllUser.shr_Department + "   " + AllUser.Shr_Donnor + "     " + AllUser.Office_com2 + "   ", RSC)
            ' If the count is zero, no account rows go in. The grouped insert below then finds
            ' nothing, and every item's plan amount stays at the 0 it is reset to.
            If RSC.RecordCount > 0 Then
                ' One row per ac_code is inserted, with amt1 as the budget amount summed for that
                ' year, and lck=0.
                str = "     insert into  RPT_In_come_by_Budget_Item_ac (ac_code,amt1,lck)  SELECT  ac_code,SUM (amt),0 from  AP_Budget  where year(DT_year1)= '" & Format(dpFromDate.Value, "yyyy") & "' " & _
                    " " + AllUser.Shr_Donnor + "    " + AllUser.Office_com2 + "    group by  ac_code   "
                Conn.Execute(str)
            End If

            ' This collapses the table to one lck=1 row per AC_code. The insert above sets only
            ' ac_code and amt1, so in these grouped rows the other summed columns are null.
            str = " insert into  RPT_In_come_by_Budget_Item_ac (AC_code, amt_dr, amt_cr, DR_CR, CR_DR, amt1, amt2, amt3, amt4, lck)   " & _
                "   SELECT   AC_code,  sum(amt_dr), sum(amt_cr), sum(DR_CR), sum(CR_DR), sum(amt1), sum(amt2), sum(amt3), sum(amt4), 1    " & _
                "from   RPT_In_come_by_Budget_Item_ac group by AC_code   "
            '------------------------------
            Conn.Execute(str)
            str = "delete RPT_In_come_by_Budget_Item_ac where lck=0"
            Conn.Execute(str)
            str = " update In_come_by_Budget_Item set amt_plan_this_year=0 ,amt_plan_year1=0 ,amt_plan_year2=0 ,amt_plan_year3=0 "
            Conn.Execute(str)
            ' This writes to In_come_by_Budget_Item, the source table, not the RPT_ copy. Its plan
            ' values were zeroed just above, so an item whose ac_code has no row in
            ' RPT_In_come_by_Budget_Item_ac reads back 0 below.
            str = "  update In_come_by_Budget_Item set amt_plan_this_year=RPT_In_come_by_Budget_Item_ac.amt1 from RPT_In_come_by_Budget_Item_ac   " & _
                    "where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code      "
            Conn.Execute(str)
            'insert Year
            str = "  update In_come_by_Budget_Item set amt_plan_year1=RPT_In_come_by_Budget_Item_ac.amt2 from RPT_In_come_by_Budget_Item_ac   " & _
                   "where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code      "

            ' amt_plan_year1 takes amt2 from the grouped account row, using the same ac_code match
            ' as the statement above.
            Conn.Execute(str)
            ' The year2 and year3 plan columns are copied the same way, from amt3 and amt4.
            str = "  update In_come_by_Budget_Item set amt_plan_year2=RPT_In_come_by_Budget_Item_ac.amt3 from RPT_In_come_by_Budget_Item_ac   " & _
                  "where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code      "

            Conn.Execute(str)
            str = "  update In_come_by_Budget_Item set amt_plan_year3=RPT_In_come_by_Budget_Item_ac.amt4 from RPT_In_come_by_Budget_Item_ac   " & _
                 "where In_come_by_Budget_Item.ac_code= RPT_In_come_by_Budget_Item_ac.ac_code      "
            Conn.Execute(str)

            str = " delete RPT_In_come_by_Budget_Item1  "
            Conn.Execute(str)
            ' The source items, now holding their plan amounts, are copied with sf_id stored as
            ' K_id and lck=0.
            str = " insert into  RPT_In_come_by_Budget_Item1 ( K_id, AC_code, AC_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,    lck)   " & _
                "   SELECT   sf_id, AC_code, sf_iten_nm,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   chk, kong, phk, List, List_id,   0 " & _
                    "from   In_come_by_Budget_Item  "
            Conn.Execute(str)
            ' One lck=1 row per sf_id holds the summed plan columns. After the lck delete,
            ' RPT_In_come_by_Budget_Item1 has exactly one row per sf_id that has items.
            str = " insert into  RPT_In_come_by_Budget_Item1 ( K_id,   amt_plan_this_year,  amt_plan_year1,  amt_plan_year2,  amt_plan_year3,   lck)   " & _
                "   SELECT   sf_id, sum(amt_plan_this_year), sum(amt_plan_year1), sum(amt_plan_year2),  sum(amt_plan_year3),  1 " & _
                    "from   In_come_by_Budget_Item group by sf_id   "
            Conn.Execute(str)
            str = "delete RPT_In_come_by_Budget_Item1 where lck=0"
            Conn.Execute(str)
            ' Each header takes the plan sums of its own sf_id. A header with no items finds no
            ' Item1 row and keeps the 0 from the reset. A header whose items sum to null gets null
            ' here.
            str = "  update RPT_In_come_by_Budget set amt_plan_this_year=RPT_In_come_by_Budget_Item1.amt_plan_this_year   from RPT_In_come_by_Budget_Item1  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id     "

            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year1=RPT_In_come_by_Budget_Item1.amt_plan_year1   from RPT_In_come_by_Budget_Item1  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id     "

            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year2=RPT_In_come_by_Budget_Item1.amt_plan_year2   from RPT_In_come_by_Budget_Item1  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id     "

            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year3=RPT_In_come_by_Budget_Item1.amt_plan_year3  from RPT_In_come_by_Budget_Item1  where RPT_In_come_by_Budget.SF_id= RPT_In_come_by_Budget_Item1.k_id     "

            Conn.Execute(str)

            ' The four updates run as one batch in a single Execute. They turn any null plan sum
            ' written above back into 0.
            str = "  update RPT_In_come_by_Budget set amt_plan_this_year=0 where amt_plan_this_year is null  " & _
                     " update RPT_In_come_by_Budget set amt_plan_year1=0 where amt_plan_year1 is null  " & _
                      " update RPT_In_come_by_Budget set amt_plan_year2=0 where amt_plan_year2 is null   " & _
                      " update RPT_In_come_by_Budget set amt_plan_year3=0 where amt_plan_year3 is null"
            Conn.Execute(str)

            '--------------------------------

            '----------Group-----------
            str = "  delete RPT_In_come_by_detail_Grp "
            Conn.Execute(str)
            ' The same two-character group rollup used earlier for the actual amounts is applied
            ' to the four plan columns. The header rows are included in their own group sums.
            str = "  insert into  RPT_In_come_by_detail_Grp (sf_id,amt_plan_this_year,amt_plan_year1,amt_plan_year2,amt_plan_year3)       select LEFT(sf_id,2) ,SUM(amt_plan_this_year),SUM(amt_plan_year1) ,SUM(amt_plan_year2),SUM(amt_plan_year3) " & _
                    " from RPT_In_come_by_Budget group by LEFT(sf_id,2) "
            Conn.Execute(str)
            ' As before, only rows with grp 'Grp' receive the group sums.
            str = "  update RPT_In_come_by_Budget set amt_plan_this_year =RPT_In_come_by_detail_Grp .amt_plan_this_year from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year1 =RPT_In_come_by_detail_Grp .amt_plan_year1 from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year2 =RPT_In_come_by_detail_Grp .amt_plan_year2 from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year3 =RPT_In_come_by_detail_Grp .amt_plan_year3 from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_Budget.Grp='Grp' "
            Conn.Execute(str)

            str = "  delete RPT_In_come_by_Budget_Cal "
            Conn.Execute(str)
            ' Plan values from '01' go into the columns ending _1, and values from '02' go into
            ' those ending _2, with column names spelled as the table defines them.
            str = "  insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1, lck)       select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Budget where  sf_id='01' "
            Conn.Execute(str)
            str = "  insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)       select  (sf_id) ,(amt_plan_this_year), (amt_plan_year1),amt_plan_year2,amt_plan_year3,0  from RPT_In_come_by_Budget where  sf_id='02' "
            Conn.Execute(str)
            ' Each sum is wrapped in isnull, so a missing '01' or '02' row counts as 0 instead of
            ' nulling the result. Example: '01' this-year plan 5000 and '02' plan 1200 give '03'
            ' with 5000 and 1200 on its two sides.
            str = "  insert into  RPT_In_come_by_Budget_Cal (sf_id,amt_plan_this_yea_1,amt_plan_year1_1,amt_plan_year2_1,amt_plan_year3_1,amt_plan_this_yea_2,amt_plan_year1_2,amt_plan_year2_2,amt_plan_year3_2, lck)       select '03' ,isnull(sum(amt_plan_this_yea_1),0),isnull(sum(amt_plan_year1_1),0), isnull(sum(amt_plan_year2_1),0) , isnull(sum(amt_plan_year3_1),0),isnull(sum(amt_plan_this_yea_2),0),isnull(sum(amt_plan_year1_2),0), isnull(sum(amt_plan_year2_2),0) , isnull(sum(amt_plan_year3_2),0) ,1  from RPT_In_come_by_Budget_Cal    "
            Conn.Execute(str)
            str = "  delete RPT_In_come_by_Budget_Cal where lck=0 "
            Conn.Execute(str)

            ' Each plan column is computed as side 1 minus side 2. With the example above,
            ' amt_plan_this_year becomes 3800.
            str = "  update  RPT_In_come_by_Budget_Cal set amt_plan_this_year= amt_plan_this_yea_1-amt_plan_this_yea_2   "
            Conn.Execute(str)
            str = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year1= amt_plan_year1_1-amt_plan_year1_2   "
            Conn.Execute(str)
            str = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year2= amt_plan_year2_1-amt_plan_year2_2   "
            Conn.Execute(str)
            str = "  update  RPT_In_come_by_Budget_Cal set amt_plan_year3= amt_plan_year3_1-amt_plan_year3_2   "
            Conn.Execute(str)

            ' For the plan columns, only the '03' calculation is derived. 'Cal' headers starting
            ' with '03' take it, and other 'Cal' rows keep the plan values set earlier.
            str = "  update RPT_In_come_by_Budget set amt_plan_this_year =RPT_In_come_by_Budget_Cal .amt_plan_this_year from RPT_In_come_by_Budget_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year1 =RPT_In_come_by_Budget_Cal .amt_plan_year1 from RPT_In_come_by_Budget_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year2 =RPT_In_come_by_Budget_Cal .amt_plan_year2 from RPT_In_come_by_Budget_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget set amt_plan_year3 =RPT_In_come_by_Budget_Cal .amt_plan_year3 from RPT_In_come_by_Budget_Cal   where LEFT(RPT_In_come_by_Budget.sf_id,2) =LEFT(RPT_In_come_by_Budget_Cal.sf_id,2)  and RPT_In_come_by_Budget.Grp='Cal' "
            Conn.Execute(str)

        Else

            ' The checked path rebuilds the header and item copies the same way. However, it does
            ' not collapse the items, fill header amounts from them, run the Grp or Cal steps, or
            ' load the plan. The section sums after this branch therefore read header amounts as
            ' the header insert leaves them.
            str = "    delete RPT_In_come_by_Budget "

            Conn.Execute(str)
            str = "    delete RPT_In_come_by_Budget_item "

            Conn.Execute(str)
            str = " insert into  RPT_In_come_by_Budget (SF_id,SF_nm,SF_nm_E,grp)      SELECT  SF_id,SF_nm,SF_nm_E,grp  from   In_come_by_Budget   "
            '--------------------
            Conn.Execute(str)
            str = "    delete RPT_In_come_by_Budget_item "

            Conn.Execute(str)
            str = " insert into  RPT_In_come_by_Budget_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_Budget_item   "

            '--------------------------
            Conn.Execute(str)
            ' The same RPT_Barande join and chk rules as in the unchecked path follow, so
            ' Barrance_Group has to run first here too.
            Barrance_Group()
            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR' and RPT_In_come_by_Budget_item.List_id=0   "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR' and RPT_In_come_by_Budget_item.List_id=0   "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  " & _
                "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=0 "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  " & _
               "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=0    "
            Conn.Execute(str)


            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'  and RPT_In_come_by_Budget_item.List_id=1  "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'  and RPT_In_come_by_Budget_item.List_id=1  "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  " & _
                 "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR'  and RPT_In_come_by_Budget_item.List_id=1  "
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR'  and RPT_In_come_by_Budget_item.List_id=1  "
            Conn.Execute(str)
            '-------------------------
            'insert Year
            str = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR'    "
            ' The opening-balance updates again apply to items with any List_id.
            Conn.Execute(str)
            str = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR'    "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='DR-CR'    "
            Conn.Execute(str)

            str = "  update RPT_In_come_by_Budget_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  " & _
                  "where RPT_Barande.ac_code= RPT_In_come_by_Budget_item.ac_code and RPT_In_come_by_Budget_item.chk='CR-DR'     "
            Conn.Execute(str)

        End If
        ' From here on, both branches share the code that rolls up the I, II and III section
        ' totals. The scratch table is cleared before each section.
        str = " delete RPT_In_come_by_Budget_sum "

        Conn.Execute(str)
        ' Each header whose code starts with 'I.1.' is copied with its SF_id cut to 'I.1.', so all
        ' of them share one key. Example: 'I.1.01' and 'I.1.02' both become 'I.1.'. The 'I.1' row
        ' itself has only three characters and is not included.
        str = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.1.'    "
        Conn.Execute(str)
        ' One lck=1 row is inserted per key. Since every lck=0 row has the same key, this yields a
        ' single summed row.
        str = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        Conn.Execute(str)

        ' After this delete, only the single summed 'I.1.' row is left for the update below to
        ' copy.
        str = " delete RPT_In_come_by_Budget_sum where lck=0 "

        Conn.Execute(str)
        ' This update has no join condition, so every row left in RPT_In_come_by_Budget_sum is a
        ' candidate. It relies on the lck delete having left exactly one row. When no code matched
        ' 'I.1.', the table is empty and 'I.1' keeps the amounts it already had.
        str = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total  from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.1'"

        Conn.Execute(str)
        str = " delete RPT_In_come_by_Budget_sum "

        Conn.Execute(str)
        ' The same roll-up is repeated for codes starting with 'I.2.', and its result goes to the
        ' 'I.2' header.
        str = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.2.'    "
        Conn.Execute(str)
        str = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        Conn.Execute(str)

        str = " delete RPT_In_come_by_Budget_sum where lck=0 "

        Conn.Execute(str)
        str = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total  from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.2'"

        '-----------------
        Conn.Execute(str)
        str = " delete RPT_In_come_by_Budget_sum "

        Conn.Execute(str)
        ' The 'I.3.' codes are summed the same way, and the result goes into the 'I.3' header.
        str = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='I.3.'    "
        Conn.Execute(str)
        str = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        Conn.Execute(str)

        str = " delete RPT_In_come_by_Budget_sum where lck=0 "

        Conn.Execute(str)
        str = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total  from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I.3'"

        Conn.Execute(str)
        str = " delete RPT_In_come_by_Budget_sum "

        Conn.Execute(str)
        ' The three subtotals just written are inserted under the key 'I.' (the first two
        ' characters). This makes I = I.1 + I.2 + I.3, so this step must follow those three
        ' roll-ups.
        str = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.1'    "
        Conn.Execute(str)
        str = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.2'    "
        Conn.Execute(str)
        str = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select LEFT (SF_id ,2) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where SF_id='I.3'    "
        Conn.Execute(str)

        ' The three subtotal rows collapse into one summed row. A subtotal that is missing or null
        ' adds nothing to these sums.
        str = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        Conn.Execute(str)

        str = " delete RPT_In_come_by_Budget_sum where lck=0 "

        Conn.Execute(str)
        ' The 'I' header receives the sum of the three subtotals through the same unjoined update.
        str = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total  from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='I'"

        Conn.Execute(str)

        '-----------------------
        str = " delete RPT_In_come_by_Budget_sum "

        Conn.Execute(str)
        ' Matching on the first three characters catches every code starting with 'II.', at any
        ' depth. For example, both 'II.1' and 'II.1.01' are included, but 'III.1' is not, because
        ' its first three characters are 'III'.
        str = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select LEFT (SF_id ,3) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,3)='II.'    "
        Conn.Execute(str)
        str = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        Conn.Execute(str)

        str = " delete RPT_In_come_by_Budget_sum where lck=0 "

        Conn.Execute(str)
        ' The 'II' header takes the single summed row left after the lck delete.
        str = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total  from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='II'"

        Conn.Execute(str)
        str = " delete RPT_In_come_by_Budget_sum "

        Conn.Execute(str)
        ' For the III section, the first four characters must equal 'III.'. These rows are summed
        ' into the 'III' header by the final update.
        str = "   insert into  RPT_In_come_by_Budget_sum (SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select LEFT (SF_id ,4) ,amt,amt2,close_amt,open_amt,Total,0 from RPT_In_come_by_Budget where LEFT (SF_id ,4)='III.'    "
        Conn.Execute(str)

        str = "   insert into  RPT_In_come_by_Budget_sum ( SF_id,amt,amt2,close_amt,open_amt,Total,lck)   select SF_id,sum(amt),sum(amt2),sum(close_amt),sum(open_amt),sum(Total),1 from RPT_In_come_by_Budget_sum  group by SF_id   "
        Conn.Execute(str)

        str = " delete RPT_In_come_by_Budget_sum where lck=0 "

        Conn.Execute(str)
        str = "  update  RPT_In_come_by_Budget set RPT_In_come_by_Budget.amt= RPT_In_come_by_Budget_sum.amt ,RPT_In_come_by_Budget.amt2= RPT_In_come_by_Budget_sum.amt2 ,RPT_In_come_by_Budget.close_amt= RPT_In_come_by_Budget_sum.close_amt ,RPT_In_come_by_Budget.open_amt= RPT_In_come_by_Budget_sum.open_amt ,RPT_In_come_by_Budget.Total= RPT_In_come_by_Budget_sum.Total  from  RPT_In_come_by_Budget_sum where RPT_In_come_by_Budget.SF_id='III'"

        Conn.Execute(str)

    End Sub


End Class
