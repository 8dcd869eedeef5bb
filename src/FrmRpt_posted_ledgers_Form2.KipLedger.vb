' Builds a per-account ledger in the work table RPT_Ledgers by sending a fixed series of SQL
' statements through MDConnection.Conn. The date scope comes from whichever period option button
' on the form is checked. Each branch follows the same path. It collects opening amounts from
' gen_jn and the Opening table into RPT_Ledgers_insert and totals them per account in
' RPT_Ledgers_Group. It then copies the period's gen_jn movements into RPT_Ledgers, renumbers them
' in account and date order, and works out a running balance in rem through RPT_Ledgers_Rem. The
' work tables are shared database state, so the steps depend on running in the order written, with
' nothing else writing to those tables in between.
Imports ADODB
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form


#Region "Report without Opening End "
    ''' <summary>
    ''' Returns nothing; its whole result is the contents of RPT_Ledgers when it ends. If no period
    ''' option is checked, only the clearing at the start and the null-amount cleanup at the end
    ''' run, which leaves RPT_Ledgers empty.
    ''' </summary>
    Private Sub LAK()
        ' Set in the month branch to the from-date's month number minus one.
        Dim mdMonthBefore As Integer
        ' Set in the during-range branch to the calendar day before the start date.
        Dim mdBeforeDay As DateTime
        ' Holds the selected month's gen_jn rows; only its RecordCount is read, to choose between
        ' the movement path and the opening-only path.
        Dim mdRs_Lac As ADODB.Recordset
        Dim mdStr1 As String
        ' Holds the range's gen_jn rows for the group option; only its RecordCount is read, to
        ' choose the path.
        Dim mdRs_AC_name As ADODB.Recordset
        Dim mdStr3 As String
        ' Holds the range's gen_jn rows for the year option; only its RecordCount is read, to
        ' choose the path.
        Dim MDRs_Op As ADODB.Recordset
        Dim mdStr4 As String
        ' Reused for every SQL statement in turn; each value is sent to Conn.Execute before the
        ' next one overwrites it.
        Dim MDStr2 As String


        ' Empties the three work tables so rows from an earlier run cannot mix into this one.
        ' RPT_Ledgers_Rem is not cleared here; each branch clears it right before refilling it.
        MDStr2 = "    delete RPT_Ledgers "
        MDConnection.Conn.Execute(MDStr2)
        MDStr2 = "    delete RPT_Ledgers_insert "
        MDConnection.Conn.Execute(MDStr2)
        MDStr2 = "    delete RPT_Ledgers_Group "
        MDConnection.Conn.Execute(MDStr2)

        ''***************** save data from Rs  to file Rpt_Ledgers
        ''****** during date from Rs
        If OptDuring.Checked = True Then
            ' MdStartDate is not declared in this method, so the value written here, a dd-MM-yyyy
            ' string, stays set after the call ends.
            MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")
            mdBeforeDay = MdStartDate

            ' DateAdd with "d" and -1 steps back one calendar day, so the first of a month gives
            ' the last day of the month before.
            mdBeforeDay = DateAdd("d", -1, MdStartDate)
            ''---------- get opening balance from gen_jn
            MDStr2 = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.Office_com & "  group by Ac_code "
            ' The journal part of the opening nets debit minus credit per account over every
            ' gen_jn row dated strictly before the from-date. Shr_Cat and Office_com are appended
            ' as raw text after the date test and before GROUP BY. For the SQL to parse, each must
            ' be empty or a complete extra condition, such as one that starts with and.
            MDConnection.Conn.Execute(MDStr2)


            ''---------- get opening balance from opening files
            MDStr2 = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
            ' Opening rows are matched on the from-date's year alone, and neither Shr_Cat nor
            ' Office_com is appended here.
            MDConnection.Conn.Execute(MDStr2)

            ''---------- gather tow type of opening balance
            MDStr2 = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            ' An account found in both sources has two rows in RPT_Ledgers_insert, and grouping
            ' merges them. For example, 500 from gen_jn plus 200 from Opening give one Group row
            ' of 700.
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
            ' BETWEEN includes both end dates. Ac_name from gen_jn lands in Ac_nm and is replaced
            ' from ACC_CODE at the end of the branch wherever the code matches.
            MDConnection.Conn.Execute(MDStr2)

            '' get opening balance 

            MDStr2 = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            ' Accounts with movements but no Group row are left with a null opening here, which
            ' the next statement turns into 0.
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            ' A zero opening is needed before the running balance, because that step adds opening
            ' to a sum, and a null opening would make every rem for the account null.
            MDConnection.Conn.Execute(MDStr2)

            ''' sorte by code

            MDStr2 = "update RPT_Ledgers set lck=0"
            ' Marks every current row with lck=0 so the copies made next, which carry lck=1, can
            ' be told apart and the originals deleted in the same batch.
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                     " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
            ' The copies are inserted in AC_CODE, Date_work, certify, old cnt order without
            ' supplying cnt, and the lck=0 originals are then deleted. The running balance below
            ' treats a larger cnt as a later row of the same account, so it relies on the new cnt
            ' values following this order. Each copy starts with rem 0.
            MDConnection.Conn.Execute(MDStr2)

            ''''get opeing others code 

            MDStr2 = "   delete RPT_Ledgers_Rem  " & _
                     "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
                     "     select Ac_Code , cnt," & _
                     "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                     " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
                     "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                     "         update	 RPT_Ledgers set rem=0 where rem is null  "
            ' For each row, rem is its opening plus the net debit minus credit of all rows of the
            ' same account with cnt up to and including its own. For example, an opening of 100
            ' followed by a 50 debit and then a 30 credit gives rem 150, then 120. A row whose
            ' amt_dr or amt_cr is null adds nothing, because SUM skips null terms. The last update
            ' zeroes any rem still null.
            MDConnection.Conn.Execute(MDStr2)

            ''' delet same acc_code from RPT_Ledgers_Group
            MDStr2 = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            ' Accounts that have movements already carry their opening on each row, so their Group
            ' entries are dropped. What remains are accounts with an opening but no movement in
            ' the period.
            MDConnection.Conn.Execute(MDStr2)

            ''' add rows Opening Balance i RPT_Ledgers
            MDStr2 = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)    " & _
                     "  SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            ' Each remaining account gets one row with zero amounts and rem equal to its opening.
            ' Date_work, certify and descrip stay unset on these rows.
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            ' Rows whose code is not in ACC_CODE keep the name copied from gen_jn; opening-only
            ' rows without a match keep a null name.
            MDConnection.Conn.Execute(MDStr2)

            ''' Insert data When you are selecte Month Choose
        ElseIf OptMonth.Checked = True Then

            ' Format gives the month as two-digit text, which is converted to Integer on
            ' assignment, so "03" becomes 3.
            mdMonthBefore = Format(dpFromDate.Value, "MM")

            ' A January from-date gives 0 here.
            mdMonthBefore = mdMonthBefore - 1

            mdRs_Lac = New ADODB.Recordset
            mdStr1 = " SELECT   * from gen_jn   where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & AllUser.Shr_Cat & "     " & AllUser.Office_com & "  "
            ' The month and year are taken from dpMonth, not dpFromDate. The numbers are quoted in
            ' the SQL but compared against the results of month() and year().
            MDConnection.LoadRs(mdStr1, mdRs_Lac)

            ' Rows found in the month lead to the full movement path. None lead to the
            ' opening-only path in Else.
            If mdRs_Lac.RecordCount > 0 Then
                ''---------- get opening balance from gen_jn
                MDStr2 = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(DT_date1.Value, "yyyy-MM-dd") & "'  AND '" & Format(DT_date2.Value, "yyyy-MM-dd") & "'   " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "
                ' In this path, the journal part of the opening comes from the DT_date1 to
                ' DT_date2 range, both ends included, rather than from everything before the
                ' from-date.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- get opening balance from opening files
                MDStr2 = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)<'" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                ' Only Opening rows from years earlier than the from-date's year are summed here,
                ' again without Shr_Cat or Office_com.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- gather tow type of opening balance
                MDStr2 = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                ' Movements use the same dpMonth month and year test as the row check above, so
                ' the rows copied are the rows that were counted.
                MDConnection.Conn.Execute(MDStr2)

                '' get opening balance 
                MDStr2 = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                ' Zeroing null openings must come before the running balance, for the same reason
                ' as in the range branch.
                MDConnection.Conn.Execute(MDStr2)

                ''' sorte by code
                MDStr2 = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                         " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                ' Renumbering must come before the running balance, because that sum is bounded by
                ' cnt.
                MDConnection.Conn.Execute(MDStr2)

                ''''get opeing others code 
                MDStr2 = "   delete RPT_Ledgers_Rem  " & _
                         "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
                         "     select Ac_Code , cnt," & _
                         "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                         " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
                         "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                         "         update	 RPT_Ledgers set rem=0 where rem is null  "
                ' The running balance here is computed the same way as in the range branch, per
                ' account in cnt order.
                MDConnection.Conn.Execute(MDStr2)
            Else
                ''---------- get opening balance from gen_jn
                MDStr2 = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "
                ' With no movements in the month, the opening is built as in the range branch:
                ' journal rows before the from-date plus Opening rows for the from-date's year.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- get opening balance from opening files
                MDStr2 = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                MDConnection.Conn.Execute(MDStr2)

                ''---------- gather tow type of opening balance
                MDStr2 = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                ' Each account with an opening becomes one RPT_Ledgers row holding only Ac_code
                ' and opening. Its amounts stay null until the cleanup at the end of the method.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "   delete RPT_Ledgers_Rem  "
                ' Cleared here because the method does not clear this table at its start.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                ' With no movements, an account's balance is just its opening, so Rem is keyed by
                ' Ac_code and carries the opening as rem. For example, an account opening at -40
                ' gets rem -40.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDStr2)

                ''' sorte by code
                MDStr2 = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                         " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                ' Renumbering resets rem to 0 in each copy, which is why rem is restored from
                ' RPT_Ledgers_Rem only after this step.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "
                ' Rows are matched by account code rather than cnt, since each account has a
                ' single row in this path. Any code missing from Rem ends with rem 0.
                MDConnection.Conn.Execute(MDStr2)
            End If

            ''' delet same acc_code from RPT_Ledgers_Group
            MDStr2 = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            ' After the opening-only path, every Group code is already in RPT_Ledgers, so this
            ' delete empties RPT_Ledgers_Group and the insert below adds nothing. After the
            ' movement path, only accounts with no movement in the month remain.
            MDConnection.Conn.Execute(MDStr2)

            ''' add rows Opening Balance i RPT_Ledgers
            MDStr2 = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)    " & _
                     "  SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            ' Adds one zero-amount row per remaining account, with rem set to its opening.
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            ' Names are filled in last, so opening rows added just above get them too.
            MDConnection.Conn.Execute(MDStr2)

        ElseIf OptGrp.Checked = True Then

            mdRs_AC_name = New ADODB.Recordset
            mdStr3 = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.Office_com & "   "
            ' The check uses the same from-to range and filters that the movement copy uses below.
            MDConnection.LoadRs(mdStr3, mdRs_AC_name)

            ' The choice between the movement path and the opening-only path depends only on
            ' whether this range has gen_jn rows.
            If mdRs_AC_name.RecordCount > 0 Then
                ''---------- get opening balance from gen_jn
                MDStr2 = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "   group by Ac_code "
                ' The opening covers journal rows strictly before the from-date, so no movement is
                ' counted both in the opening and in the listed rows.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- get opening balance from opening files
                MDStr2 = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                ' Opening rows for the from-date's year are added without Shr_Cat or Office_com.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- gather tow type of opening balance
                MDStr2 = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                ' Movements are copied for the same inclusive range that was checked above.
                MDConnection.Conn.Execute(MDStr2)

                '' get opening balance 
                MDStr2 = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                ' Zeroing null openings must come before the running balance.
                MDConnection.Conn.Execute(MDStr2)

                ''' sorte by code
                MDStr2 = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                         " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                ' Renumbering must come before the running balance, because that sum is bounded by
                ' cnt.
                MDConnection.Conn.Execute(MDStr2)

                ''''get opeing others code 
                MDStr2 = "   delete RPT_Ledgers_Rem  " & _
                         "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
                         "     select Ac_Code , cnt," & _
                         "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                         " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
                         "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                         "         update	 RPT_Ledgers set rem=0 where rem is null  "
                ' The running balance per account in cnt order, as in the range branch.
                MDConnection.Conn.Execute(MDStr2)
            Else
                ''---------- get opening balance from gen_jn
                MDStr2 = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.Office_com & "   group by Ac_code "
                ' With no movements in the range, only openings are gathered, and each account
                ' ends up as a single row.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- get opening balance from opening files
                MDStr2 = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & "  group by Acc_code"
                ' This Opening query appends Shr_Cat and counts the start year.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- gather tow type of opening balance
                MDStr2 = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                ' Merges the journal and Opening amounts per account before the rows are copied.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                ' Opening-only rows: amounts stay null until the final cleanup.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "   delete RPT_Ledgers_Rem  "
                ' Cleared before refilling, since the method does not clear this table at its
                ' start.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                ' Rem carries each account's opening as its balance, keyed by Ac_code.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDStr2)

                ''' sorte by code
                MDStr2 = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                         " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                ' Renumbering resets rem to 0, so rem is restored only in the next step.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "
                ' Matched by Ac_code, since each account has one row here; unmatched rows get rem
                ' 0.
                MDConnection.Conn.Execute(MDStr2)
            End If

            ''' delet same acc_code from RPT_Ledgers_Group
            MDStr2 = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            ' After the opening-only path, this empties RPT_Ledgers_Group, because every code is
            ' already in RPT_Ledgers.
            MDConnection.Conn.Execute(MDStr2)

            ''' add rows Opening Balance i RPT_Ledgers
            MDStr2 = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)    " & _
                     "  SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            ' Adds opening rows only for accounts still left in Group.
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            ' Fills names for all rows from ACC_CODE where the code matches.
            MDConnection.Conn.Execute(MDStr2)

        ElseIf Opt6month.Checked = True Then

            ''---------- get opening balance from gen_jn
            MDStr2 = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "  group by Ac_code "
            ' This branch has no row check. Both opening sources are taken over the from-to range
            ' itself rather than before it, so each account's opening total includes the same
            ' journal movements that are copied below.
            MDConnection.Conn.Execute(MDStr2)

            ''---------- get opening balance from opening files
            MDStr2 = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   " & AllUser.Shr_Cat & "     group by Acc_code"
            ' Opening rows are picked by exact date inside the range, with Shr_Cat appended but
            ' not Office_com.
            MDConnection.Conn.Execute(MDStr2)

            ''---------- gather tow type of opening balance
            MDStr2 = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "   "
            ' If the range has no journal rows, RPT_Ledgers stays empty through the updates below
            ' until opening-only rows are added after the Group cleanup.
            MDConnection.Conn.Execute(MDStr2)

            '' get opening balance 
            MDStr2 = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            ' Zeroing null openings must come before the running balance.
            MDConnection.Conn.Execute(MDStr2)

            ''' sorte by code
            MDStr2 = "update RPT_Ledgers set lck=0"
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                     " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
            ' Renumbering must come before the running balance, because that sum is bounded by
            ' cnt.
            MDConnection.Conn.Execute(MDStr2)

            ''''get opeing others code 
            MDStr2 = "   delete RPT_Ledgers_Rem  " & _
                     "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
                     "     select Ac_Code , cnt," & _
                     "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                     " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
                     "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                     "         update	 RPT_Ledgers set rem=0 where rem is null  "
            ' Running balance per account in cnt order, as in the range branch.
            MDConnection.Conn.Execute(MDStr2)

            ''' delet same acc_code from RPT_Ledgers_Group
            MDStr2 = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            ' Leaves only accounts with an opening but no copied movement.
            MDConnection.Conn.Execute(MDStr2)

            ''' add rows Opening Balance i RPT_Ledgers
            MDStr2 = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)    " & _
                     "  SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            ' One zero-amount row per remaining account, with rem equal to its opening.
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            ' Names come from ACC_CODE where the code matches.
            MDConnection.Conn.Execute(MDStr2)

        ElseIf OptYear.Checked = True Then

            MDRs_Op = New ADODB.Recordset
            mdStr4 = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.Office_com & "  "
            ' The check uses the same from-to range and filters that the movement copy uses below.
            MDConnection.LoadRs(mdStr4, MDRs_Op)

            ' Rows in the range lead to the movement path; none lead to opening-only rows.
            If MDRs_Op.RecordCount > 0 Then
                ''---------- get opening balance from gen_jn
                MDStr2 = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "  " & AllUser.Office_com & "   group by Ac_code "
                ' The journal opening takes rows strictly before the from-date, with both filters
                ' appended.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- get opening balance from opening files
                MDStr2 = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                ' Opening rows are limited to the from-date's year, with no filters appended.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- gather tow type of opening balance
                MDStr2 = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.Office_com & "  "
                ' Movements are copied for the same inclusive range that was checked above.
                MDConnection.Conn.Execute(MDStr2)

                '' get opening balance 
                MDStr2 = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                ' Zeroing null openings must come before the running balance.
                MDConnection.Conn.Execute(MDStr2)

                ''' sorte by code
                MDStr2 = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                         " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                ' Renumbering must come before the running balance, because that sum is bounded by
                ' cnt.
                MDConnection.Conn.Execute(MDStr2)

                ''''get opeing others code 
                MDStr2 = "   delete RPT_Ledgers_Rem  " & _
                         "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
                         "     select Ac_Code , cnt," & _
                         "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                         " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
                         "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                         "         update	 RPT_Ledgers set rem=0 where rem is null  "
                ' Running balance per account in cnt order, as in the range branch.
                MDConnection.Conn.Execute(MDStr2)
            Else
                ''---------- get opening balance from gen_jn
                MDStr2 = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "   group by Ac_code "
                ' With no movements in the range, only openings are gathered, one row per account.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- get opening balance from opening files
                MDStr2 = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   group by Acc_code"
                ' Unlike the group option's opening-only path, no Shr_Cat is appended to this
                ' Opening query.
                MDConnection.Conn.Execute(MDStr2)

                ''---------- gather tow type of opening balance
                MDStr2 = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                ' Opening-only rows: amounts stay null until the final cleanup.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "   delete RPT_Ledgers_Rem  "
                ' Cleared before refilling, since the method does not clear this table at its
                ' start.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                ' Rem carries each account's opening as its balance, keyed by Ac_code.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                MDConnection.Conn.Execute(MDStr2)

                ''' sorte by code
                MDStr2 = "update RPT_Ledgers set lck=0"
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                         " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                ' Renumbering resets rem to 0, so rem is restored only in the next step.
                MDConnection.Conn.Execute(MDStr2)

                MDStr2 = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "
                ' Matched by Ac_code; rows with no match get rem 0.
                MDConnection.Conn.Execute(MDStr2)
            End If

            ''' delet same acc_code from RPT_Ledgers_Group
            MDStr2 = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            ' After the opening-only path, this empties RPT_Ledgers_Group, because every code is
            ' already in RPT_Ledgers.
            MDConnection.Conn.Execute(MDStr2)

            ''' add rows Opening Balance i RPT_Ledgers
            MDStr2 = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)    " & _
                     "  SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            ' Adds opening rows only for accounts still left in Group.
            MDConnection.Conn.Execute(MDStr2)

            MDStr2 = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            ' Fills names from ACC_CODE where the code matches.
            MDConnection.Conn.Execute(MDStr2)

        End If

        ''''''''' formating data 
        MDConnection.Conn.Execute(" update	 RPT_Ledgers set amt_dr=0   where amt_dr is null ")
        ' Runs for every option, after rem has been worked out, so turning null amounts into 0
        ' changes how rows show but not their balances. Opening-only rows are the main source of
        ' these nulls.
        MDConnection.Conn.Execute(" update	 RPT_Ledgers set amt_cr=0  where amt_cr is null ")

    End Sub

#End Region


End Class
