' Builds the posted-ledger report rows in the SQL Server tables RPT_Ledgers, RPT_Ledgers_insert,
' RPT_Ledgers_Group and RPT_Ledgers_Rem. It does this by sending a fixed sequence of statements
' through Conn, with the branch chosen by whichever period option button is checked. Each branch
' follows the same order: clear the work tables, sum each account's opening balance from gen_jn
' and Opening into RPT_Ledgers_insert, then collapse those sums into RPT_Ledgers_Group. Next it
' copies the period's journal lines into RPT_Ledgers, stamps each line with its account's opening,
' re-inserts the rows in posting order, and computes a running balance. It finishes by adding
' opening-only rows and filling in account names. The statements depend on each other's results,
' so their order within a branch must be kept.
Imports ADODB
Imports System.Data.OleDb


Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Leaves RPT_Ledgers with one row per journal line, plus one row per account that has an
    ''' opening balance but no movements. Each row carries opening and its running balance in rem,
    ''' and amt_dr and amt_cr are never null on exit. If no option button is checked, only the three
    ''' deletes and the final null fixes run, so the report tables end up empty.
    ''' </summary>
    Private Sub LAK()
        Dim SQL As String

        ' Empties the three work tables first, because every later step appends with INSERT and
        ' would otherwise mix in rows from the previous run. RPT_Ledgers_Rem is cleared
        ' separately, inside each branch.
        SQL = "    delete RPT_Ledgers "
        Conn.Execute(SQL)
        SQL = "    delete RPT_Ledgers_insert "
        Conn.Execute(SQL)
        SQL = "    delete RPT_Ledgers_Group "
        Conn.Execute(SQL)

        ' The from–to date branch. Opening is everything in gen_jn before dpFromDate plus the
        ' Opening table entries for dpFromDate's year, and the lines listed are those dated
        ' between dpFromDate and dpToDate inclusive.
        If OptDuring.Checked = True Then
            Dim DtYear As Date

            ' MdStartDate is written only in this branch, as dd-MM-yyyy text. The statements below
            ' format dpFromDate themselves and do not read it.
            MdStartDate = Format(Me.dpFromDate.Value, "dd-MM-yyyy")

            DtYear = MdStartDate

            DtYear = DateAdd("d", -1, MdStartDate)
            ' AllUser.Shr_Cat and AllUser.Office_com are pasted straight after the date condition,
            ' so they must be empty or valid SQL that continues the WHERE clause. Example: for
            ' account 101, lines before the from-date with debits of 500 and credits of 200 give
            ' an opening row of 300.
            SQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   <  '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "     " & (AllUser.Office_com) & "  group by Ac_code "

            Conn.Execute(SQL)

            ' This adds a second opening row per account from the Opening table, limited to the
            ' calendar year of dpFromDate. It is not filtered by Shr_Cat or Office_com.
            SQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(Me.dpFromDate.Value, "yyyy") & "'  group by Acc_code"

            Conn.Execute(SQL)

            ' Merges the two opening sources into one row per account. Example: 300 from gen_jn
            ' plus 1000 from Opening gives 101 an opening of 1300 in RPT_Ledgers_Group.
            SQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            Conn.Execute(SQL)

            ' Copies the period's journal lines, using the same filters as the opening query.
            ' Ac_nm is taken from gen_jn's Ac_name here, but it is overwritten from ACC_CODE at
            ' the end of the branch.
            SQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "   " & (AllUser.Office_com) & "  "

            Conn.Execute(SQL)


            ' Every line of an account receives the same opening value, so the running balance
            ' below can start from that value on each row.
            SQL = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            Conn.Execute(SQL)
            ' Accounts with no earlier postings and no Opening row find no match in
            ' RPT_Ledgers_Group and would keep a null opening. Setting it to 0 stops the null from
            ' spreading into rem.
            SQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(SQL)
            ' Marks every existing row as an old copy so the next batch can tell the rows it
            ' re-inserts (lck=1) apart from these.
            SQL = "update RPT_Ledgers set lck=0"
            Conn.Execute(SQL)
            ' One batch copies all rows back in account, date, certify and cnt order, then deletes
            ' the lck=0 originals. The running-balance step compares cnt values, so this is how
            ' the rows get cnt values that follow posting order within each account.
            SQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                    " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers " & _
                    "order by  AC_CODE,Date_work,certify ,cnt " & _
                    "  delete RPT_Ledgers where lck=0"
            Conn.Execute(SQL)


            ' For each row, rem is the row's opening plus the sum of amt_dr minus amt_cr over all
            ' rows of the same account whose cnt is not higher. Example: opening 1300, then a
            ' debit of 100, then a credit of 40, gives rem values of 1400 and 1360. The results
            ' pass through RPT_Ledgers_Rem keyed by cnt, and any row left unmatched gets rem 0.
            SQL = "   delete RPT_Ledgers_Rem " & _
            "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
            "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
            "        Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem " & _
            "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
                " " & _
                "         update	 RPT_Ledgers set rem=0 where rem is null  "
            Conn.Execute(SQL)

            ' Removes from RPT_Ledgers_Group every account that already has lines in RPT_Ledgers.
            ' What remains are accounts with an opening balance but no activity in the period.
            SQL = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "

            Conn.Execute(SQL)

            ' Each of those accounts gets a single row with zero debit and credit, and rem equal
            ' to its opening, so it still appears on the report.
            SQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SQL)

            ' Replaces Ac_nm with ACC_CODE.Name_L on every row whose code is found in ACC_CODE.
            ' That includes the opening-only rows just added, which had no name until now.
            SQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SQL)

        ElseIf OptMonth.Checked = True Then

            Dim iMonth As Integer
            Dim RsItem As ADODB.Recordset
            iMonth = Format(Me.dpFromDate.Value, "MM")
            iMonth = iMonth - 1
            RsItem = New ADODB.Recordset
            ' The month branch first checks whether gen_jn has any lines in dpMonth's month and
            ' year under the user filters. RecordCount values of 0 and of -1 (which ADO reports
            ' when the count is unknown) both lead to the opening-only path.
            SQL = " SELECT   * from gen_jn   where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & (AllUser.Shr_Cat) & "     " & (AllUser.Office_com) & "  "
            Call LoadRs(SQL, RsItem)
            If RsItem.RecordCount > 0 Then

                ' In this path, the gen_jn part of the opening is taken between DT_date1 and
                ' DT_date2, not before dpFromDate as in the other branches.
                SQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(Me.DT_date1.Value, "yyyy-MM-dd") & "'  AND '" & Format(Me.DT_date2.Value, "yyyy-MM-dd") & "'   " & (AllUser.Shr_Cat) & "   " & (AllUser.Office_com) & "   group by Ac_code "

                Conn.Execute(SQL)

                ' The Opening table part here uses years strictly before dpFromDate's year, while
                ' the no-activity path of this branch uses the same year.
                SQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)<'" & Format(Me.dpFromDate.Value, "yyyy") & "'  group by Acc_code"

                Conn.Execute(SQL)

                SQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SQL)

                ' The listed lines are selected by dpMonth's month and year, the same condition
                ' used for the existence check above.
                SQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & (AllUser.Shr_Cat) & "   " & (AllUser.Office_com) & "  "
                Conn.Execute(SQL)

                SQL = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SQL)

                SQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SQL)

                SQL = "update RPT_Ledgers set lck=0"

                Conn.Execute(SQL)

                ' This is the same reorder as in the date-range branch: it re-inserts the rows
                ' sorted into posting order and drops the lck=0 originals, so cnt follows that
                ' order.
                SQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers " & _
                "order by  AC_CODE,Date_work,certify ,cnt " & _
                "  delete RPT_Ledgers where lck=0"

                Conn.Execute(SQL)
                ' The running balance per account is computed from cnt exactly as in the
                ' date-range branch and written back by matching cnt to cnt_Mat.
                SQL = "   delete RPT_Ledgers_Rem " & _
           "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
           "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
           "        Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem " & _
           "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
               " " & _
               "         update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(SQL)
            Else

                ' The month had no lines, so the report lists only opening balances. These come
                ' from gen_jn before dpFromDate plus Opening entries for dpFromDate's year.
                SQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "   " & (AllUser.Office_com) & "   group by Ac_code "

                Conn.Execute(SQL)

                SQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)='" & Format(Me.dpFromDate.Value, "yyyy") & "'  group by Acc_code"

                Conn.Execute(SQL)

                SQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SQL)

                ' Inserts one row per account holding only Ac_code and opening. Its amt_dr and
                ' amt_cr stay null until the final two updates at the end of the method.
                SQL = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SQL)

                SQL = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(SQL)

                ' Each account's balance is simply its opening, so RPT_Ledgers_Rem is keyed by
                ' account here instead of by cnt.
                SQL = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SQL)

                SQL = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SQL)


                SQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SQL)

                SQL = "update RPT_Ledgers set lck=0"

                Conn.Execute(SQL)

                ' The reorder runs here too. It carries opening over but resets rem to 0, which is
                ' why rem is filled in only after this step.
                SQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers " & _
                "order by  AC_CODE,Date_work,certify ,cnt " & _
                "  delete RPT_Ledgers where lck=0"

                Conn.Execute(SQL)

                ' Copies each account's opening into rem by matching Ac_code. Since every row here
                ' is an opening row, each one ends with rem equal to opening.
                SQL = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code " & _
                " " & _
                "         update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(SQL)

            End If

            ' This tail is shared by both paths of the month branch. After the opening-only path,
            ' every group account is already in RPT_Ledgers, so all group rows are deleted and the
            ' next insert adds nothing.
            SQL = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "

            Conn.Execute(SQL)

            SQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SQL)

            SQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SQL)

        ElseIf OptGrp.Checked = True Then

            Dim RsItem As ADODB.Recordset
            RsItem = New ADODB.Recordset
            ' The existence check uses the from–to range. If there is activity, this branch
            ' repeats the date-range steps; if not, it falls back to an opening-only list.
            SQL = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "     " & (AllUser.Office_com) & "   "
            Call LoadRs(SQL, RsItem)
            If RsItem.RecordCount > 0 Then

                ' The gen_jn opening is everything before dpFromDate, with the same user filters
                ' as the listed lines.
                SQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   <  '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "    " & (AllUser.Office_com) & "   group by Ac_code "
                Conn.Execute(SQL)

                SQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(Me.dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(SQL)

                SQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SQL)

                SQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "   " & (AllUser.Office_com) & "  "
                Conn.Execute(SQL)

                SQL = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SQL)

                SQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SQL)

                SQL = "update RPT_Ledgers set lck=0"

                Conn.Execute(SQL)

                SQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers " & _
                "order by  AC_CODE,Date_work,certify ,cnt " & _
                "  delete RPT_Ledgers where lck=0"

                Conn.Execute(SQL)

                SQL = "   delete RPT_Ledgers_Rem " & _
                 "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
                 "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
                 "        Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem " & _
                 "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
                     " " & _
                     "         update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(SQL)
            Else

                ' The no-activity path builds the same opening-only rows as the month branch's
                ' fallback, with the differences noted on the Opening query below.
                SQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "     " & (AllUser.Office_com) & "   group by Ac_code "
                Conn.Execute(SQL)

                ' Unlike the other Opening queries, this one appends AllUser.Shr_Cat, so that
                ' fragment must make sense against the Opening table's columns. It also sums years
                ' strictly before dpFromDate's year.
                SQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)<'" & Format(Me.dpFromDate.Value, "yyyy") & "'   " & (AllUser.Shr_Cat) & "  group by Acc_code"
                Conn.Execute(SQL)

                SQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SQL)

                SQL = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SQL)

                SQL = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(SQL)

                SQL = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SQL)

                SQL = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SQL)

                SQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SQL)

                SQL = "update RPT_Ledgers set lck=0"

                Conn.Execute(SQL)

                SQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers " & _
                "order by  AC_CODE,Date_work,certify ,cnt " & _
                "  delete RPT_Ledgers where lck=0"

                Conn.Execute(SQL)

                SQL = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code " & _
                             " " & _
                "         update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(SQL)
            End If

            SQL = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "

            Conn.Execute(SQL)

            SQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SQL)

            SQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SQL)

        ElseIf Opt6month.Checked = True Then

            ' In this branch the gen_jn part of the opening is summed over the same from–to range
            ' as the lines listed below, not over dates before the range.
            SQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "    " & (AllUser.Office_com) & "  group by Ac_code "

            Conn.Execute(SQL)

            ' The Opening table part also uses the from–to date range here rather than a year, and
            ' it is filtered by AllUser.Shr_Cat.
            SQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  date_work   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'   " & (AllUser.Shr_Cat) & "     group by Acc_code"

            Conn.Execute(SQL)

            SQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            Conn.Execute(SQL)

            ' There is no existence check in this branch. If the range holds no lines, RPT_Ledgers
            ' stays empty until the opening-only rows are added at the end.
            SQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "    " & (AllUser.Office_com) & "   "

            Conn.Execute(SQL)


            SQL = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            Conn.Execute(SQL)
            SQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(SQL)
            SQL = "update RPT_Ledgers set lck=0"

            Conn.Execute(SQL)

            SQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                    " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers " & _
                    "order by  AC_CODE,Date_work,certify ,cnt " & _
                    "  delete RPT_Ledgers where lck=0"

            Conn.Execute(SQL)

            SQL = "   delete RPT_Ledgers_Rem " & _
          "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
          "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
          "        Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem " & _
          "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
              " " & _
              "         update	 RPT_Ledgers set rem=0 where rem is null  "
            Conn.Execute(SQL)

            SQL = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "

            Conn.Execute(SQL)

            SQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SQL)

            SQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SQL)
        ElseIf OptYear.Checked = True Then

            Dim RsItem As ADODB.Recordset
            RsItem = New ADODB.Recordset
            ' The year branch has the same structure as the group branch: an existence check over
            ' the from–to range, then either the full ledger path or the opening-only path.
            SQL = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "     " & (AllUser.Office_com) & "  "
            Call LoadRs(SQL, RsItem)
            If RsItem.RecordCount > 0 Then

                ' Opening from gen_jn covers dates before dpFromDate, and Opening entries come
                ' from dpFromDate's year. Both are combined per account in RPT_Ledgers_Group.
                SQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   <  '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "  " & (AllUser.Office_com) & "   group by Ac_code "
                Conn.Execute(SQL)

                SQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(Me.dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(SQL)

                SQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SQL)

                SQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn    where Date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & (AllUser.Shr_Cat) & "     " & (AllUser.Office_com) & "  "
                Conn.Execute(SQL)

                SQL = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SQL)

                SQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SQL)

                SQL = "update RPT_Ledgers set lck=0"

                Conn.Execute(SQL)

                SQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers " & _
                "order by  AC_CODE,Date_work,certify ,cnt " & _
                "  delete RPT_Ledgers where lck=0"

                Conn.Execute(SQL)

                SQL = "   delete RPT_Ledgers_Rem " & _
                 "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
                 "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
                 "        Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem " & _
                 "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
                     " " & _
                     "         update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(SQL)
            Else

                SQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn where  date_work   < '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' " & (AllUser.Shr_Cat) & "    " & (AllUser.Office_com) & "   group by Ac_code "
                Conn.Execute(SQL)

                ' In this fallback, Opening entries from years before dpFromDate's year are summed
                ' with no user filter.
                SQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work) <'" & Format(Me.dpFromDate.Value, "yyyy") & "'   group by Acc_code"
                Conn.Execute(SQL)

                SQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SQL)

                SQL = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SQL)

                SQL = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(SQL)

                SQL = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SQL)

                SQL = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SQL)

                SQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SQL)

                SQL = "update RPT_Ledgers set lck=0"

                Conn.Execute(SQL)

                SQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers " & _
                "order by  AC_CODE,Date_work,certify ,cnt " & _
                "  delete RPT_Ledgers where lck=0"

                Conn.Execute(SQL)
                ' As in the other fallbacks, rem is set from the per-account opening after the
                ' reorder, and any leftover null becomes 0.
                SQL = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code " & _
                 " " & _
                 "         update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(SQL)
            End If

            ' Drops group accounts that already have rows, then adds zero-movement rows for the
            ' rest. After the fallback path, the insert adds nothing.
            SQL = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "

            Conn.Execute(SQL)

            SQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SQL)

            SQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SQL)

        End If

        ' These two updates cover rows inserted with only Ac_code and opening, in the fallback
        ' paths, whose debit and credit were left null. They run after every branch, so the report
        ' never receives null amounts.
        SQL = " update	 RPT_Ledgers set amt_dr=0   where amt_dr is null "
        Conn.Execute(SQL)

        SQL = " update	 RPT_Ledgers set amt_cr=0  where amt_cr is null "
        Conn.Execute(SQL)


    End Sub

End Class
