' Builds the working tables behind the declining report by copying a category definition into
' RPT_In_come_by_cat and its account lines into RPT_In_come_by_cat_item. It then fills each line's
' amounts from per-account balances in RPT_Barande and, on most paths, rolls the lines up into
' category and group totals. Every step is a SQL statement sent in a fixed order over the shared
' MDConnection.Conn, and each statement reads tables that earlier ones wrote. The report tables
' are emptied at the start of each run, so they hold only the latest run's data. The chk_kip and
' CheckBox5 boxes choose which definition tables and which amount rules apply.
Imports ADODB

Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the report tables for the dates in dpFromDate and dpToDate, which are read on the
    ''' chk_kip-unchecked path. Each branch deletes before inserting, so running it twice gives the
    ''' same rows rather than doubled ones.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim ssql As String

        Dim nyear_from As Integer = Format(dpFromDate.Value, "yyyy")
        Dim nyear As Integer = Format(dpToDate.Value, "yyyy")
        nyear_from = nyear_from - 1
        nyear = nyear - 1

        ' When chk_kip is checked, the Declining tables give the layout and Barrance supplies the
        ' balances; otherwise In_come_by_cat gives the layout and balances are built inline from
        ' Opening and gen_jn.
        If chk_kip.Checked = True Then


            ' With CheckBox5 checked, only the line amounts are filled; no summary rows, category
            ' totals or group totals are produced.
            If CheckBox5.Checked = True Then
                ' Both report tables are emptied first so rows from an earlier run cannot mix into
                ' this one.
                ssql = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(ssql)
                ssql = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(ssql)
                ' The no column is not copied on this path, because the number-based copies near
                ' the end of the other branch are not run here.
                ssql = " insert into  RPT_In_come_by_cat (SF_id,SF_nm,SF_nm_E,grp)      SELECT  SF_id,SF_nm,SF_nm_E,grp  from   Declining   "
                MDConnection.Conn.Execute(ssql)
                ssql = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(ssql)
                ' Every copied line gets lck=0, which marks it as a detail row; summary rows added
                ' later get lck=1.
                ssql = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from  Declining_Item   "
                MDConnection.Conn.Execute(ssql)

                ' The updates below join RPT_Barande on ac_code, so it must hold this run's
                ' per-account balances by the time Barrance returns.
                Call Barrance()

                ' For List_id=0 lines, Total_amt takes the closing balance, and chk picks the
                ' side: 'DR' and 'CR' take one column, while 'DR-CR' and 'CR-DR' take the signed
                ' difference. A line with no RPT_Barande row keeps a null Total_amt.
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                MDConnection.Conn.Execute(ssql)


                ' For List_id=1 lines, Total_amt takes the movement in the period (amt_dr, amt_cr)
                ' instead of the closing balance, with the same four chk rules.
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(ssql)


                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(ssql)


                ' Total_amt2 takes the opening balance for every line, whatever its List_id, using
                ' the same chk rules.
                ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'    "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'    "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(ssql)

            Else

                ' Same setup as the CheckBox5 path, but no is copied too, because the copies into
                ' the 04.02–04.04 rows select source rows by no.
                ssql = "    delete RPT_In_come_by_cat "
                MDConnection.Conn.Execute(ssql)
                ssql = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(ssql)
                ssql = " insert into  RPT_In_come_by_cat (SF_id,no,SF_nm,SF_nm_E,grp)      SELECT  SF_id,no,SF_nm,SF_nm_E,grp  from   Declining   "
                MDConnection.Conn.Execute(ssql)
                ssql = "    delete RPT_In_come_by_cat_item "
                MDConnection.Conn.Execute(ssql)
                ssql = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   Declining_item   "
                MDConnection.Conn.Execute(ssql)


                ' Again RPT_Barande must be filled here, before the joins below read it.
                Call Barrance()

                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0   "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0    "
                MDConnection.Conn.Execute(ssql)


                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(ssql)


                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1  "
                MDConnection.Conn.Execute(ssql)


                ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'    "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'    "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_dr- RPT_Barande.open_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'    "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.open_amt_cr- RPT_Barande.open_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'     "
                MDConnection.Conn.Execute(ssql)

                ' Adds one summary row, with lck=1, per SF_id, kong and phk combination. At this
                ' point every row still has lck=0, so the sums cover detail rows only. For
                ' example, two 'DR' lines of one category with Total_amt 100 and 50 give a summary
                ' Total_amt of 150. SUM skips nulls, so unmatched lines add nothing.
                ssql = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk "
                MDConnection.Conn.Execute(ssql)

                ' Dropping the detail rows leaves only the summaries, so every later read of the
                ' item table sees one row per combination.
                ssql = "delete RPT_In_come_by_cat_item where lck=0"
                MDConnection.Conn.Execute(ssql)

                ' A category's amt is the sum of its summary rows' Total_amt, and open_amt is the
                ' sum of their Total_amt2. A category with no item rows gets null here.
                ssql = "  update RPT_In_come_by_cat set amt=(select sum(RPT_In_come_by_cat_item.Total_amt)  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat set open_amt=(select sum(RPT_In_come_by_cat_item.Total_amt2)  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id)   "
                MDConnection.Conn.Execute(ssql)

                ' One batch of several UPDATE statements turns every null total column into 0, so
                ' the addition that follows does not yield null for categories that had no lines.
                ssql = "  update RPT_In_come_by_cat set Total = 0  where Total is null       update RPT_In_come_by_cat set amt = 0  where amt is null       update RPT_In_come_by_cat set amt2 = 0  where amt2 is null       update RPT_In_come_by_cat set open_amt = 0  where open_amt is null       update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "
                MDConnection.Conn.Execute(ssql)

                ' Total is the period amount plus the opening amount, for example amt 150 and
                ' open_amt 40 give Total 190.
                ssql = "  update RPT_In_come_by_cat set Total=amt+open_amt  "
                MDConnection.Conn.Execute(ssql)

                ' Group totals are built by the first two characters of sf_id, so '04', '04.02'
                ' and '04.03' all add into the '04' group. The sum includes the group's own row as
                ' it stands at this point.
                ssql = "  delete RPT_In_come_by_detail_Grp "
                MDConnection.Conn.Execute(ssql)
                ssql = "  insert into  RPT_In_come_by_detail_Grp (sf_id,Total,amt,open_amt)       select LEFT(sf_id,2) ,SUM(Total),SUM(amt),SUM (open_amt)  from RPT_In_come_by_cat group by LEFT(sf_id,2) "
                MDConnection.Conn.Execute(ssql)

                ' Only rows whose Grp column is 'Grp' receive their group's sums, in three
                ' separate updates for Total, amt and open_amt.
                ssql = "  update RPT_In_come_by_cat set Total =RPT_In_come_by_detail_Grp .Total from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat set amt =RPT_In_come_by_detail_Grp .amt from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(ssql)

                ssql = "  update RPT_In_come_by_cat set open_amt =RPT_In_come_by_detail_Grp .open_amt from RPT_In_come_by_detail_Grp   where LEFT(RPT_In_come_by_cat.sf_id,2) =LEFT(RPT_In_come_by_detail_Grp.sf_id,2)  and RPT_In_come_by_cat.Grp='Grp' "
                MDConnection.Conn.Execute(ssql)

                ' A second null-to-zero pass covers rows that the group step left without values.
                ssql = "  update RPT_In_come_by_cat set Total = 0  where Total is null       update RPT_In_come_by_cat set amt = 0  where amt is null       update RPT_In_come_by_cat set amt2 = 0  where amt2 is null       update RPT_In_come_by_cat set open_amt = 0  where open_amt is null       update RPT_In_come_by_cat set close_amt = 0  where close_amt is null     "
                MDConnection.Conn.Execute(ssql)


                ' Each copy takes the whole row numbered 'I.', 'II.' or 'III.' and writes its
                ' three amounts onto a fixed SF_id. If no row has that no, the target row is left
                ' unchanged.
                ssql = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='I.' and  y.SF_id ='04.02' "
                MDConnection.Conn.Execute(ssql)
                ssql = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='II.' and  y.SF_id ='04.03' "
                MDConnection.Conn.Execute(ssql)
                ssql = " update y  set amt = x.amt,open_amt  = x.open_amt ,Total= x.Total   from RPT_In_come_by_cat as x , RPT_In_come_by_cat as y where   x.no ='III.' and  y.SF_id ='04.04' "
                MDConnection.Conn.Execute(ssql)
                ' Row '04' is then overwritten with the sum of 04.02, 04.03 and 04.04, replacing
                ' the group total given to it earlier. This must run after the three copies above
                ' so that it adds the copied values.
                ssql = "  update RPT_In_come_by_cat set amt = (select sum(amt) from RPT_In_come_by_cat  where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat set open_amt = (select sum(open_amt) from RPT_In_come_by_cat  where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(ssql)
                ssql = "  update RPT_In_come_by_cat set Total = (select sum(Total) from RPT_In_come_by_cat  where SF_id ='04.02'  or SF_id ='04.03' or SF_id ='04.04') where SF_id ='04' "
                MDConnection.Conn.Execute(ssql)
            End If

        Else
            ' Without chk_kip, the layout comes from In_come_by_cat, and only SF_id and SF_nm are
            ' carried over.
            ssql = "    delete RPT_In_come_by_cat "
            MDConnection.Conn.Execute(ssql)
            ssql = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(ssql)

            ssql = " insert into  RPT_In_come_by_cat (SF_id,SF_nm)      SELECT  SF_id,SF_nm  from   In_come_by_cat   "
            MDConnection.Conn.Execute(ssql)

            ssql = "    delete RPT_In_come_by_cat_item "
            MDConnection.Conn.Execute(ssql)
            ssql = " insert into  RPT_In_come_by_cat_item (SF_id,AC_code,lck,chk,kong,phk,List,List_id)      SELECT  SF_id,AC_code,0,chk,kong,phk,List,List_id  from   In_come_by_cat_item   "
            MDConnection.Conn.Execute(ssql)


            ' LoadRs is expected to fill RSC with the matching Opening rows, since RSC.RecordCount
            ' decides the next step. The AllUser strings are appended straight after the date
            ' test, so each must be a fragment that continues the WHERE clause, such as an extra
            ' AND condition.
            Call LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & "   ", RSC)

            If RSC.RecordCount > 0 Then
                ' When opening entries exist in the range, RPT_Barande_1 is emptied and given
                ' their USD debit and credit as opening amounts, in a single two-statement batch.
                ssql = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & ""
                MDConnection.Conn.Execute(ssql)
            Else

            End If

            ' This checks whether the journal has entries in the range, using the country, donor
            ' and office filters rather than the department filter used for Opening.
            ssql = "SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "   " & AllUser.Shr_Donnor & "   " & AllUser.Office_com & "  "
            Call LoadRs(ssql, RSC)

            If RSC.RecordCount > 0 Then
                ' Period movement per account: the journal's USD debits and credits between the
                ' two dates, grouped by ac_code. These rows leave the opening columns null.
                ssql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(ssql)

                ' Journal entries dated before the from-date but in that date's calendar year
                ' count as opening amounts. For example, a from-date in April takes entries from
                ' January through March of the same year.
                ssql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "     group by  ac_code   "
                MDConnection.Conn.Execute(ssql)
            Else
                ' With no entries in the range, only the earlier-in-year journal entries are added
                ' as opening amounts.
                ssql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "    " & AllUser.Office_com & "    group by  ac_code   "
                MDConnection.Conn.Execute(ssql)
            End If


            ' This zeroes the old RPT_Barande opening columns, although the whole table is deleted
            ' a few lines below.
            ssql = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(ssql)

            ' Each insert above left the columns it did not name null. Zeroing them before the
            ' grouping means the sums and subtractions below get numbers: an account seen only in
            ' Opening gets amt_dr 0 instead of null.
            ssql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(ssql)

            ssql = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(ssql)
            ' RPT_Barande is rebuilt with one row per account, adding its Opening, opening-journal
            ' and period rows together. The close columns are not inserted, so they start null.
            ssql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            MDConnection.Conn.Execute(ssql)

            ' Nets the opening balance onto one side. Debit 300 and credit 120 become debit 180
            ' and credit 0. For debit 50 and credit 80 the first update skips the row and the
            ' second makes credit 30 and debit 0. When both are equal, both end as 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            ' The closing balance goes on the larger side only, for example opening debit 180,
            ' period debit 40 and period credit 300 give a close_amt_cr of 80. The other close
            ' column stays null until the pass below, and equal sides set both to 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' This turns the still-null close columns into 0, so the signed 'DR-CR' and 'CR-DR'
            ' differences below are never null.
            ssql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(ssql)

            ' Lines with kong=1 get Total_amt. List_id=0 uses the closing balance and List_id=1
            ' uses the period movement, with chk choosing the side or the signed difference as in
            ' the other branches.
            ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(ssql)

            ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(ssql)

            ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(ssql)

            ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(ssql)

            ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.kong=1"
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(ssql)


            ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(ssql)

            ' Lines with phk=1 get Total_amt2 by the same List_id and chk rules. A line with both
            ' flags set gets both columns, and a line with neither keeps them null.
            ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR' and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_dr- RPT_Barande.close_amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=0 and RPT_In_come_by_cat_item.phk=1"
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.close_amt_Cr- RPT_Barande.close_amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=0  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_dr- RPT_Barande.amt_cr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='DR-CR'  and RPT_In_come_by_cat_item.List_id=1 and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(ssql)
            ssql = "  update RPT_In_come_by_cat_item set Total_amt2=RPT_Barande.amt_Cr- RPT_Barande.amt_Dr from RPT_Barande  where RPT_Barande.ac_code= RPT_In_come_by_cat_item.ac_code and RPT_In_come_by_cat_item.chk='CR-DR'  and RPT_In_come_by_cat_item.List_id=1  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(ssql)

            ' The same roll-up as before: one lck=1 summary row per SF_id, kong and phk, after
            ' which the detail rows are deleted.
            ssql = " insert into  RPT_In_come_by_cat_item (SF_id,Total_amt,Total_amt2,lck,kong,phk)      SELECT  SF_id,sum(Total_amt),sum(Total_amt2),1,kong,phk from   RPT_In_come_by_cat_item  group by  SF_id,kong,phk "
            MDConnection.Conn.Execute(ssql)


            ssql = "delete RPT_In_come_by_cat_item where lck=0"
            MDConnection.Conn.Execute(ssql)

            ' amt comes from a summary row whose kong is 1, and amt2 from one whose phk is 1. A
            ' category with no such row keeps its amt or amt2 as copied, which is null.
            ssql = "  update RPT_In_come_by_cat set amt=RPT_In_come_by_cat_item.Total_amt  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.kong=1 "
            MDConnection.Conn.Execute(ssql)

            ssql = "  update RPT_In_come_by_cat set amt2=RPT_In_come_by_cat_item.Total_amt2  from RPT_In_come_by_cat_item  where RPT_In_come_by_cat.SF_id= RPT_In_come_by_cat_item.SF_id  and RPT_In_come_by_cat_item.phk=1 "
            MDConnection.Conn.Execute(ssql)

            ' close_amt is the category's kong total plus its phk total, for example amt 150 and
            ' amt2 60 give 210. In SQL, a null in either operand makes the sum null.
            ssql = "  update RPT_In_come_by_cat set close_amt=amt+amt2  "
            MDConnection.Conn.Execute(ssql)


        End If





    End Sub

End Class
