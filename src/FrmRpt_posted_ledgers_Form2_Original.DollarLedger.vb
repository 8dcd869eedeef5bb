' Builds a US-dollar account ledger report by running a fixed chain of SQL statements over the
' shared connection Conn, leaving its result in the RPT_Ledgers table. The checked period option
' decides the date range and how each account's opening balance is gathered from gen_jn and
' Opening. Every branch stages openings in RPT_Ledgers_insert, totals them per account in
' RPT_Ledgers_Group, copies the period's journal lines into RPT_Ledgers, then fills the opening
' and running balance columns. Accounts with an opening but no lines in range get one
' zero-movement line, and account names are taken from ACC_CODE near the end.
Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns nothing; its whole output is the set of rows left in RPT_Ledgers. Inside a branch
    ''' the order of steps matters: openings must be grouped before they are copied onto ledger
    ''' lines, lines must be resequenced before running balances compare cnt, and RPT_Ledgers_Group
    ''' must still list every account until the zero-movement lines are added. If none of the five
    ''' options is checked, only the work tables are emptied and the final null clean-up runs on an
    ''' empty table.
    ''' </summary>
    Private Sub USD()
        Dim Sql As String
        ' The three work tables are emptied first so rows from an earlier run never mix into this
        ' one; RPT_Ledgers_Rem is cleared later inside each branch instead.
        Sql = "    delete RPT_Ledgers "
        Conn.Execute(Sql)
        Sql = "    delete RPT_Ledgers_insert "
        Conn.Execute(Sql)
        Sql = "    delete RPT_Ledgers_Group "
        Conn.Execute(Sql)


        Dim M As Integer
        Dim D As Date

        Dim Rsmax1 As ADODB.Recordset
        Dim Sql1 As String


        Dim Rsmax2 As ADODB.Recordset
        Dim Rsmax3 As ADODB.Recordset
        Dim Sql2 As String
        Dim Sql3 As String

        ' Date range mode: the opening is every journal line before the From date plus that year's
        ' Opening rows, and the detail is every journal line from From to To.
        If OptDuring.Checked = True Then
            ' MdStartDate is kept as dd-MM-yyyy text, while every SQL date literal in this method
            ' is written as yyyy-MM-dd.
            MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")
            D = MdStartDate
            D = DateAdd("d", -1, MdStartDate)

            ' First opening source: net USD debit minus credit of all journal lines dated before
            ' From, one row per account. Shr_Cat and Office_com are pasted right after a
            ' condition, so each must be empty or begin with its own connective such as AND.
            ' Example: debits of 500 and credits of 200 before From stage 300.
            Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where   date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "   group by Ac_code "
            Conn.Execute(Sql)

            ' Second opening source: the Opening rows for the From date's year, so one account can
            ' now have two staged rows, one from each source.
            Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & Shr_Cat & "   group by Acc_code"
            Conn.Execute(Sql)

            ' Collapses the staged rows to one opening per account, e.g. 300 from gen_jn and 1000
            ' from Opening give 1300.
            Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            Conn.Execute(Sql)


            ' Copies each journal line in the range with its USD amounts; BETWEEN includes both
            ' end dates. opening, rem and lck are left unset here and filled by the following
            ' steps.
            Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "  "
            Conn.Execute(Sql)


            ' Puts the account's opening on every ledger line; lines whose account has no staged
            ' opening stay null and are set to 0 by the next statement.
            Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            Conn.Execute(Sql)

            Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(Sql)

            ' Marks every current line as an original (lck=0) so it can be told apart from its
            ' copy in the next batch.
            Sql = "update RPT_Ledgers set lck=0"
            Conn.Execute(Sql)

            ' Re-inserts each line as a copy with lck=1 in Ac_code, Date_work, certify and cnt
            ' order, then deletes the originals in the same batch. cnt is not among the inserted
            ' columns, so the copies take it from the table; the running balance below compares
            ' cnt within an account, so it follows the order of these copies.
            Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
            Conn.Execute(Sql)

            ' Running balance: opening plus debit minus credit of every line of the same account
            ' whose cnt is up to and including its own. Example: opening 1300, then a debit of 200
            ' and a credit of 500, give 1500 and then 1000. Results are staged in RPT_Ledgers_Rem
            ' keyed by cnt, copied back, and any line still without a balance gets 0.
            Sql = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "
            Conn.Execute(Sql)

            ' Removes from RPT_Ledgers_Group every account that already has ledger lines, leaving
            ' only accounts with an opening but no movement in the range.
            Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(Sql)

            ' Adds one line per remaining account with zero debit and credit and a balance equal
            ' to its opening; Date_work and certify stay null on these lines.
            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(Sql)

            ' Overwrites the name copied from gen_jn, and fills it on the opening-only lines, with
            ' Name_L from ACC_CODE; lines whose account has no ACC_CODE row keep what they had.
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql)

        ElseIf OptMonth.Checked = True Then
            M = CInt(Format(dpFromDate.Value, "MM"))
            M = M - 1

            ' Month mode reports the calendar month picked in dpMonth. This probe only asks
            ' whether that month has any journal lines within the Shr_Cat and Office_com scope,
            ' which chooses between a full ledger and an opening-only listing.
            Rsmax1 = New ADODB.Recordset
            Sql1 = " SELECT   * from gen_jn   where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & Shr_Cat & "   " & Office_com & "  "
            LoadRs(Sql1, Rsmax1)

            If Rsmax1.RecordCount > 0 Then


                ' With lines present, the gen_jn part of the opening is summed over DT_date1 to
                ' DT_date2, and the Opening part covers every year before dpFromDate's year;
                ' neither depends on dpMonth.
                Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(DT_date1.Value, "yyyy-MM-dd") & "'  AND '" & Format(DT_date2.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "   group by Ac_code "
                Conn.Execute(Sql)

                Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)<'" & Format(dpFromDate.Value, "yyyy") & "'   group by Acc_code"
                Conn.Execute(Sql)


                Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(Sql)


                ' Detail lines are matched on the month and year numbers of dpMonth, so the whole
                ' month is included whatever day is picked.
                Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & Shr_Cat & "   " & Office_com & "   "
                Conn.Execute(Sql)


                Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(Sql)

                Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(Sql)

                Sql = "update RPT_Ledgers set lck=0"
                Conn.Execute(Sql)

                ' Same resequencing as in date range mode, needed here because the running balance
                ' again compares cnt.
                Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(Sql)

                ' Running balance per line, computed the same way as in date range mode.
                Sql = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(Sql)

            Else
                '   insert into opening of this year
                Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "     " & Office_com & "  group by Ac_code "
                ' With no journal lines in the month, only openings are built: journal lines
                ' before dpFromDate plus Opening rows for dpFromDate's year.
                Conn.Execute(Sql)

                Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(Sql)

                Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(Sql)

                ' Each account with an opening becomes a single ledger line with no date and null
                ' amounts; the amounts are set to 0 at the end of the method.
                Sql = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(Sql)

                Sql = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(Sql)

                ' RPT_Ledgers_Rem is keyed by account rather than cnt here, since the group table
                ' holds one row per account and each such line's balance is just its opening.
                Sql = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(Sql)

                ' The opening is already on these lines; this update writes the same group values
                ' again.
                Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(Sql)

                Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(Sql)

                Sql = "update RPT_Ledgers set lck=0"
                Conn.Execute(Sql)

                ' The copies are inserted with rem 0, so the balance is put back from
                ' RPT_Ledgers_Rem by account in the next batch.
                Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(Sql)

                Sql = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(Sql)
            End If

            ' In the no-lines case every group account already has a line, so this delete empties
            ' the group table and the next insert adds nothing; with lines present it leaves only
            ' accounts without movement.
            Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(Sql)

            ' Zero-movement lines for accounts that have an opening but no journal lines in the
            ' month.
            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(Sql)

            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql)

        ElseIf OptGrp.Checked = True Then

            ' Group mode uses the From–To range but first probes whether that range has any
            ' journal lines in scope.
            Rsmax2 = New ADODB.Recordset
            Sql2 = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   " & Shr_Cat & "   " & Office_com & "  "
            LoadRs(Sql2, Rsmax2)

            If Rsmax2.RecordCount > 0 Then


                ' Opening from journal lines before From; the Opening rows below are taken for the
                ' From date's year.
                Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "    group by Ac_code "
                Conn.Execute(Sql)

                Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(Sql)

                Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(Sql)


                ' Detail lines for the inclusive From–To range, copied with their USD amounts.
                Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "  "
                Conn.Execute(Sql)


                Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(Sql)

                Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(Sql)

                Sql = "update RPT_Ledgers set lck=0"
                Conn.Execute(Sql)

                ' Resequence so cnt follows account, date and certify order before balances are
                ' computed.
                Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(Sql)

                ' Running balance per line from opening plus cumulative debit minus credit by cnt.
                Sql = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(Sql)

            Else
                ' No lines in range: the opening is built from journal lines before From and,
                ' here, Opening rows from every year before the From date's year.
                Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "   group by Ac_code "
                Conn.Execute(Sql)

                Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr) from Opening   where   year(date_work)<'" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(Sql)

                Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(Sql)

                ' One line per account with only its opening; amounts are zeroed at the end.
                Sql = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(Sql)

                Sql = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(Sql)

                ' Balance per account equals its opening, staged by account for the update after
                ' resequencing.
                Sql = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(Sql)

                Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(Sql)

                Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(Sql)

                Sql = "update RPT_Ledgers set lck=0"
                Conn.Execute(Sql)

                Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(Sql)

                ' Restores each line's balance from its account's staged opening after the copies
                ' reset it to 0.
                Sql = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(Sql)

            End If

            ' Keeps in the group table only accounts that have no line yet; after the no-lines
            ' path this leaves it empty.
            Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(Sql)

            ' Adds zero-movement lines carrying opening as both opening and balance.
            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(Sql)

            ' Account names are refreshed from ACC_CODE for every line.
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql)

        ElseIf Opt6month.Checked = True Then

            ' Six-month mode does not probe for lines first, and both opening sources here are
            ' taken from rows dated inside the From–To range itself rather than before it.
            Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "  group by Ac_code "
            Conn.Execute(Sql)

            ' The Opening rows here are selected by the same date range, not by year.
            Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  group by Acc_code"
            Conn.Execute(Sql)

            Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            Conn.Execute(Sql)

            ' Detail lines for the inclusive From–To range.
            Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "  "
            Conn.Execute(Sql)

            Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            Conn.Execute(Sql)

            Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(Sql)

            Sql = "update RPT_Ledgers set lck=0"
            Conn.Execute(Sql)

            ' Resequence so cnt follows account, date and certify order.
            Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
            Conn.Execute(Sql)

            ' Running balance per line, staged by cnt and copied back.
            Sql = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "
            Conn.Execute(Sql)

            ' Leaves only accounts without detail lines for the zero-movement insert below.
            Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(Sql)

            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(Sql)

            ' Names from ACC_CODE replace the copied ones.
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql)

        ElseIf OptYear.Checked = True Then

            ' Year mode probes the From–To range for journal lines in scope before choosing the
            ' full or opening-only path.
            Rsmax3 = New ADODB.Recordset
            Sql3 = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "   "
            LoadRs(Sql3, Rsmax3)

            If Rsmax3.RecordCount > 0 Then

                ' Opening from journal lines before From, combined below with Opening rows for the
                ' From date's year.
                Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr) from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "   group by Ac_code "
                Conn.Execute(Sql)

                Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(Sql)

                Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(Sql)


                ' Detail lines for the inclusive From–To range.
                Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn    where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "   " & Office_com & "  "
                Conn.Execute(Sql)


                Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(Sql)

                Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(Sql)

                Sql = "update RPT_Ledgers set lck=0"
                Conn.Execute(Sql)

                ' Resequence before computing balances, since the balance sums by cnt.
                Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(Sql)

                ' Running balance per line; lines without a match end with 0.
                Sql = "   delete RPT_Ledgers_Rem       insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )       select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc         Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(Sql)

            Else
                ' No lines in range: opening from journal lines before From and Opening rows from
                ' years before the From date's year.
                Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr) from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Cat & "    " & Office_com & "   group by Ac_code "
                Conn.Execute(Sql)

                Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr) from Opening   where   year(date_work)<'" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(Sql)

                Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(Sql)

                ' One opening-only line per account.
                Sql = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(Sql)

                Sql = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(Sql)

                ' Balances staged by account, equal to each account's opening.
                Sql = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(Sql)

                Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(Sql)

                Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(Sql)

                Sql = "update RPT_Ledgers set lck=0"
                Conn.Execute(Sql)

                Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck)  select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt   delete RPT_Ledgers where lck=0"
                Conn.Execute(Sql)

                ' Balance restored by account after the copies reset it.
                Sql = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code           update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(Sql)

            End If
            ' Accounts that already have lines are dropped so none gets a second, zero-movement
            ' line.
            Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(Sql)

            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(Sql)

            ' Account names from ACC_CODE.
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql)

        End If

        ' Lines built from the group table with only Ac_code and opening leave the amounts null,
        ' so they are set to 0 here for every mode.
        Sql = " update	 RPT_Ledgers set amt_dr=0   where amt_dr is null "
        Conn.Execute(Sql)

        ' Same treatment for credits, so the report never sums or shows a null amount.
        Sql = " update	 RPT_Ledgers set amt_cr=0  where amt_cr is null "
        Conn.Execute(Sql)

    End Sub
End Class
