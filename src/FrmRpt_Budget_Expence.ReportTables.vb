' Builds the working tables for a budget-versus-expense and income-by-category report by running
' SQL statements in sequence through Conn. With chk_kip unchecked, SUM_OPENSUPP reloads the
' category and item tables from their master tables. It then gathers opening and period debit and
' credit sums per account into RPT_Barande_1, merges and nets them into RPT_Barande, and pushes
' those balances into items and categories. With chk_kip checked and CheckBox5 clear, it calls
' Barrance, fills RPT_Budget_Expence, and rolls the items up into categories, two-character
' groups, the 04 block and the 01 Cal row. Each statement reads what earlier statements left in
' the tables, so their order matters.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the report tables for the range between dpFromDate and dpToDate and returns
    ''' nothing, leaving its results in the RPT_ tables; chk_kip and CheckBox5 decide which path
    ''' runs.
    ''' </summary>
    Private Sub SUM_OPENSUPP()

        Dim sqlReceive As String
        Dim F_Year, T_year As Integer
        ' Format yields each picker's year as a four-digit string, which is converted implicitly
        ' to Integer; the next lines step both back to the prior year.
        F_Year = Format(dpFromDate.Value, "yyyy")
        T_year = Format(dpToDate.Value, "yyyy")

        F_Year = F_Year - 1
        T_year = T_year - 1
        ' Checked chk_kip takes the path that reuses the current RPT_Barande and item rows;
        ' unchecked rebuilds them from the Opening and gen_jn tables.
        If chk_kip.Checked = True Then
            ' With CheckBox5 also checked, this path does nothing.
            If CheckBox5.Checked = True Then
            Else

                ' Barrance runs before anything reads RPT_Barande, so every RPT_Barande join below
                ' sees the rows present after it returns.
                Barrance()
                ' RPT_Budget_Expence is emptied first so the insert below leaves exactly one row
                ' per Ac_code for this run.
                sqlReceive = "    delete RPT_Budget_Expence "
                Conn.Execute(sqlReceive)
                '-----For rec-------

                sqlReceive = "  insert into RPT_Budget_Expence (ac_code,Budget_ton,Budget_thay)  " & _
                 "select  Ac_code ,sum(sum6_ton ),sum(sum6_thay)  from AP_Budget    INNER JOIN AP_Office " & _
                 "on AP_Budget .com_ID = AP_Office .off_id         where AP_Office.ck ='1' and " & _
                 " year(DT_year1)='" & Format(dpFromDate.Value, "yyyy") & "'   group by Ac_code  "
                ' Sums sum6_ton and sum6_thay per Ac_code over budgets whose office has ck='1' and
                ' whose DT_year1 falls in the from-date's year, compared with the four-digit
                ' string from Format.
                Conn.Execute(sqlReceive)
                ' The next four updates copy per-account figures from RPT_Barande by ac_code; an
                ' account with no RPT_Barande row keeps NULL in open_ton, open_thay, Curr_ton and
                ' Curr_thay.
                sqlReceive = " update RPT_Budget_Expence set open_ton= RPT_Barande.open_amt_dr from " & _
                " RPT_Barande where RPT_Budget_Expence.ac_code=RPT_Barande.ac_code "
                Conn.Execute(sqlReceive)
                ' open_thay is taken from the closing debit, not from an opening column, and it
                ' feeds Rem_amt below.
                sqlReceive = " update RPT_Budget_Expence set open_thay= RPT_Barande.close_amt_dr from " & _
               " RPT_Barande where RPT_Budget_Expence.ac_code=RPT_Barande.ac_code "
                Conn.Execute(sqlReceive)

                ' Curr_ton and Curr_thay take the period's debit and credit movement.
                sqlReceive = " update RPT_Budget_Expence set Curr_ton= RPT_Barande.amt_dr from " & _
                " RPT_Barande where RPT_Budget_Expence.ac_code=RPT_Barande.ac_code "
                Conn.Execute(sqlReceive)
                sqlReceive = " update RPT_Budget_Expence set Curr_thay= RPT_Barande.amt_cr from " & _
               " RPT_Barande where RPT_Budget_Expence.ac_code=RPT_Barande.ac_code "
                Conn.Execute(sqlReceive)
                ' Remaining budget is the budget less open_thay and Curr_ton. For example, budget
                ' 1000 with close_amt_dr 300 and amt_dr 200 gives 500. SQL arithmetic with a NULL
                ' operand yields NULL, so an account without an RPT_Barande match gets NULL here.
                sqlReceive = " update RPT_Budget_Expence set Rem_amt= Budget_ton-(open_thay+Curr_ton) "

                Conn.Execute(sqlReceive)

                ' The account name is filled from ACC_CODE.Name_L by matching ac_code.
                sqlReceive = " update RPT_Budget_Expence set ac_name= ACC_CODE.Name_L from  " & _
                " ACC_CODE where RPT_Budget_Expence.ac_code=ACC_CODE.ac_code "
                Conn.Execute(sqlReceive)

                'update amt by cat for dr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                ' These item updates work on whatever rows RPT_In_come_by_cat_item already holds,
                ' since this path does not reload it. chk picks the side: 'DR' takes the debit,
                ' 'CR' the credit, and 'DR-CR' or 'CR-DR' the signed difference. List_id 0 rows
                ' take closing balances.
                Conn.Execute(sqlReceive)

                'update amt by cat for cr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                Conn.Execute(sqlReceive)
                'update amt by cat for drcr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                Conn.Execute(sqlReceive)
                'update amt by cat for cr dr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                Conn.Execute(sqlReceive)
                '----------cal kong-------------
                'update amt by cat for drcr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                ' List_id 1 rows take the period movement instead. For example, amt_dr 200 and
                ' amt_cr 50 give 150 for 'DR-CR' and -150 for 'CR-DR'.
                Conn.Execute(sqlReceive)
                'update amt by cat for cr dr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sqlReceive)

                'update amt by cat for dr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sqlReceive)

                'update amt by cat for cr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                Conn.Execute(sqlReceive)

                'update open for dr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'    "
                ' Total_amt2 receives opening balances by the same chk rule, for every List_id,
                ' since these four updates have no List_id filter.
                Conn.Execute(sqlReceive)

                'open cat for cr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'    "
                Conn.Execute(sqlReceive)
                'update open by cat for drcr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'    "
                Conn.Execute(sqlReceive)
                'update ope by cat for cr dr
                sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " & _
               " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'     "
                Conn.Execute(sqlReceive)
                '-----end kong

                sqlReceive = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      " & _
                "SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk "
                ' Roll-up: one summary row per SF_id, kong and phk is inserted with lck=1. For
                ' example, two '02.01' items with kong 1, phk 0 and Total_amt 100 and 50 give one
                ' row of 150. SUM skips NULLs and returns NULL when a whole group is NULL.
                Conn.Execute(sqlReceive)
                ' The delete must follow the insert, which reads the lck=0 detail rows; afterwards
                ' only the lck=1 sums remain.
                sqlReceive = "delete RPT_In_come_by_cat_item where lck=0"
                Conn.Execute(sqlReceive)
                ' Category amt takes Total_amt, and open_amt takes Total_amt2, from the summary
                ' row with the same SF_id; a category without one keeps NULL until the zeroing
                ' batch.
                sqlReceive = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt  from RPT_In_come_by_cat_item " & _
              " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id   "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_cat set open_amt=RPT_In_come_by_cat_item.Total_amt2  from RPT_In_come_by_cat_item " & _
              " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id   "
                Conn.Execute(sqlReceive)

                ' Several UPDATE statements sent as one batch turn NULLs into 0, so the addition
                ' that follows cannot produce NULL.
                sqlReceive = "  update RPT_In_come_by_cat set Total = 0  where Total is null " & _
                "      update RPT_In_come_by_cat set amt = 0  where amt is null " & _
                "      update RPT_In_come_by_cat set amt2 = 0  where amt2 is null " & _
                "      update RPT_In_come_by_cat set open_amt = 0  where open_amt is null " & _
                "      update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "

                Conn.Execute(sqlReceive)
                ' Total is amt plus open_amt, e.g. 150 and 30 give 180.
                sqlReceive = "  update RPT_In_come_by_cat set Total=amt+open_amt  "
                Conn.Execute(sqlReceive)

                ' The group table is emptied so it holds only this run's prefix sums.
                sqlReceive = "  delete RPT_In_come_by_detail_Grp "
                Conn.Execute(sqlReceive)
                ' Sums every category by the first two characters of SF_id. The header row shares
                ' its prefix, so its own values are included: '02' holding 0 with '02.01' at 100
                ' and '02.02' at 40 gives 140.
                sqlReceive = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt) " & _
                "      select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_cat group by LEFT(sf_id,2) "
                Conn.Execute(sqlReceive)
                ' Only rows marked Grp='Grp' receive their prefix totals for Total, amt and
                ' open_amt; other rows keep their own values.
                sqlReceive = "  update RPT_In_come_by_cat set Total =RPT_In_come_by_detail_Grp .Total from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_cat set amt =RPT_In_come_by_detail_Grp .amt from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_cat set open_amt =RPT_In_come_by_detail_Grp .open_amt from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                Conn.Execute(sqlReceive)

                ' Zeroed again so the copies and sums for the 04 block carry no NULL.
                sqlReceive = "  update RPT_In_come_by_cat set Total = 0  where Total is null " & _
                     "      update RPT_In_come_by_cat set amt = 0  where amt is null " & _
                     "      update RPT_In_come_by_cat set amt2 = 0  where amt2 is null " & _
                     "      update RPT_In_come_by_cat set open_amt = 0  where open_amt is null " & _
                     "      update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "

                Conn.Execute(sqlReceive)
                'update sum04 
                sqlReceive = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total " & _
                  "  from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y" & _
                  " where   x.no ='I.' and  y.SF_id ='04.02' "
                Conn.Execute(sqlReceive)
                sqlReceive = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total " & _
                 "  from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y" & _
                 " where   x.no ='II.' and  y.SF_id ='04.03' "
                Conn.Execute(sqlReceive)
                sqlReceive = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total " & _
                 "  from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y" & _
                 " where   x.no ='III.' and  y.SF_id ='04.04' "
                Conn.Execute(sqlReceive)

                '----set sum 04------------------
                sqlReceive = "  update RPT_In_come_by_cat set amt = (select sum(amt) from RPT_In_come_by_cat " & _
                    " where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                ' SF_id '04' becomes the sum of the three copied rows, e.g. 100, 60 and 40 give
                ' 200. This runs after the Grp step, so it replaces any value that step gave '04'.
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_cat set open_amt = (select sum(open_amt) from RPT_In_come_by_cat " & _
                    " where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_cat set Total = (select sum(Total) from RPT_In_come_by_cat " & _
                    " where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "

                Conn.Execute(sqlReceive)

                '---------------end sum 04------
                sqlReceive = "  delete RPT_In_come_by_detail_Cal "
                ' The Cal table is emptied so the '01' row is built only from this run's '02' and
                ' '03' categories.
                Conn.Execute(sqlReceive)
                ' '02' goes into the 1 columns and '03' into the 2 columns, each as its own lck=0
                ' row; the other pair of columns in each row stays NULL until zeroed.
                sqlReceive = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,open_amt1, lck) " & _
                "      select  (sf_id) ,(amt), (open_amt),0  from RPT_In_come_by_cat where  sf_id='02' "
                Conn.Execute(sqlReceive)
                sqlReceive = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt2,open_amt2, lck) " & _
              "      select  (sf_id) ,(amt), (open_amt),0  from rpt_In_come_by_cat where  sf_id='03' "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_detail_Cal set amt1=0 where amt1 is null  "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_detail_Cal set amt2=0 where amt2 is null  "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_detail_Cal set open_amt1=0 where open_amt1 is null  "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update RPT_In_come_by_detail_Cal set open_amt2=0 where open_amt2 is null  "
                Conn.Execute(sqlReceive)

                ' Adds one '01' row with lck=1 holding the column sums, then the lck=0 sources are
                ' deleted. For example, '02' amt 500 and open 100 with '03' amt 200 and open 50
                ' leave amt1 500, amt2 200, open_amt1 100 and open_amt2 50.
                sqlReceive = "  insert into  RPT_In_come_by_detail_Cal (sf_id,amt1,amt2,open_amt1,open_amt2, lck) " & _
                "      select '01' ,sum(amt1),sum(amt2), sum(open_amt1) , sum(open_amt2),1  from RPT_In_come_by_detail_Cal    "
                Conn.Execute(sqlReceive)
                sqlReceive = "  delete RPT_In_come_by_detail_Cal where lck=0 "
                Conn.Execute(sqlReceive)
                ' Continuing the example, amt becomes 700 and open_amt 150, so Total below becomes
                ' 850.
                sqlReceive = "  update  RPT_In_come_by_detail_Cal set amt = amt1+ amt2 ,open_amt= open_amt1+open_amt2 "
                Conn.Execute(sqlReceive)
                sqlReceive = "  update  RPT_In_come_by_detail_Cal set Total = amt+open_amt "

                Conn.Execute(sqlReceive)
                ' Rows marked Grp='Cal' whose SF_id starts with '01' receive the combined Total,
                ' amt and open_amt, matched on the two-character prefix of the single '01' row.
                sqlReceive = "  update rpt_In_come_by_cat set Total =RPT_In_come_by_detail_Cal.Total from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sqlReceive)

                sqlReceive = "  update rpt_In_come_by_cat set amt =RPT_In_come_by_detail_Cal .amt from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sqlReceive)

                sqlReceive = "  update rpt_In_come_by_cat set open_amt =RPT_In_come_by_detail_Cal .open_amt from RPT_In_come_by_detail_Cal  " & _
                " where LEFT(rpt_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Cal.sf_id,2)  and rpt_In_come_by_cat.Grp='Cal' "
                Conn.Execute(sqlReceive)

            End If


        Else

            ' This path rebuilds the category and item tables from In_come_by_cat and
            ' In_come_by_cat_item on every run.
            sqlReceive = "    delete RPT_In_come_by_cat "
            Conn.Execute(sqlReceive)
            sqlReceive = "    delete RPT_In_come_by_cat_item "
            Conn.Execute(sqlReceive)
            '-----For ----
            sqlReceive = " insert into  RPT_In_come_by_cat (SF_id,SF_nm)      " & _
            "SELECT  SF_id,SF_nm  from   In_come_by_cat   "
            Conn.Execute(sqlReceive)

            sqlReceive = "    delete RPT_In_come_by_cat_item "
            Conn.Execute(sqlReceive)
            '-----For item----
            sqlReceive = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      " & _
            "SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_cat_item   "
            ' Items start with lck=0 so the later roll-up can tell detail rows from its own
            ' summaries; Total_amt and Total_amt2 are not in the column list and start with their
            ' defaults.
            Conn.Execute(sqlReceive)

            '-----START OPEN------
            Dim sql As String

            ' The AllUser fragments are appended as raw SQL after the date condition, so each must
            ' be empty or continue the WHERE clause. The opening query filters on shr_Department
            ' and Shr_Donnor, while the gen_jn queries use shr_cuntry, Shr_Donnor and Office_com.
            sql = "SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
            "and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
            "" & AllUser.shr_Department & "  " & _
            "" & AllUser.Shr_Donnor & "   "
            ' LoadRs fills RSC, and only its RecordCount is read, to decide whether the range has
            ' opening rows.
            LoadRs(sql, RSC)
            ' When opening rows exist, RPT_Barande_1 is cleared and each Opening row's debit and
            ' credit become open_amt_dr and open_amt_cr.
            If RSC.RecordCount > 0 Then
                'Case  =1  >>>>not open on income budget
                sql = "    delete RPT_Barande_1 " & _
                " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      " & _
                "SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                "and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
                "" & AllUser.shr_Department & "  " & _
                "" & AllUser.Shr_Donnor & ""
                Conn.Execute(sql)


            Else


                'Case <> 1 not opening
            End If
            '--------END OPEN --------

            '---------Start Current amt-------------
            sql = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
            "and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & _
            "" & AllUser.shr_cuntry & "   " & _
            "" & AllUser.Shr_Donnor & "   " & _
            "" & AllUser.Office_com & "  "
            '----check openning-----

            LoadRs(sql, RSC)
            ' When journal entries fall in the range, their per-account debit and credit sums
            ' become amt_dr and amt_cr.
            If RSC.RecordCount > 0 Then
                sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                 " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                 "and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                 "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                 "" & AllUser.Office_com & "     group by  ac_code   "
                Conn.Execute(sql)
                ' Year-to-date opening sums entries dated before the from-date but in its calendar
                ' year. The else branch runs the same insert, so this opening is added whether or
                ' not the range has entries.
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                  " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                  " and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                  "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                  "" & AllUser.Office_com & "     group by  ac_code   "

                Conn.Execute(sql)


                '----Open ------------
            Else
                'Case <> 1 not opening
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                  " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                  " and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & _
                  "" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & _
                  "" & AllUser.Office_com & "    group by  ac_code   "

                Conn.Execute(sql)


            End If
            '----------End Current amt-----
            '--------- update data to zero before assing
            sql = "  update RPT_Barande set open_amt_dr=0  " & _
            "  update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(sql)

            'update 
            sql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & _
           " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
           " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & _
           " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " & _
           " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & _
           " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"

            ' Each insert above fills only some columns and leaves the rest NULL; zeroing them
            ' keeps the grouped sums and the later arithmetic free of NULL.
            Conn.Execute(sql)
            sql = "  delete RPT_Barande  "

            Conn.Execute(sql)
            ' Merges all RPT_Barande_1 rows into one RPT_Barande row per ac_code. For example, an
            ' Opening row of 300/0, a period row of 200/50 and a year-to-date row of 100/40 give
            ' open 400/40 and amt 200/50.
            sql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                    "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(sql)
            ' Nets the opening to one side, so 400/40 becomes 360/0. Equal sides both become 0,
            ' and the second update then leaves them at 0. A row already netted to debit fails the
            ' second condition unless its debit is 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
             " where open_amt_dr  >= open_amt_cr ")
            ' Credit-heavy openings, e.g. 20/90, become 0/70.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
             " where open_amt_cr  >= open_amt_dr ")
            '----------------Close depred=(openddr+dr)-(cropencr+cr)

            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
             " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            '-----------------------Close depred=(openddr+dr)-(cropencr+cr)
            '-------------------closecr=(open_cr+cr)-(open_dr+dr)
            '-------------------closecr=(open_cr+cr)-(open_dr+dr)
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
            " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            '------------------End Close depred=(openddr+dr)-(cropencr+cr)
            sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & _
        " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
        " update RPT_Barande set amt_dr=0 where amt_dr is null   " & _
        " update RPT_Barande set amt_cr=0 where amt_cr is null " & _
        " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & _
        " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            ' A balanced account gets 0 in both close columns from the two updates; the unset side
            ' of every other account becomes 0 here.
            Conn.Execute(sql)

            '_____________end open ___________________

            'update amt by cat for dr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            ' Items with kong=1 get Total_amt from the netted balances: List_id 0 takes closing
            ' balances, List_id 1 the period movement, and chk chooses debit, credit or signed
            ' difference. Items whose kong is not 1 get no Total_amt from these updates.
            Conn.Execute(sqlReceive)

            'update amt by cat for cr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sqlReceive)
            'update amt by cat for dr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1"
            Conn.Execute(sqlReceive)
            'update amt by cat for cr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sqlReceive)

            'update amt by cat for drcr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1"
            Conn.Execute(sqlReceive)
            'update amt by cat for cr dr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sqlReceive)
            'update amt by cat for drcr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sqlReceive)
            'update amt by cat for cr dr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sqlReceive)
            '---------- for phk 1
            'update amt by cat for dr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            ' The same eight formulas are applied to phk=1 items but written to Total_amt2, so an
            ' item flagged both ways receives both values.
            Conn.Execute(sqlReceive)

            'update amt by cat for cr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sqlReceive)
            'update amt by cat for dr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1"
            Conn.Execute(sqlReceive)
            'update amt by cat for cr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sqlReceive)

            'update amt by cat for drcr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1"
            Conn.Execute(sqlReceive)
            'update amt by cat for cr dr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sqlReceive)
            'update amt by cat for drcr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sqlReceive)
            'update amt by cat for cr dr
            sqlReceive = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " & _
           " where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sqlReceive)

            '-----------------end kong phk

            sqlReceive = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      " & _
            "SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk "
            ' Roll-up as in the other path: one lck=1 summary row per SF_id, kong and phk, after
            ' which the lck=0 detail rows are deleted.
            Conn.Execute(sqlReceive)
            sqlReceive = "delete RPT_In_come_by_cat_item where lck=0"
            Conn.Execute(sqlReceive)
            ' Category amt comes from the summary row with kong=1, and amt2 from the one with
            ' phk=1.
            sqlReceive = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt  from RPT_In_come_by_cat_item " & _
          " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.kong=1 "
            Conn.Execute(sqlReceive)
            sqlReceive = "  update RPT_In_come_by_cat set amt2=RPT_In_come_by_cat_item.Total_amt2  from RPT_In_come_by_cat_item " & _
          " where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.phk=1 "
            Conn.Execute(sqlReceive)
            ' close_amt adds the two, e.g. amt 510 and amt2 90 give 600. A category lacking either
            ' summary row keeps NULL in amt or amt2, and since this path runs no zeroing
            ' afterwards, its close_amt is NULL.
            sqlReceive = "  update RPT_In_come_by_cat set close_amt=amt+amt2  "
            Conn.Execute(sqlReceive)

        End If
    End Sub
End Class
