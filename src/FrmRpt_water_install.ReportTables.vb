' Rebuilds a set of SQL working tables for a water-installation report by running statements
' through Conn.Execute. The routine copies the report line definitions and their account mappings.
' It then gathers opening balances and journal movements per account into RPT_Barande_1, collapses
' and nets them in RPT_Barande, and writes the results back onto the item and line tables. Each
' statement reads the table state left by the one before it, so the order must be kept. Date
' bounds come from dpFromDate and dpToDate, and user-scope filters are SQL fragments from AllUser
' appended to each WHERE clause.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_water_install
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless chk_kip is checked. Both branches share the same setup up to the
    ''' closing-balance calculation. With CheckBox5 clear, item amounts roll up to report lines,
    ''' group totals and install averages; with it checked, only each account's period debit and
    ''' credit go onto the item rows. The rollup branch reads txtQty.Text with CDbl, so it needs a
    ''' numeric quantity there.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim SQLStr As String
        Dim YY1, YY2 As Integer
        YY1 = Format(dpFromDate.Value, "yyyy")
        YY2 = Format(dpToDate.Value, "yyyy")
        YY1 = YY1 - 1
        YY2 = YY2 - 1
        If chk_kip.Checked = True Then
            If CheckBox5.Checked = False Then
                ' Both report tables are emptied first, so every run starts from the definitions
                ' instead of adding to the last run's results.
                SQLStr = "    delete RPT_water_Install "
                Conn.Execute(SQLStr)
                SQLStr = "    delete RPT_water_Install_item "
                Conn.Execute(SQLStr)
                ' Report lines are copied from water_Install with their amount columns left null;
                ' later steps fill them.
                SQLStr = " insert into  RPT_water_Install (SF_id,SF_nm,SF_nm_E,Unit,grp) " & _
                         "     SELECT  SF_id,SF_nm,SF_nm_E,Unit,grp  " & _
                         " from   water_Install   "
                Conn.Execute(SQLStr)
                SQLStr = "    delete RPT_water_Install_item "
                Conn.Execute(SQLStr)
                ' Each account mapping is copied with lck=0, which marks it as a detail row; the
                ' rollup later inserts lck=1 summary rows and deletes the lck=0 ones. chk picks
                ' which balance side feeds the row, and List_id picks closing balance (0) or
                ' period movement (1).
                SQLStr = " insert into  RPT_water_Install_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                         "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  " & _
                         "  from   water_Install_item   "
                Conn.Execute(SQLStr)
                ' Probes Opening for entries dated inside the chosen range. If any exist they are
                ' used as the opening balances; otherwise every opening entry dated before the
                ' From date is used instead. BETWEEN includes both end dates.
                LoadRs("SELECT acc_code  FROM Opening  where" & _
                            "  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)
                If RSC.RecordCount > 0 Then
                    ' The delete and the insert run as one batch, so RPT_Barande_1 is cleared and
                    ' refilled in a single call. Only the opening columns are filled here; amt_dr
                    ' and amt_cr stay null on these rows.
                    SQLStr = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             "     SELECT  acc_code,amt_dr,amt_cr " & _
                             " from  Opening  " & _
                             "  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & " "
                    Conn.Execute(SQLStr)
                Else
                    SQLStr = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             "     SELECT  acc_code,amt_dr,amt_cr " & _
                             " from  Opening  " & _
                             "  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  "
                    Conn.Execute(SQLStr)
                End If
                ' Probes gen_jn within the range, using a different set of scope fragments
                ' (shr_cuntry and Office_com2 instead of shr_Department and Office_Open).
                LoadRs("SELECT ac_code  FROM gen_jn  where" & _
                           "  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Period movements per account, summed by ac_code, go into amt_dr and amt_cr
                    ' as rows separate from the opening rows; they are merged per account later.
                    SQLStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                             " from  gen_jn " & _
                             " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                    Conn.Execute(SQLStr)
                    ' Journal totals dated before the From date are added as further opening rows,
                    ' so an account's opening is its Opening entries plus all earlier journal
                    ' activity.
                    SQLStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                             " from  gen_jn " & _
                             " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "    group by  ac_code   "
                    Conn.Execute(SQLStr)
                Else
                    ' With no journal rows in the range, only the earlier activity is added, so no
                    ' row carries period amounts and amt_dr and amt_cr end as zero after the null
                    ' fill.
                    SQLStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                             " from  gen_jn " & _
                             " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "      group by  ac_code   "
                    Conn.Execute(SQLStr)
                End If
                ' Each insert fills only some columns, so nulls are zeroed before the per-account
                ' sums. Without this, an account with only opening rows would sum amt_dr to null,
                ' and later arithmetic such as open_amt_dr + amt_dr would yield null.
                SQLStr = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null" & _
                       "   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null" & _
                       "   update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
                       "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                       "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
                       "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(SQLStr)
                SQLStr = "  delete RPT_Barande  "
                Conn.Execute(SQLStr)
                ' Collapses the opening and movement rows into one row per ac_code. The close
                ' columns aren't inserted, so they start null.
                SQLStr = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1" & _
                         " group by ac_code"
                Conn.Execute(SQLStr)
                ' Nets the opening to one side. Example: opening debit 500 and credit 200 become
                ' debit 300, credit 0. Running this before the next update matters, because that
                ' update then only changes rows where credit exceeded debit; rows that were equal
                ' are already zero on both sides.
                Conn.Execute("  Update  RPT_Barande set  " & _
                             " open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0 " & _
                             "    where open_amt_dr  >= open_amt_cr ")
                ' Example: opening debit 100 and credit 400 become credit 300, debit 0.
                Conn.Execute("  Update  RPT_Barande set  " & _
                             " open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                             "    where open_amt_cr  >= open_amt_dr ")
                ' Closing equals netted opening plus movement, placed on whichever side is larger.
                ' Example: opening debit 300, period debit 50 and credit 120 give 350 against 120,
                ' so close_amt_dr is 230. The other close column stays null when its condition
                ' fails. When both sides are equal, both conditions hold and both close columns
                ' get 0.
                Conn.Execute("  Update  RPT_Barande set  " & _
                             " close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                             "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute("" & _
                             " Update  RPT_Barande set  " & _
                             " close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                             " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                ' Zeroes the close column left null by the one-sided updates above, so later
                ' subtractions such as close_amt_dr - close_amt_cr don't become null.
                SQLStr = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null" & _
                       "   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null" & _
                       "   update RPT_Barande set amt_dr=0 where amt_dr is null " & _
                       "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                       "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
                       "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(SQLStr)
                'open_amt_dr	open_amt_cr	amt_dr	amt_cr	close_amt_dr	close_amt_cr
                SQLStr = "  update RPT_water_Install_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='DR' and RPT_water_Install_item.List_id=0   "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='CR' and RPT_water_Install_item.List_id=0   "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='DR-CR' " & _
                     " and RPT_water_Install_item.List_id=0 "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='CR-DR' " & _
                       " and RPT_water_Install_item.List_id=0    "
                Conn.Execute(SQLStr)
                ' List_id 1 items take only the movement inside the date range, not the closing
                ' balance, under the same chk rules.
                SQLStr = "  update RPT_water_Install_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='DR-CR' " & _
                      " and RPT_water_Install_item.List_id=1  "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='CR-DR' " & _
                         " and RPT_water_Install_item.List_id=1  "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='DR' " & _
                     " and RPT_water_Install_item.List_id=1  "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='CR' " & _
                        " and RPT_water_Install_item.List_id=1  "
                Conn.Execute(SQLStr)
                ' Total_amt2 holds the netted opening for every item regardless of List_id; the
                ' chk rules match those used for Total_amt.
                SQLStr = "  update RPT_water_Install_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='DR'  " & _
                "  "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='CR'  " & _
                "  "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='DR-CR'  " & _
              "  "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code and RPT_water_Install_item.chk='CR-DR'  " & _
                "   "
                Conn.Execute(SQLStr)
                ' Adds one lck=1 summary row per SF_id, kong and phk holding the summed amounts;
                ' the next statement then removes every lck=0 detail row, leaving only these
                ' summaries. SUM skips nulls, so a group whose items all lacked an account match
                ' sums to null.
                SQLStr = " insert into  RPT_water_Install_item (SF_id,Total_amt,Total_amt2,lck,kong,phk) " & _
                         "     SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_water_Install_item  group by  SF_id,kong,phk "
                Conn.Execute(SQLStr)
                SQLStr = "delete RPT_water_Install_item where lck=0"
                Conn.Execute(SQLStr)
                ' Each report line gets the total of its summary rows; a line with no item rows
                ' gets null.
                SQLStr = "  update RPT_water_Install set amt=(select sum(RPT_water_Install_item.Total_amt) " & _
                         " from RPT_water_Install_item  where RPT_water_Install.SF_id= RPT_water_Install_item.SF_id)   "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install set open_amt=(select sum(RPT_water_Install_item.Total_amt2) " & _
                         " from RPT_water_Install_item  where RPT_water_Install.SF_id= RPT_water_Install_item.SF_id)   "
                Conn.Execute(SQLStr)
                ' Total is null wherever either amt or open_amt is null.
                SQLStr = "  update RPT_water_Install set Total=amt+open_amt  "
                Conn.Execute(SQLStr)
                SQLStr = "  delete RPT_In_come_by_detail_Grp "
                Conn.Execute(SQLStr)
                ' Sums amt per two-character sf_id prefix; for example, '01.1' and '01.2' both
                ' fall under '01'. Total and amt both receive the same sum, and rows with a null
                ' amt are skipped by SUM.
                SQLStr = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt) " & _
                         "      select LEFT(sf_id,2) ,SUM(amt),SUM(amt)  " & _
                         " from RPT_water_Install group by LEFT(sf_id,2) "
                Conn.Execute(SQLStr)
                ' Lines flagged Grp='Grp' are overwritten with their prefix total. That sum covers
                ' every row sharing the prefix, including the flagged row's own amt.
                SQLStr = "  update RPT_water_Install set amt =RPT_In_come_by_detail_Grp .Total " & _
                "from RPT_In_come_by_detail_Grp  " & _
                " where LEFT(RPT_water_Install.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2) " & _
                " and RPT_water_Install.Grp='Grp' "
                Conn.Execute(SQLStr)
                ' The "01.2" line is overwritten with the entered quantity only after the group
                ' sums. So group "01" still holds its ledger amount, not the quantity. Empty or
                ' non-numeric text is refused in Button3_Click before any table is rewritten.
                SQLStr = " update RPT_water_Install set  amt =" & CDbl(txtQty.Text) & " where sf_id='01.2' "
                Conn.Execute(SQLStr)
                ' Every line, not only '01.2', receives the entered quantity in Qty_install.
                SQLStr = " update RPT_water_Install set  Qty_install =" & CDbl(txtQty.Text) & "  "
                Conn.Execute(SQLStr)
                ' The averaging figures are reset first, so a zero or missing quantity leaves zero
                ' averages instead of the previous run's figures.
                SQLStr = "  update RPT_water_Install_AVG set Amt_install =0,Qty_install =0 ,AVG_install =0 " & _
                ",Pay_amt =0 ,Pay_AVG =0  "
                Conn.Execute(SQLStr)
                ' Takes line '01.1' amount as the installation amount, '01.2' (now the entered
                ' quantity) as the quantity, and '02' as the payment amount. These updates have no
                ' join condition, so every row of RPT_water_Install_AVG receives the same values.
                SQLStr = "  update RPT_water_Install_AVG set Amt_install = RPT_water_Install.amt from RPT_water_Install where sf_id='01.1'     "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_AVG set Qty_install = RPT_water_Install.amt from RPT_water_Install where sf_id='01.2'     "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_AVG set Pay_amt = RPT_water_Install.amt from RPT_water_Install where sf_id='02'     "
                Conn.Execute(SQLStr)
                ' Divides only when both values are positive, so a zero quantity never reaches the
                ' division. Example: installation amount 12000 and quantity 40 give an average of
                ' 300; with quantity 0 the average stays at the 0 set above.
                SQLStr = " update RPT_water_Install_AVG set  AVG_install =Amt_install/Qty_install where  Amt_install>0 and  Qty_install>0  "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_AVG set Pay_AVG = Pay_amt/Qty_install where  Pay_amt>0 and Qty_install>0  "
                Conn.Execute(SQLStr)
                ' Copies the averaging figures onto every report line, since the update has no
                ' condition, so each line carries the same install and payment figures.
                SQLStr = "  update RPT_water_Install set Amt_install = RPT_water_Install_AVG.Amt_install    " & _
                "from RPT_water_Install_AVG     "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install set Qty_install = RPT_water_Install_AVG.Qty_install    " & _
               "from RPT_water_Install_AVG     "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install set AVG_install = RPT_water_Install_AVG.AVG_install    " & _
                    "from RPT_water_Install_AVG     "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install set Pay_amt = RPT_water_Install_AVG.Pay_amt    " & _
               "from RPT_water_Install_AVG     "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install set Pay_AVG = RPT_water_Install_AVG.Pay_AVG    " & _
                "from RPT_water_Install_AVG     "
                Conn.Execute(SQLStr)
            Else
                ' With CheckBox5 checked, the same setup runs and produces the netted balances in
                ' RPT_Barande, but the results are then written per account rather than rolled up.
                SQLStr = "    delete RPT_water_Install "
                Conn.Execute(SQLStr)
                SQLStr = "    delete RPT_water_Install_item "
                Conn.Execute(SQLStr)
                SQLStr = " insert into  RPT_water_Install (SF_id,SF_nm,SF_nm_E,Unit,grp) " & _
                         "     SELECT  SF_id,SF_nm,SF_nm_E,Unit,grp  " & _
                         " from   water_Install   "
                Conn.Execute(SQLStr)
                SQLStr = "    delete RPT_water_Install_item "
                Conn.Execute(SQLStr)
                SQLStr = " insert into  RPT_water_Install_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id) " & _
                         "     SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  " & _
                         "  from   water_Install_item   "
                Conn.Execute(SQLStr)
                LoadRs("SELECT acc_code  FROM Opening  where" & _
                            "  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  ", RSC)
                If RSC.RecordCount > 0 Then
                    SQLStr = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             "     SELECT  acc_code,amt_dr,amt_cr " & _
                             " from  Opening  " & _
                             "  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & " "
                    Conn.Execute(SQLStr)
                Else
                    SQLStr = "    delete RPT_Barande_1 " & _
                    " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             "     SELECT  acc_code,amt_dr,amt_cr " & _
                             " from  Opening  " & _
                             "  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "   " & AllUser.Shr_Donnor & " " & AllUser.Office_Open & "  "
                    Conn.Execute(SQLStr)
                End If
                LoadRs("SELECT ac_code  FROM gen_jn  where" & _
                           "  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    SQLStr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                             " from  gen_jn " & _
                             " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "    group by  ac_code   "
                    Conn.Execute(SQLStr)
                    SQLStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                             " from  gen_jn " & _
                             " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "     " & AllUser.Office_com2 & "    group by  ac_code   "
                    Conn.Execute(SQLStr)
                Else
                    SQLStr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) " & _
                             " from  gen_jn " & _
                             " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com2 & "      group by  ac_code   "
                    Conn.Execute(SQLStr)
                End If
                SQLStr = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null" & _
                       "   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null" & _
                       "   update RPT_Barande_1 set amt_dr=0 where amt_dr is null " & _
                       "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                       "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null " & _
                       "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(SQLStr)
                SQLStr = "  delete RPT_Barande  "
                Conn.Execute(SQLStr)
                SQLStr = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1" & _
                         " group by ac_code"
                Conn.Execute(SQLStr)
                Conn.Execute("  Update  RPT_Barande set  " & _
                             " open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0 " & _
                             "    where open_amt_dr  >= open_amt_cr ")
                Conn.Execute("  Update  RPT_Barande set  " & _
                             " open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0  " & _
                             "    where open_amt_cr  >= open_amt_dr ")
                Conn.Execute("  Update  RPT_Barande set  " & _
                             " close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " & _
                             "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute("" & _
                             " Update  RPT_Barande set  " & _
                             " close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                             " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                SQLStr = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null" & _
                       "   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null" & _
                       "   update RPT_Barande set amt_dr=0 where amt_dr is null " & _
                       "   update RPT_Barande set amt_cr=0 where amt_cr is null" & _
                       "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null " & _
                       "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(SQLStr)
                'open_amt_dr	open_amt_cr	amt_dr	amt_cr	close_amt_dr	close_amt_cr
                SQLStr = "  update RPT_water_Install_item set amt_dr=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code    "
                Conn.Execute(SQLStr)
                SQLStr = "  update RPT_water_Install_item set amt_cr=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code   "
                Conn.Execute(SQLStr)
                ' total_amt adds both sides rather than netting them: debit 70 and credit 30 give
                ' 100.
                SQLStr = "  update RPT_water_Install_item set total_amt=RPT_Barande.amt_dr+RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_water_Install_item.ac_code   "
                Conn.Execute(SQLStr)
                ' Items whose account had no row in RPT_Barande are zeroed here. Detail rows keep
                ' lck=0 because nothing deletes them in this branch, and the report line amounts
                ' are left null.
                SQLStr = "  update RPT_water_Install_item set amt_dr=0 where amt_dr is null " & _
                "  update RPT_water_Install_item set amt_cr=0 where amt_cr is null  " & _
                "  update RPT_water_Install_item set total_amt=0 where total_amt is null"
                Conn.Execute(SQLStr)
            End If
        End If
    End Sub
End Class
