' Builds a USD ledger report in the RPT_Ledgers work table over the shared connection Conn, with
' the date range picked by whichever option button is checked on the form. Each branch gathers
' per-account opening sums from gen_jn and the Opening table into RPT_Ledgers_insert and totals
' them per account in RPT_Ledgers_Group. It then copies the period's gen_jn lines into RPT_Ledgers
' and stamps each line with its account's opening and a running balance staged through
' RPT_Ledgers_Rem. Accounts that have an opening but no lines are added as balance-only rows,
' names are filled from ACC_CODE, and null amounts are zeroed. The statements must run in this
' order, because each one reads what the one before it left in these shared tables.
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' USD rebuilds the report tables from scratch on every call and returns nothing, so a reader
    ''' of RPT_Ledgers sees only the last run. If no option button is checked, only the three clears
    ''' and the final null fixes run, and RPT_Ledgers is left empty.
    ''' </summary>
    Private Sub USD()
        Dim msstr As String
        ' The three work tables are emptied first so that sums and copies from an earlier run
        ' cannot mix with this one. RPT_Ledgers_Rem is not cleared here; each branch clears it
        ' just before refilling it.
        msstr = "    delete RPT_Ledgers "
        Conn.Execute(msstr)
        msstr = "    delete RPT_Ledgers_insert "
        Conn.Execute(msstr)
        msstr = "    delete RPT_Ledgers_Group "
        Conn.Execute(msstr)
        ' This branch runs the full per-line pipeline even when the range has no gen_jn lines. In
        ' that case RPT_Ledgers gets no lines, and every account with an opening arrives through
        ' the balance-only rows added at the end.
        If OptDuring.Checked = True Then
            Dim Old_entry As Date
            MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")
            Old_entry = MdStartDate
            Dim DateBefor As Date
            DateBefor = DateAdd("d", -1, MdStartDate)
            ' The journal part of the opening is every USD debit minus credit dated strictly
            ' before the from-date, one row per account. For example, debits of 500 and credits of
            ' 200 give 300. Shr_Cat and Office_com are pasted after the date test, so each must be
            ' empty or carry its own leading connector for the SQL to stay valid.
            msstr = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where   date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "   group by Ac_code "
            Conn.Execute(msstr)
            ' Opening-table rows for the from-date's year are added as a second set of per-account
            ' sums. Shr_Cat filters them here, but Office_com does not.
            msstr = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & Shr_Cat & "   group by Acc_code"
            Conn.Execute(msstr)
            ' An account can get one row from each source, so both are summed here. For example,
            ' 300 from the journal plus 50 from Opening gives a single Group row of 350.
            msstr = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            Conn.Execute(msstr)

            ' Lines from the from-date to the to-date inclusive are copied with their USD amounts.
            ' Opening, rem and lck stay unset until the steps below.
            msstr = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "  "
            Conn.Execute(msstr)
            ' This T-SQL UPDATE...FROM join gives each copied line its account's total opening.
            ' Lines whose account has no Group row keep a null opening.
            msstr = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            Conn.Execute(msstr)
            ' Zeroing these nulls matters because the running balance adds opening to a sum, and a
            ' null opening would make every balance for that account null.
            msstr = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(msstr)
            ' Every existing row is marked as an original so that the next batch can tell the
            ' originals from the copies it adds.
            msstr = "update RPT_Ledgers set lck=0"
            Conn.Execute(msstr)
            ' All rows are copied with lck=1 in account, date, certify and cnt order, and the
            ' lck=0 originals are then deleted in the same batch. cnt is not in the column list,
            ' so each copy takes its cnt from the table itself. The running balance below relies
            ' on those cnt values rising in this sorted order within each account.
            msstr = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
            Conn.Execute(msstr)
            ' Each line's rem is its account's opening plus debit minus credit over every line of
            ' that account whose cnt is up to and including its own. For example, an opening of
            ' 100 followed by a debit of 50 and then a credit of 30 gives rem 150 and then 120.
            ' The values are staged in RPT_Ledgers_Rem and written back by matching cnt to
            ' cnt_Mat, and any row left null gets 0.
            msstr = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "
            Conn.Execute(msstr)

            ' Group totals are removed for accounts that already have lines in RPT_Ledgers. What
            ' remains are only the accounts with an opening but no movement in the period.
            msstr = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(msstr)
            ' Each remaining account gets one row with zero debit and credit and rem equal to its
            ' opening, so a balance of 350 with no lines still shows as 350. Date_work, certify
            ' and descrip stay null on these rows.
            msstr = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(msstr)
            ' Every row takes its name from ACC_CODE.Name_L, replacing the Ac_name copied from
            ' gen_jn. Rows whose code is not in ACC_CODE keep whatever name they already had.
            msstr = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(msstr)

        ElseIf OptMonth.Checked = True Then
            Dim MntNo As Integer
            MntNo = Format(dpFromDate.Value, "MM")
            MntNo = MntNo - 1
            Dim rsJn1 As New ADODB.Recordset
            Dim strrsJn1 As String

            ' The month and year come from dpMonth, not from dpFromDate. This query only decides
            ' which path runs, since nothing beyond RecordCount is read from rsJn1.
            strrsJn1 = " SELECT   * from gen_jn   where " & _
                     " month(date_work) ='" & DateAndTime.Month(dpMonth.Value) & "' and year(date_work) ='" & DateAndTime.Year(dpMonth.Value) & "'  " & Shr_Cat & "   " & Office_com & "  "
            LoadRs(strrsJn1, rsJn1)
            ' With lines in the chosen month, the full per-line pipeline runs. Otherwise only
            ' balance rows built from openings are produced.
            If rsJn1.RecordCount > 0 Then

                ' In this path the journal part of the opening is summed between DT_date1 and
                ' DT_date2 inclusive, which are two pickers separate from dpMonth.
                msstr = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(DT_date1.Value, "yyyy-MM-dd") & "'  AND '" & Format(DT_date2.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "   group by Ac_code "
                Conn.Execute(msstr)
                ' The Opening part here takes years before the from-date's year rather than equal
                ' to it, and no Shr_Cat filter is applied.
                msstr = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)<'" & Format(dpFromDate.Value, "yyyy") & "'   group by Acc_code"
                Conn.Execute(msstr)
                msstr = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(msstr)

                ' Only lines in dpMonth's month and year are copied. The steps that follow repeat
                ' the opening stamp, the reorder and the running balance used by the During
                ' option.
                msstr = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where " & _
                        " month(date_work) ='" & DateAndTime.Month(dpMonth.Value) & "' and year(date_work) ='" & DateAndTime.Year(dpMonth.Value) & "'  " & Shr_Cat & "   " & Office_com & "   "
                Conn.Execute(msstr)
                msstr = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(msstr)
                msstr = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(msstr)
                msstr = "update RPT_Ledgers set lck=0"
                Conn.Execute(msstr)
                msstr = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(msstr)
                msstr = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(msstr)
            Else
                '------------- insert Opening part--------------------
                msstr = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "     " & Office_com & "  group by Ac_code "
                ' With no lines for the month, the journal opening is taken from before
                ' dpFromDate, not from the DT_date1 to DT_date2 range used when lines exist.
                Conn.Execute(msstr)

                msstr = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(msstr)


                msstr = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(msstr)
                '------------- insert Configrm_work part--------------------

                msstr = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                ' Each account with an opening gets one row carrying only Ac_code and opening. Its
                ' amounts stay null until the final updates at the end of the method zero them.
                Conn.Execute(msstr)

                msstr = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(msstr)
                ' With nothing to accumulate, each account's balance is simply its opening, so
                ' RPT_Ledgers_Rem gets one row per account with rem set to that opening.
                msstr = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(msstr)
                '--------------------------

                msstr = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(msstr)
                msstr = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(msstr)
                msstr = "update RPT_Ledgers set lck=0"
                Conn.Execute(msstr)
                msstr = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(msstr)

                ' Balances are matched by Ac_code rather than cnt, because this RPT_Ledgers_Rem
                ' has no cnt_Mat values. Each row's rem becomes its account's opening.
                msstr = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(msstr)
            End If
            '-----------------------
            msstr = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            ' In the no-lines path every Group account was already inserted above, so this delete
            ' empties Group and the insert after it adds nothing. In the other path it keeps only
            ' accounts that have no lines in the month.
            Conn.Execute(msstr)
            msstr = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(msstr)
            msstr = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(msstr)
        ElseIf OptGrp.Checked = True Then
            Dim MntNo As Integer


            Dim rsJn1 As New ADODB.Recordset
            Dim strrsJn1 As String

            ' This query only tests whether the from-to range has any lines under the Shr_Cat and
            ' Office_com filters; it picks between the full pipeline and the balance-only path.
            strrsJn1 = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   " & Shr_Cat & "   " & Office_com & "  "
            LoadRs(strrsJn1, rsJn1)
            If rsJn1.RecordCount > 0 Then
                '------------- insert Opening part--------------------

                msstr = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "    group by Ac_code "
                Conn.Execute(msstr)
                ' Unlike the During option, the Opening rows here are not filtered by Shr_Cat.
                msstr = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(msstr)


                msstr = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(msstr)

                '------------- insert Configrm_work part--------------------
                msstr = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "  "

                ' From here the steps match the During option: stamp the opening, zero nulls,
                ' reorder by copy and delete, then compute the running balances by cnt.
                Conn.Execute(msstr)
                msstr = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(msstr)
                msstr = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(msstr)
                msstr = "update RPT_Ledgers set lck=0"
                Conn.Execute(msstr)
                msstr = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(msstr)
                msstr = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(msstr)
            Else
                '------------- insert Opening part--------------------
                msstr = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "   group by Ac_code "
                ' In the empty-range path, the opening sums are built as in the path with lines,
                ' but then only one balance row per account is inserted.
                Conn.Execute(msstr)
                ' With no entries in the range, Opening rows still come from the from-date's
                ' year.
                msstr = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr) from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(msstr)


                msstr = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(msstr)
                '------------- insert Configrm_work part--------------------

                msstr = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "

                ' These rows carry only Ac_code and opening; amt_dr and amt_cr are zeroed at the
                ' end of the method.
                Conn.Execute(msstr)

                msstr = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(msstr)
                ' The staged balance per account equals its opening, because there are no lines to
                ' add.
                msstr = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(msstr)

                msstr = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(msstr)
                msstr = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(msstr)
                msstr = "update RPT_Ledgers set lck=0"
                Conn.Execute(msstr)
                msstr = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(msstr)

                ' rem is matched by account, so each balance row shows its opening.
                msstr = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(msstr)
            End If
            '-----------------------
            msstr = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            ' After the empty-range path this delete removes every Group row, because all of those
            ' accounts were already inserted.
            Conn.Execute(msstr)
            msstr = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(msstr)
            msstr = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(msstr)

        ElseIf Opt6month.Checked = True Then
            ' This option has no existence check and always runs the full per-line pipeline.
            Dim MntNo As Integer

            ' Both opening sums here are bounded by the same from and to dates as the copied
            ' lines, rather than by the period before the from-date.
            msstr = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "  group by Ac_code "
            Conn.Execute(msstr)
            ' The Opening table is filtered by date_work within the range instead of by year, and
            ' Shr_Cat is not applied.
            msstr = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  group by Acc_code"
            Conn.Execute(msstr)
            msstr = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            Conn.Execute(msstr)
            '------------- insert Configrm_work part--------------------
            msstr = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "  "

            Conn.Execute(msstr)
            msstr = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            Conn.Execute(msstr)
            msstr = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(msstr)
            msstr = "update RPT_Ledgers set lck=0"
            Conn.Execute(msstr)
            msstr = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
            Conn.Execute(msstr)
            msstr = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "

            Conn.Execute(msstr)


            msstr = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(msstr)
            msstr = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(msstr)
            msstr = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(msstr)
        ElseIf OptYear.Checked = True Then
            Dim strrsJn1 As String
            Dim rsJn1 As New ADODB.Recordset
            ' As in the group option, this query only decides whether any lines exist between the
            ' two dates under both filters.
            strrsJn1 = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "   "


            LoadRs(strrsJn1, rsJn1)
            If rsJn1.RecordCount > 0 Then

                msstr = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr) from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "   group by Ac_code "
                Conn.Execute(msstr)
                ' The Opening rows come from the from-date's year with no Shr_Cat filter, as in
                ' the group option.
                msstr = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(msstr)
                msstr = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(msstr)

                msstr = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "  "

                Conn.Execute(msstr)
                msstr = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(msstr)
                msstr = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(msstr)
                msstr = "update RPT_Ledgers set lck=0"
                Conn.Execute(msstr)
                msstr = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(msstr)
                msstr = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(msstr)


            Else
                ' In the empty path the opening is built from the same two sources, but only
                ' balance rows follow.
                msstr = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr) from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "   group by Ac_code "
                Conn.Execute(msstr)
                ' With no entries in the range, Opening rows still come from the from-date's
                ' year.
                msstr = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr) from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(msstr)

                msstr = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(msstr)
                ' One row per account with an opening is added, with no date or amounts.
                msstr = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "

                Conn.Execute(msstr)

                msstr = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(msstr)
                ' The staged rem equals the opening for each account.
                msstr = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(msstr)

                msstr = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(msstr)
                msstr = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(msstr)
                msstr = "update RPT_Ledgers set lck=0"
                Conn.Execute(msstr)
                msstr = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(msstr)

                ' rem is matched by account, since these staged rows have no cnt_Mat.
                msstr = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(msstr)
            End If
            ' This tail runs after both paths; it adds balance-only rows for Group accounts still
            ' missing from RPT_Ledgers and then fills in names.
            msstr = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(msstr)
            msstr = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(msstr)
            msstr = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(msstr)
        End If



        ' Balance-only rows inserted with just Ac_code and opening leave amt_dr and amt_cr null.
        ' These two updates give them 0, so every row carries numeric amounts in both columns
        ' whichever branch ran.
        msstr = " update	 RPT_Ledgers set amt_dr=0   where amt_dr is null "
        Conn.Execute(msstr)
        msstr = " update	 RPT_Ledgers set amt_cr=0  where amt_cr is null "
        Conn.Execute(msstr)

    End Sub


End Class
