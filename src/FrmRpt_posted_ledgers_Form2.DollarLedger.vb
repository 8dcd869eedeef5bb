' Builds a US-dollar ledger report in the RPT_Ledgers table: for each account an opening balance,
' the journal lines of the chosen period, and a running balance after each line. The single
' routine clears its work tables, then follows one of five paths picked by whichever option button
' is checked. Each path sums openings into RPT_Ledgers_insert and totals them per account in
' RPT_Ledgers_Group. Where the period has lines, it copies them from gen_jn into RPT_Ledgers and
' computes balances through RPT_Ledgers_Rem. Every statement runs in turn on the shared
' MDConnection.Conn and reads what earlier ones wrote, so their order matters.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Option buttons are tested in the order During, Month, Grp, 6month, Year, and only the first
    ''' checked one runs. If none is checked, the three tables are emptied and only the closing
    ''' null-to-zero updates run, so the report has no rows. Filters from AllUser.Shr_Cat and
    ''' AllUser.Office_com are pasted after a date condition, so each must read as a continuation of
    ''' that WHERE clause.
    ''' </summary>
    Private Sub USD()

        Dim MDE As String
        ' All three work tables are emptied first so rows from an earlier run cannot add into this
        ' one's sums. RPT_Ledgers_Rem is cleared later, inside each path, just before it is
        ' refilled.
        MDE = "    delete RPT_Ledgers "
        MDConnection.Conn.Execute(MDE)

        MDE = "    delete RPT_Ledgers_insert "
        MDConnection.Conn.Execute(MDE)

        MDE = "    delete RPT_Ledgers_Group "
        MDConnection.Conn.Execute(MDE)

        ' Period path: the opening is everything before the from date, and the lines are those
        ' from the from date through the to date.
        If Me.OptDuring.Checked = True Then

            ' MdStartDate is not declared here, so its type decides how the "dd-MM-yyyy" text is
            ' read back when it feeds MdReportDate below.
            MdStartDate = VB.Format(Me.dpFromDate.Value, "dd-MM-yyyy")

            Dim MdReportDate As Date

            MdReportDate = MdStartDate

            MdReportDate = DateAdd("d", -1, MdStartDate)

            ' The strict "<" keeps the from date's own entries out of the opening, because the
            ' BETWEEN below lists them as lines. The sum is debit minus credit, so a credit-heavy
            ' account gets a negative opening.
            MDE = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " + _
                                   "SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where   date_work   <  '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "

            MDConnection.Conn.Execute(MDE)

            ' A second source for the opening: rows of the Opening table dated in the from date's
            ' calendar year, matched by year only. These rows take the Shr_Cat filter but not
            ' Office_com.
            MDE = " insert into   RPT_Ledgers_insert (ac_code,opening)   " + _
                                   "SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)='" + Format(Me.dpFromDate.Value, "yyyy") + "'  " & AllUser.Shr_Cat & "   group by Acc_code"

            MDConnection.Conn.Execute(MDE)

            ' Both sources can give the same account a row, so they are added per account here.
            ' For example, 300 from gen_jn and 200 from Opening give RPT_Ledgers_Group an opening
            ' of 500.
            MDE = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " + _
                "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            MDConnection.Conn.Execute(MDE)

            ' BETWEEN includes both end dates. Ac_nm first gets gen_jn's Ac_name and is
            ' overwritten later from ACC_CODE only where a match exists.
            MDE = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " + _
                   "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "  "
            MDConnection.Conn.Execute(MDE)

            ' Every line of an account carries that account's single opening figure. Lines whose
            ' account has no group row keep a null opening until the next statement sets it to 0.
            MDE = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            MDConnection.Conn.Execute(MDE)

            MDE = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            MDConnection.Conn.Execute(MDE)

            ' Start of a re-sequencing step: every current row is marked lck=0 so it can be told
            ' apart from the copies made next.
            MDE = "update RPT_Ledgers set lck=0"
            MDConnection.Conn.Execute(MDE)

            ' One batch copies each row with lck=1, sorted by account, date, voucher and the old
            ' cnt, then deletes the lck=0 originals. cnt is not in the column list, so the copies
            ' take whatever cnt the table assigns. The running balance below needs cnt to rise in
            ' this sorted order within each account. Example: old rows cnt 5 for account B and cnt
            ' 6 for account A come back with A's copy ahead of B's.
            MDE = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
            MDConnection.Conn.Execute(MDE)

            ' For each row x, rem is the account's opening plus debits minus credits of all its
            ' rows with cnt up to and including x's. Example: opening 100, then a 50 debit and a
            ' 20 credit give rem 150 and then 130. The results are staged in RPT_Ledgers_Rem and
            ' copied back by matching cnt to cnt_Mat.
            MDE = "   delete RPT_Ledgers_Rem    " + _
                    "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " + _
                    "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " + _
                    "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " + _
                    "   update	 RPT_Ledgers set rem=0 where rem is null  "
            MDConnection.Conn.Execute(MDE)

            ' Group rows for accounts that already have lines are removed. What remains are
            ' accounts with an opening but no movement in the period.
            MDE = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            MDConnection.Conn.Execute(MDE)

            ' Each remaining account gets one row with zero amounts, so its balance equals its
            ' opening. These rows have no date, voucher or description.
            MDE = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " + _
                   "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            MDConnection.Conn.Execute(MDE)

            ' The displayed name is taken from ACC_CODE.Name_L where the code matches. Rows whose
            ' code is not found keep what they had: gen_jn's name for lines, and null for
            ' opening-only rows.
            MDE = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            MDConnection.Conn.Execute(MDE)

        ElseIf Me.OptMonth.Checked = True Then

            Dim MDMonth As Integer

            MDMonth = VB.Format(Me.dpFromDate.Value, "MM")
            MDMonth = MDMonth - 1

            Dim SQLi As String

            Dim RSTi_opening As New ADODB.Recordset

            ' The probe checks only whether gen_jn has any rows in dpMonth's month and year. Month
            ' and year are compared as quoted numbers, and the result decides between a ledger
            ' with lines and an opening-only ledger.
            SQLi = " SELECT   * from gen_jn   where  month(date_work) ='" & Microsoft.VisualBasic.DateAndTime.Month(Me.dpMonth.Value) & "' and year(date_work) ='" & Microsoft.VisualBasic.DateAndTime.Year(Me.dpMonth.Value) & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
            LoadRs(SQLi, RSTi_opening)
            If RSTi_opening.RecordCount > 0 Then


                ' On this path the gen_jn part of the opening comes from the DT_date1 to DT_date2
                ' range, not from the dates before dpFromDate.
                MDE = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " + _
                                       "SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(Me.DT_date1.Value, "yyyy-MM-dd") & "'  AND '" & Format(Me.DT_date2.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "

                MDConnection.Conn.Execute(MDE)

                ' Here Opening rows are taken from every year before the from date's year, with no
                ' Shr_Cat filter. The other paths take only the from date's own year.
                MDE = " insert into   RPT_Ledgers_insert (ac_code,opening)   " + _
                                        "SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)<'" + Format(Me.dpFromDate.Value, "yyyy") + "'   group by Acc_code"

                MDConnection.Conn.Execute(MDE)

                MDE = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " + _
                    "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDE)

                ' Lines are selected by dpMonth's month and year, independently of the dates used
                ' for the opening above.
                MDE = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " + _
                       "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where  month(date_work) ='" & Microsoft.VisualBasic.DateAndTime.Month(Me.dpMonth.Value) & "' and year(date_work) ='" & Microsoft.VisualBasic.DateAndTime.Year(Me.dpMonth.Value) & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   "
                MDConnection.Conn.Execute(MDE)

                MDE = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDE)

                MDE = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDE)

                MDE = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDE)

                ' Same re-sequencing as in the period path, which the cnt-based running balance
                ' below depends on.
                MDE = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                MDConnection.Conn.Execute(MDE)


                ' Same running balance, keyed per row by cnt.
                MDE = "   delete RPT_Ledgers_Rem    " + _
                       "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " + _
                       "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " + _
                       "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " + _
                       "   update	 RPT_Ledgers set rem=0 where rem is null  "
                MDConnection.Conn.Execute(MDE)

            Else

                ' No lines in the month: the ledger is built from openings alone, taken as the
                ' gen_jn total before dpFromDate plus that year's Opening rows.
                MDE = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " + _
                                       "SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.Office_com & "  group by Ac_code "

                MDConnection.Conn.Execute(MDE)

                MDE = " insert into   RPT_Ledgers_insert (ac_code,opening)   " + _
                                             "SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)='" + Format(Me.dpFromDate.Value, "yyyy") + "'  group by Acc_code"

                MDConnection.Conn.Execute(MDE)

                MDE = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " + _
                   "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDE)

                ' Each grouped account gets one row carrying only its opening. Its amounts stay
                ' null until the statements at the end set them to 0.
                MDE = " insert into  RPT_Ledgers (Ac_code,opening)     " + _
                         "SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                MDConnection.Conn.Execute(MDE)

                'aCCORDING bALANCE 
                MDE = "   delete RPT_Ledgers_Rem  "
                MDConnection.Conn.Execute(MDE)

                ' With no lines to accumulate, each account's balance is just its opening, so
                ' RPT_Ledgers_Rem is keyed by account code here rather than by cnt.
                MDE = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     " + _
                        "SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                MDConnection.Conn.Execute(MDE)

                MDE = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDE)

                MDE = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDE)

                MDE = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDE)

                ' The rows are re-sequenced here too, although with one row per account the order
                ' does not affect any balance.
                MDE = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                MDConnection.Conn.Execute(MDE)

                ' The balance is copied back by account code, which works because each account has
                ' at most one row on this path.
                MDE = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code        " + _
                        "   update	 RPT_Ledgers set rem=0 where rem is null  "
                MDConnection.Conn.Execute(MDE)
            End If

            ' On the no-lines path every grouped account with a non-null code already has a row.
            ' This delete therefore removes those group rows, and the following insert adds none
            ' of them again. On the lines path it keeps only accounts with no movement in the
            ' month.
            MDE = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            MDConnection.Conn.Execute(MDE)


            MDE = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " + _
                  "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            MDConnection.Conn.Execute(MDE)

            ' Names are refreshed after the opening-only rows exist, so those rows also get a name
            ' when their code is in ACC_CODE.
            MDE = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            MDConnection.Conn.Execute(MDE)

        ElseIf Me.OptGrp.Checked = True Then

            Dim SQL As String

            Dim RSTi_opening As New ADODB.Recordset

            ' Grouped-ledger path: the probe checks whether gen_jn has any row from the from date
            ' through the to date under the user's filters.
            SQL = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'   " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
            LoadRs(SQL, RSTi_opening)
            If RSTi_opening.RecordCount > 0 Then

                ' The opening is all gen_jn movement before the from date, so the first line's
                ' balance continues from it.
                MDE = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " + _
                                       "SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   <  '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "    group by Ac_code "

                MDConnection.Conn.Execute(MDE)

                ' These Opening rows use the from date's year and carry no Shr_Cat filter, unlike
                ' the period path.
                MDE = " insert into   RPT_Ledgers_insert (ac_code,opening)   " + _
                                      "SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  year(date_work)='" + Format(Me.dpFromDate.Value, "yyyy") + "'  group by Acc_code"

                MDConnection.Conn.Execute(MDE)

                MDE = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " + _
                    "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDE)

                ' Lines are the range's journal entries, with the same bounds and filters as the
                ' probe above.
                MDE = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " + _
                       "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "  "
                MDConnection.Conn.Execute(MDE)

                MDE = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDE)

                MDE = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDE)

                MDE = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDE)

                ' Re-sequencing again, so that cnt order follows account, date and voucher for the
                ' cumulative sum below.
                MDE = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                MDConnection.Conn.Execute(MDE)


                ' Running balance per line, as in the period path: opening plus the cumulative
                ' debit minus credit up to each row.
                MDE = "   delete RPT_Ledgers_Rem    " + _
                           "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " + _
                           "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " + _
                           "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " + _
                           "   update	 RPT_Ledgers set rem=0 where rem is null  "
                MDConnection.Conn.Execute(MDE)

            Else
                ' The range has no entries, so only opening balances are reported, one row per
                ' account.
                MDE = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " + _
               "SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "   group by Ac_code "

                MDConnection.Conn.Execute(MDE)

                ' As on the path with lines, only the from date's year's Opening rows are taken.
                MDE = " insert into   RPT_Ledgers_insert (ac_code,opening)   " + _
                               "SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr) from Opening   where   year(date_work)='" + Format(Me.dpFromDate.Value, "yyyy") + "'  group by Acc_code"

                MDConnection.Conn.Execute(MDE)

                MDE = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " + _
                    "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDE)

                ' Opening-only rows get their amounts set to zero at the very end of the routine.
                MDE = " insert into  RPT_Ledgers (Ac_code,opening)     " + _
                       "SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                MDConnection.Conn.Execute(MDE)

                'aCCORDING bALANCE 
                MDE = "   delete RPT_Ledgers_Rem  "
                MDConnection.Conn.Execute(MDE)

                ' The balance of each opening-only row is staged as the opening itself, keyed by
                ' account code.
                MDE = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     " + _
                       "SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                MDConnection.Conn.Execute(MDE)

                MDE = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDE)

                MDE = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDE)

                MDE = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDE)

                MDE = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                MDConnection.Conn.Execute(MDE)

                ' The join on Ac_code gives each single-row account its staged balance. Any row
                ' left unmatched gets 0.
                MDE = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code        " + _
                                        "   update	 RPT_Ledgers set rem=0 where rem is null  "
                MDConnection.Conn.Execute(MDE)
            End If

            ' Accounts already present in RPT_Ledgers are dropped from the group, so the insert
            ' below adds only accounts that would otherwise be missing.
            MDE = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            MDConnection.Conn.Execute(MDE)

            MDE = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " + _
                   "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            MDConnection.Conn.Execute(MDE)

            ' Names are filled last so that rows from both inserts are covered.
            MDE = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            MDConnection.Conn.Execute(MDE)

        ElseIf Me.Opt6month.Checked = True Then

            ' Six-month path: this opening sums gen_jn rows inside the from-to range itself, not
            ' before it, and there is no probe for empty ranges.
            MDE = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " + _
                                    "SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "  group by Ac_code "
            MDConnection.Conn.Execute(MDE)

            ' Opening table rows are likewise limited to the same from-to dates rather than a
            ' calendar year.
            MDE = " insert into   RPT_Ledgers_insert (ac_code,opening)   " + _
                                   "SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  date_work   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  group by Acc_code"
            MDConnection.Conn.Execute(MDE)



            MDE = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " + _
                "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            MDConnection.Conn.Execute(MDE)

            ' The lines cover the same from-to range that fed the opening above.
            MDE = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " + _
                   "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
            MDConnection.Conn.Execute(MDE)

            MDE = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            MDConnection.Conn.Execute(MDE)

            MDE = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            MDConnection.Conn.Execute(MDE)

            MDE = "update RPT_Ledgers set lck=0"
            MDConnection.Conn.Execute(MDE)

            ' Re-sequencing step shared by every path that lists lines.
            MDE = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
            MDConnection.Conn.Execute(MDE)

            ' Running balance for this path, computed from the opening built above plus cumulative
            ' debit minus credit per row.
            MDE = "   delete RPT_Ledgers_Rem    " + _
                    "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " + _
                    "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " + _
                    "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " + _
                    "   update	 RPT_Ledgers set rem=0 where rem is null  "
            MDConnection.Conn.Execute(MDE)

            ' Accounts with an opening figure but no lines in the range are kept for a single
            ' zero-movement row.
            MDE = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            MDConnection.Conn.Execute(MDE)


            MDE = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " + _
                  "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            MDConnection.Conn.Execute(MDE)

            MDE = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            MDConnection.Conn.Execute(MDE)

        ElseIf Me.OptYear.Checked = True Then

            Dim SQL As String

            Dim RSTi_opening As New ADODB.Recordset

            ' Year path: the probe looks for any gen_jn row between the from and to dates under
            ' the user's filters.
            SQL = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   "
            LoadRs(SQL, RSTi_opening)
            If RSTi_opening.RecordCount > 0 Then

                ' The opening is the gen_jn total before the from date, so the year's first line
                ' continues from it.
                MDE = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " + _
                                       "SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr) from  gen_jn where  date_work   <  '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "

                MDConnection.Conn.Execute(MDE)

                ' The from date's calendar year selects the Opening rows. If the range crosses a
                ' year end, only the starting year's rows are added.
                MDE = " insert into   RPT_Ledgers_insert (ac_code,opening)   " + _
                                       "SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  year(date_work)='" + Format(Me.dpFromDate.Value, "yyyy") + "'  group by Acc_code"

                MDConnection.Conn.Execute(MDE)

                MDE = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " + _
                    "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDE)

                ' Lines for the whole from-to range, later numbered and accumulated per account.
                MDE = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " + _
                       "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                MDConnection.Conn.Execute(MDE)

                MDE = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDE)

                MDE = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDE)

                MDE = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDE)

                ' Re-sequence before balancing, as elsewhere.
                MDE = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                MDConnection.Conn.Execute(MDE)

                ' Example: opening 0, then a 40 credit and a 100 debit give balances of -40 and
                ' 60.
                MDE = "   delete RPT_Ledgers_Rem    " + _
                           "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " + _
                           "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " + _
                           "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " + _
                           "   update	 RPT_Ledgers set rem=0 where rem is null  "
                MDConnection.Conn.Execute(MDE)
            Else

                ' No entries in the range: only openings are reported.
                MDE = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " + _
                               "SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr) from  gen_jn where  date_work   < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "   group by Ac_code "

                MDConnection.Conn.Execute(MDE)

                ' On this path, too, the Opening rows of the from date's year are summed.
                MDE = " insert into   RPT_Ledgers_insert (ac_code,opening)   " + _
                                       "SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr) from Opening   where   year(date_work)='" + Format(Me.dpFromDate.Value, "yyyy") + "'  group by Acc_code"

                MDConnection.Conn.Execute(MDE)

                MDE = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " + _
                    "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDE)

                ' One row per account, holding just its opening.
                MDE = " insert into  RPT_Ledgers (Ac_code,opening)     " + _
                       "SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                MDConnection.Conn.Execute(MDE)

                'aCCORDING bALANCE     
                MDE = "   delete RPT_Ledgers_Rem  "
                MDConnection.Conn.Execute(MDE)

                ' Staged balance equals the opening, since there is no movement to add.
                MDE = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     " + _
                       "SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                MDConnection.Conn.Execute(MDE)


                MDE = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDE)

                MDE = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDE)

                MDE = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDE)

                MDE = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                MDConnection.Conn.Execute(MDE)

                ' Balance copied back by account code, with 0 for any row not matched.
                MDE = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code        " + _
                                        "   update	 RPT_Ledgers set rem=0 where rem is null  "
                MDConnection.Conn.Execute(MDE)

            End If


            ' Drops group accounts that already have a row, so no account is listed twice.
            MDE = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            MDConnection.Conn.Execute(MDE)

            MDE = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " + _
                   "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            MDConnection.Conn.Execute(MDE)

            ' Names from ACC_CODE replace the copied names wherever the code is found.
            MDE = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            MDConnection.Conn.Execute(MDE)


        End If

        ' Rows inserted with only code and opening leave the amount columns null. Zeroing them,
        ' for every path, keeps debit and credit figures numeric in the report.
        MDE = " update	 RPT_Ledgers set amt_dr=0   where amt_dr is null "
        MDConnection.Conn.Execute(MDE)

        MDE = " update	 RPT_Ledgers set amt_cr=0  where amt_cr is null "
        MDConnection.Conn.Execute(MDE)

    End Sub
End Class
