' Builds the staging tables for a water volume report on the SQL Server connection Conn, using the
' dates from dpFromDate and dpToDate and the filter text held in AllUser. It copies the report
' lines and their account links from water_volume and water_volume_item, then collects opening and
' period debit and credit totals per account from Opening and gen_jn into RPT_Barande_1. It folds
' them into one netted row per account in RPT_Barande. Depending on CheckBox5, it either rolls
' those balances up into RPT_water_volume with group totals and sales and production averages, or
' writes raw period debits and credits onto each item row. Every step rewrites shared tables in
' place, so the statements must run in the order written.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_water_volume
    Inherits Form

    ''' <summary>
    ''' Nothing is written unless chk_kip is ticked, and the staging tables keep whatever an earlier
    ''' run left in them. The recordset RSC is reused for both existence probes and is only read for
    ''' its RecordCount.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim Sql As String
        Dim Year_old1, Year_old2 As Integer

        Year_old1 = CInt(Format(dpFromDate.Value, "yyyy"))
        Year_old2 = CInt(Format(dpToDate.Value, "yyyy"))
        Year_old1 = Year_old1 - 1
        Year_old2 = Year_old2 - 1
        If chk_kip.Checked = True Then
            ' CheckBox5 unticked runs the full summary build: balances, item totals, group
            ' roll-ups and averages. Ticked, the Else branch only fills per-item debit and credit
            ' columns.
            If CheckBox5.Checked = False Then

                ' The report tables are emptied and reseeded from their definition tables on every
                ' run, so each run starts from the current line list rather than the previous
                ' result.
                Sql = "    delete RPT_water_volume "
                Conn.Execute(Sql)
                Sql = "    delete RPT_water_volume_item "
                Conn.Execute(Sql)
                Sql =
                    " insert into  RPT_water_volume (SF_id,SF_nm,SF_nm_E,Unit,grp)      SELECT  SF_id,SF_nm,SF_nm_E,Unit,grp  from   water_volume   "
                Conn.Execute(Sql)


                Sql = "    delete RPT_water_volume_item "
                Conn.Execute(Sql)

                ' Every copied item gets lck=0; the roll-up further down tells detail rows (0)
                ' from summary rows (1) by this flag.
                Sql =
                    " insert into  RPT_water_volume_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   water_volume_item   "
                Conn.Execute(Sql)

                ' This query only tests whether any Opening rows fall inside the chosen range. The
                ' AllUser strings are appended straight after the date condition, so they must
                ' either be empty or start with their own SQL connective.
                LoadRs(
                    "SELECT acc_code  FROM Opening  where  date_work BETWEEN '" &
                    Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" &
                    AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)
                ' If opening entries exist inside the range, those entries are the opening
                ' figures; otherwise every Opening entry dated before the start date is taken. The
                ' delete and insert run as one batch, so RPT_Barande_1 is always cleared before it
                ' is refilled.
                If RSC.RecordCount > 0 Then
                    Sql = "    delete RPT_Barande_1 " _
                          & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                          & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                          Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department _
                          & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & " "
                    Conn.Execute(Sql)

                Else

                    Sql = "    delete RPT_Barande_1 " _
                          & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                          & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" &
                          AllUser.shr_Department _
                          & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  "
                    Conn.Execute(Sql)
                End If
                ' This second probe decides whether period movements are loaded from gen_jn; only
                ' the count is used.
                LoadRs(
                    "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" &
                    Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" &
                    AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
                ' With journal rows in the range, their sums become period movements (amt_dr and
                ' amt_cr). Everything dated before the start date is summed into the opening
                ' columns as well, so an account can have several rows in RPT_Barande_1.
                If RSC.RecordCount > 0 Then
                    Sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " _
                          & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                          & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" &
                          Format(dpToDate.Value, "yyyy-MM-dd") &
                          "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                    Conn.Execute(Sql)
                    Sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                          & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " &
                          AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "    group by  ac_code   "
                    Conn.Execute(Sql)
                Else
                    ' With no journal rows in the range there are no period movements to add, so
                    ' only pre-period sums are inserted as opening amounts.
                    Sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                          & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " &
                          AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "      group by  ac_code   "
                    Conn.Execute(Sql)
                End If


                ' Each insert fills only some columns and leaves the others null. Zeroing them
                ' keeps the sums and subtractions below from turning null.
                Sql =
                    "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " _
                    & "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " _
                    & "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " _
                    & "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" _
                    & "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " _
                    & "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(Sql)

                Sql = "  delete RPT_Barande  "
                Conn.Execute(Sql)

                ' Collapses the opening and movement rows from the different sources into one row
                ' per account. The close columns are not inserted and stay null until the next
                ' steps.
                Sql =
                    "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " _
                    & "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(Sql)

                ' Nets the opening side. Debit 500 and credit 200 become debit 300 and credit 0.
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0   " _
                    & "  where open_amt_dr  >= open_amt_cr ")
                ' This runs after the debit netting, so its condition only holds for rows with a
                ' credit excess or with equal sides. Debit 100 and credit 400 become credit 300
                ' and debit 0, and equal sides end up as 0 on both.
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " _
                    & "    where open_amt_cr  >= open_amt_dr ")
                ' The closing balance lands on whichever side is larger, and the other close
                ' column stays null. Opening debit 300, movement debit 50 and credit 400 give
                ' credit 400 against debit 350, so close_amt_cr becomes 50. Equal sides set both
                ' to 0.
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " _
                    & "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " _
                    & "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                ' Clears the close column left null by the side that did not win, so later
                ' subtractions such as close_amt_dr-close_amt_cr do not yield null.
                Sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " _
                      & "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " _
                      & "  update RPT_Barande set amt_dr=0 where amt_dr is null  " _
                      & "  update RPT_Barande set amt_cr=0 where amt_cr is null" _
                      & "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " _
                      & "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"


                Conn.Execute(Sql)

                ' Items with List_id=0 take the closing balance, picked by chk: DR, CR, DR-CR or
                ' CR-DR. Items whose account has no RPT_Barande row keep a null Total_amt.
                Sql =
                    "  update RPT_water_volume_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='DR' and RPT_water_volume_item.List_id=0   "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='CR' and RPT_water_volume_item.List_id=0   "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='DR-CR'  and RPT_water_volume_item.List_id=0 "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='CR-DR'  and RPT_water_volume_item.List_id=0    "
                Conn.Execute(Sql)
                ' Items with List_id=1 take period movements only, combined by the same chk rules
                ' instead of the closing balance.
                Sql =
                    "  update RPT_water_volume_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='DR-CR' " _
                    & " and RPT_water_volume_item.List_id=1  "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='CR-DR' " _
                    & " and RPT_water_volume_item.List_id=1  "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='DR' " _
                    & " and RPT_water_volume_item.List_id=1  "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='CR' " _
                    & " and RPT_water_volume_item.List_id=1  "
                Conn.Execute(Sql)
                ' Total_amt2 holds the netted opening balance for every item whatever its List_id,
                ' using the same chk rules. It feeds open_amt below.
                Sql =
                    "  update RPT_water_volume_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='DR'   " &
                    " "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='CR'   " &
                    " "
                Conn.Execute(Sql)

                Sql =
                    "  update RPT_water_volume_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='DR-CR'   " &
                    " "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code and RPT_water_volume_item.chk='CR-DR'    " &
                    " "
                Conn.Execute(Sql)

                ' Adds one summary row (lck=1) per SF_id, kong and phk that sums its detail rows;
                ' SUM skips the null totals of unmatched accounts. This insert must come before
                ' the delete below, which then removes every detail row and leaves only the
                ' summaries.
                Sql =
                    " insert into  RPT_water_volume_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk" _
                    & " from   RPT_water_volume_item  group by  SF_id,kong,phk "
                Conn.Execute(Sql)
                Sql = "delete RPT_water_volume_item where lck=0"
                Conn.Execute(Sql)

                ' A line with no item rows gets a null amt and open_amt from these subqueries, and
                ' so a null Total in the next step.
                Sql =
                    "  update RPT_water_volume set amt=(select sum(RPT_water_volume_item.Total_amt) " _
                    & " from RPT_water_volume_item " _
                    & " where RPT_water_volume.SF_id= RPT_water_volume_item.SF_id)   "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume set open_amt=(select sum(RPT_water_volume_item.Total_amt2) " _
                    & " from RPT_water_volume_item " _
                    & " where RPT_water_volume.SF_id= RPT_water_volume_item.SF_id)   "
                Conn.Execute(Sql)

                Sql = "  update RPT_water_volume set Total=amt+open_amt  "
                Conn.Execute(Sql)

                ' RPT_In_come_by_detail_Grp is used here only as scratch space for group sums, and
                ' is emptied before each roll-up pass.
                Sql = "  delete RPT_In_come_by_detail_Grp "

                Conn.Execute(Sql)
                ' First pass sums amt by the first two characters of sf_id, including any Grp
                ' row's own current amt, for example everything starting '01'.
                Sql =
                    "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt)   " _
                    & "    select LEFT(sf_id,2) ,SUM(amt),SUM(amt)  " _
                    & " from RPT_water_volume group by LEFT(sf_id,2) "
                Conn.Execute(Sql)
                ' Each row marked Grp='Grp' gets its two-character total. Every row feeds the
                ' scratch table, so every Grp row is matched here.
                Sql =
                    "  update RPT_water_volume set amt =RPT_In_come_by_detail_Grp .Total" _
                    & " from RPT_In_come_by_detail_Grp  " _
                    & " where LEFT(RPT_water_volume.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " _
                    &
                    " and RPT_water_volume.Grp='Grp' "
                Conn.Execute(Sql)

                Sql = "  delete RPT_In_come_by_detail_Grp "

                Conn.Execute(Sql)
                ' Second pass only takes rows whose sf_id is longer than five characters and
                ' groups them by the first four characters. LEFT('01.01.03',4) is '01.0', so all
                ' long rows sharing those four characters add into one total.
                Sql =
                    "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt)   " _
                    & "    select LEFT(sf_id,4) ,SUM(amt),SUM(amt)  " _
                    & " from RPT_water_volume  where    len(sf_id)>5 " _
                    & " group by LEFT(sf_id,4)  "
                Conn.Execute(Sql)
                ' Any Grp row with the same four leading characters is overwritten with that
                ' total, including rows already set by the two-character pass. Where no long row
                ' shares the prefix, the two-character value stays.
                Sql =
                    "  update RPT_water_volume set amt =RPT_In_come_by_detail_Grp .Total" _
                    & " from RPT_In_come_by_detail_Grp  " _
                    & " where LEFT(RPT_water_volume.sf_id,4) =LEFT(RPT_In_come_by_detail_Grp.sf_id,4) " _
                    &
                    " and RPT_water_volume.Grp='Grp' "
                Conn.Execute(Sql)
                ' This runs after both group passes, so the entered quantity replaces the computed
                ' amt of '01.01' but is not part of any group total. Text that is not a number is
                ' refused in Button3_Click before any table is rewritten.
                Sql = " update RPT_water_volume set  amt =" & CDbl(txtQty_lit.Text) & " where sf_id='01.01' "
                Conn.Execute(Sql)


                ' Clears the averages table so figures from an earlier run cannot remain when a
                ' source line is missing.
                Sql = "  update RPT_water_volume_AVG set Amt_Sales =0,Produce_Sales =0 " _
                      & ",AVG_Sales =0 ,Amt_Produce =0 ,AVG_Produce =0  "
                Conn.Execute(Sql)

                ' Each update has a FROM with only an sf_id condition, so every row of
                ' RPT_water_volume_AVG takes the amt of that single line: '01.02' is sales,
                ' '01.01' is the entered quantity and '02' is production. A null amt there leaves
                ' the column null.
                Sql = "  update RPT_water_volume_AVG set Amt_Sales = RPT_water_volume.amt" _
                      & " from RPT_water_volume where sf_id='01.02'     "
                Conn.Execute(Sql)
                Sql = "  update RPT_water_volume_AVG set Produce_Sales = RPT_water_volume.amt" _
                      & " from RPT_water_volume where sf_id='01.01'     "
                Conn.Execute(Sql)


                Sql = "  update RPT_water_volume_AVG set Amt_Produce = RPT_water_volume.amt" _
                      & " from RPT_water_volume where sf_id='02'     "
                Conn.Execute(Sql)
                ' The guard skips division by zero and null operands, so the averages stay at the
                ' 0 set above. Sales of 5000 over a quantity of 2000 give AVG_Sales 2.5.
                Sql = "  update RPT_water_volume_AVG set AVG_Sales = Amt_Sales/Produce_Sales" _
                      & " where Amt_Sales>0 and Produce_Sales>0    "
                Conn.Execute(Sql)
                Sql = "  update RPT_water_volume_AVG set AVG_Produce = Amt_Produce/Produce_Sales" _
                      & " where Amt_Produce>0   and Produce_Sales>0 "
                Conn.Execute(Sql)


                ' These updates have no condition, so every RPT_water_volume row carries the same
                ' five average figures for the report.
                Sql = "  update RPT_water_volume set Amt_Sales = RPT_water_volume_AVG.Amt_Sales " _
                      & "   from RPT_water_volume_AVG     "
                Conn.Execute(Sql)
                Sql = "  update RPT_water_volume set Produce_Sales = RPT_water_volume_AVG.Produce_Sales " _
                      & "   from RPT_water_volume_AVG     "
                Conn.Execute(Sql)
                Sql = "  update RPT_water_volume set AVG_Sales = RPT_water_volume_AVG.AVG_Sales   " _
                      & " from RPT_water_volume_AVG     "
                Conn.Execute(Sql)
                Sql = "  update RPT_water_volume set Amt_Produce = RPT_water_volume_AVG.Amt_Produce  " _
                      & "  from RPT_water_volume_AVG     "
                Conn.Execute(Sql)
                Sql = "  update RPT_water_volume set AVG_Produce = RPT_water_volume_AVG.AVG_Produce " _
                      & "   from RPT_water_volume_AVG     "
                Conn.Execute(Sql)

            Else
                ' The Else branch repeats the same seeding and balance building as above, up to
                ' the netted RPT_Barande table.
                Sql = "    delete RPT_water_volume "
                Conn.Execute(Sql)
                Sql = "    delete RPT_water_volume_item "
                Conn.Execute(Sql)
                Sql =
                    " insert into  RPT_water_volume (SF_id,SF_nm,SF_nm_E,Unit,grp)      SELECT  SF_id,SF_nm,SF_nm_E,Unit,grp  from   water_volume   "
                Conn.Execute(Sql)


                Sql = "    delete RPT_water_volume_item "
                Conn.Execute(Sql)

                Sql =
                    " insert into  RPT_water_volume_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   water_volume_item   "
                Conn.Execute(Sql)

                ' Same opening probe and fallback as in the summary branch: entries inside the
                ' range if any exist, otherwise all entries before the start date.
                LoadRs(
                    "SELECT acc_code  FROM Opening  where  date_work BETWEEN '" &
                    Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" &
                    AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)
                If RSC.RecordCount > 0 Then
                    Sql = "    delete RPT_Barande_1 " _
                          & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                          & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                          Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department _
                          & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & " "
                    Conn.Execute(Sql)

                Else

                    Sql = "    delete RPT_Barande_1 " _
                          & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                          & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" &
                          AllUser.shr_Department _
                          & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  "
                    Conn.Execute(Sql)
                End If
                ' Same journal probe. Period movements are only inserted when journal rows exist
                ' in the range.
                LoadRs(
                    "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" &
                    Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" &
                    AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    Sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " _
                          & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                          & " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" &
                          Format(dpToDate.Value, "yyyy-MM-dd") &
                          "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                    Conn.Execute(Sql)
                    Sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                          & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " &
                          AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "    group by  ac_code   "
                    Conn.Execute(Sql)
                Else
                    Sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                          & " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                          & " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " &
                          AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "      group by  ac_code   "
                    Conn.Execute(Sql)
                End If


                Sql =
                    "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " _
                    & "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " _
                    & "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " _
                    & "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" _
                    & "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " _
                    & "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(Sql)

                Sql = "  delete RPT_Barande  "
                Conn.Execute(Sql)

                Sql =
                    "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " _
                    & "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(Sql)

                ' The netting and closing steps match the summary branch. The item updates below
                ' read only amt_dr and amt_cr.
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0   " _
                    & "  where open_amt_dr  >= open_amt_cr ")
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " _
                    & "    where open_amt_cr  >= open_amt_dr ")
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " _
                    & "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " _
                    & "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                Sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " _
                      & "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " _
                      & "  update RPT_Barande set amt_dr=0 where amt_dr is null  " _
                      & "  update RPT_Barande set amt_cr=0 where amt_cr is null" _
                      & "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " _
                      & "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"


                Conn.Execute(Sql)

                ' Writes each account's raw period debit and credit onto every item linked to it.
                ' total_amt is their sum, not a net: debit 80 and credit 30 give 110.
                Sql =
                    "  update RPT_water_volume_item set amt_dr=RPT_Barande.amt_dr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code   " & " "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set amt_cr=RPT_Barande.amt_cr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code  " & " "
                Conn.Execute(Sql)
                Sql =
                    "  update RPT_water_volume_item set total_amt=RPT_Barande.amt_dr+RPT_Barande.amt_cr from RPT_Barande " _
                    & " where RPT_Barande.ac_code= RPT_water_volume_item.ac_code  " & " "
                Conn.Execute(Sql)
                ' Items whose account had no balance row would otherwise show nulls. No lck
                ' roll-up follows in this branch, so the detail rows stay as they are.
                Sql = "  update RPT_water_volume_item set amt_dr=0 where amt_dr is null  " _
                      & " update RPT_water_volume_item set amt_cr=0 where amt_cr is null   " _
                      & " update RPT_water_volume_item set total_amt=0 where total_amt is null"

                Conn.Execute(Sql)
            End If
        End If

    End Sub

End Class
