' Builds a US-dollar ledger report by filling the RPT_Ledgers work table over Conn from the
' journal table gen_jn and the Opening table. One of five radio options picks the date window.
' Each path nets per-account openings through RPT_Ledgers_insert and RPT_Ledgers_Group, copies the
' window's journal lines, re-sequences the rows and computes a running balance staged in
' RPT_Ledgers_Rem. The month, group and year options first check whether the window has any
' journal lines; if it has none, they write opening-only rows instead. Each path then adds
' accounts that have an opening but no lines and fills names from ACC_CODE, and the method ends by
' turning null amounts into zero.
Imports ADODB
Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a fixed chain of SQL statements in which each step reads what the step before left in
    ''' the work tables, so the order inside each path matters. Nothing is returned: the result is
    ''' the content of RPT_Ledgers, with opening, amt_dr, amt_cr and rem on each row. If none of the
    ''' five options is checked, the tables are only emptied, and the last two updates run on an
    ''' empty RPT_Ledgers.
    ''' </summary>
    Private Sub USD()
        Dim Dt As Integer
        Dim mn As Date
        Dim Rs As ADODB.Recordset
        Dim sql As String
        Dim Rs1 As ADODB.Recordset
        Dim sql1 As String
        Dim Rs2 As ADODB.Recordset
        Dim sql2 As String

        ' These work tables are database tables, not per-call state, so they are emptied first.
        ' Rows left from an earlier run would otherwise be summed again into the openings and
        ' balances. RPT_Ledgers_Rem is emptied later, inside each path, just before it is
        ' refilled.
        Sql = "    delete RPT_Ledgers "
        Conn.Execute(Sql)
        Sql = "    delete RPT_Ledgers_insert "
        Conn.Execute(Sql)
        Sql = "    delete RPT_Ledgers_Group "
        Conn.Execute(Sql)
        ' Date-range option: lines dated dpFromDate through dpToDate, and an opening made of every
        ' journal movement before dpFromDate plus the Opening rows of that start year.
        If OptDuring.Checked = True Then
            MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")
            mn = MdStartDate
            mn = DateAdd("d", -1, MdStartDate)
            '///// Acc_code group Open
            Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
                 " SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn" & _
                 " where   date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "
            ' First opening source: per account, USD debits minus credits of every journal line
            ' strictly before the start date. AllUser.Shr_Cat and AllUser.Office_com are pasted
            ' straight after the date test, so each must be empty or a whole extra condition
            ' beginning with AND; the same holds for every query below.
            Conn.Execute(Sql)
            Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
            " SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening  " & _
            " where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Cat & "   group by Acc_code"
            ' Second opening source: Opening rows whose year equals the start year, keyed by
            ' acc_code. An account can now have two rows in RPT_Ledgers_insert, one per source,
            ' and they are not yet netted.
            Conn.Execute(Sql)
            Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            ' Nets the two sources into one opening per account. For example, 300 from journal
            ' lines before the start plus 200 from Opening give account 101 a single group row of
            ' 500; an account found in only one source keeps that one sum.
            Conn.Execute(Sql)
            Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
                 "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn " & _
                 "   where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "  "
            ' Copies the window's journal lines in USD, with BETWEEN including both end dates.
            ' opening, rem and lck are not given here, so the updates below fill them, and Ac_nm
            ' holds the journal's own Ac_name until the ACC_CODE update.
            Conn.Execute(Sql)


            Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            ' Puts the account's netted opening on each of its lines; the running balance below
            ' starts from this value.
            Conn.Execute(Sql)
            Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            ' Accounts with no history before the start have no group row and get null here; zero
            ' keeps opening plus the sum from turning null for them.
            Conn.Execute(Sql)
            Sql = "update RPT_Ledgers set lck=0"
            ' Marks every current row as old, so the copies made next can be told apart from the
            ' originals.
            Conn.Execute(Sql)
            Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                 " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt" & _
                 "   delete RPT_Ledgers where lck=0"
            ' One batch copies all rows back in account, date, certify, cnt order with lck=1, then
            ' deletes the old lck=0 rows. cnt is not in the insert list, so the copies take new
            ' cnt values from the table. The running balance sums by cnt and relies on cnt rising
            ' in this order within each account.
            Conn.Execute(Sql)
            Sql = "   delete RPT_Ledgers_Rem    " & _
            "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " & _
            "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
            " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " & _
            "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " & _
            "   update	 RPT_Ledgers set rem=0 where rem is null  "
            ' Running balance: for each row x, rem is the account's opening plus debits minus
            ' credits of every row of the same account with cnt up to and including x.cnt. With
            ' opening 100 and lines of dr 50, then cr 30, rem is 150 and then 120. Values are
            ' staged in RPT_Ledgers_Rem, matched back on cnt, and rows left unmatched get rem 0.
            Conn.Execute(Sql)

            Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            ' Drops every group account that already has lines in RPT_Ledgers, which leaves only
            ' accounts with an opening but no movement in the window.
            Conn.Execute(Sql)
            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            ' Adds one undated row per such account, with zero amounts and rem equal to its
            ' opening, so balances that did not move still appear in the report.
            Conn.Execute(Sql)
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            ' Sets Ac_nm to ACC_CODE.Name_L wherever the code matches. Rows whose code is missing
            ' from ACC_CODE keep the journal's name, and the opening-only rows, which had no name,
            ' stay null.
            Conn.Execute(Sql)
        Else
            ' Month option: lines are the journal entries whose month and year equal those of
            ' dpMonth.
            If OptMonth.Checked = True Then
                Dt = CInt(Format(dpFromDate.Value, "MM"))
                Dt = Dt - 1
                Rs = New ADODB.RecordsetClass
                Sql = " SELECT   * from gen_jn  " & _
                    " where  month(date_work) ='" & Month(dpMonth.Value) & "'" & _
                    " and year(date_work) ='" & Year(dpMonth.Value) & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                LoadRs(Sql, Rs)
                ' The recordset is read only for its RecordCount; a month with no journal lines
                ' after the AllUser filters goes to the openings-only path below.
                If Rs.RecordCount > 0 Then
                    Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
                       " SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn" & _
                       " where  date_work   BETWEEN '" & Format(DT_date1.Value, "yyyy-MM-dd") & "'  AND '" & Format(DT_date2.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "
                    ' In this path the journal part of the opening comes from the inclusive range
                    ' DT_date1 to DT_date2, not from the dates before dpFromDate.
                    Conn.Execute(Sql)
                    Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
            " SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening  " & _
            " where   year(date_work)<'" & Format(dpFromDate.Value, "yyyy") & "'   group by Acc_code"
                    ' Opening rows here are those of years before the year of dpFromDate, and this
                    ' query carries no AllUser filter.
                    Conn.Execute(Sql)
                    Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                  " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                    Conn.Execute(Sql)
                    Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
         "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn " & _
         "   where  month(date_work) ='" & Month(dpMonth.Value) & "'" & _
                    " and year(date_work) ='" & Year(dpMonth.Value) & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   "
                    ' Month lines are matched on the month and year of dpMonth, not on dpFromDate
                    ' or dpToDate.
                    Conn.Execute(Sql)


                    Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                    Conn.Execute(Sql)
                    Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                    Conn.Execute(Sql)
                    Sql = "update RPT_Ledgers set lck=0"
                    Conn.Execute(Sql)
                    Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                         " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt" & _
                         "   delete RPT_Ledgers where lck=0"
                    ' Same re-sequencing as in the date-range path, needed by the cnt-based
                    ' running balance that follows.
                    Conn.Execute(Sql)
                    Sql = "   delete RPT_Ledgers_Rem    " & _
                    "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " & _
                    "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                    " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " & _
                    "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " & _
                    "   update	 RPT_Ledgers set rem=0 where rem is null  "
                    ' Running balance by account and cnt, computed as in the date-range path.
                    Conn.Execute(Sql)
                Else
                    '///// Acc_code group Open
                    Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
                       " SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn" & _
                       " where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.Office_com & "  group by Ac_code "
                    ' Openings-only path for a month with no lines: the opening is built as in the
                    ' date-range path, from journal lines before dpFromDate plus Opening rows of
                    ' its year.
                    Conn.Execute(Sql)

                    Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
                        " SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening  " & _
                        " where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                    Conn.Execute(Sql)
                    Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                    " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                    Conn.Execute(Sql)
                    Sql = " insert into  RPT_Ledgers (Ac_code,opening) " & _
                    "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                    ' With no lines to copy, RPT_Ledgers gets one row per account holding only
                    ' Ac_code and opening; date, amounts and rem stay empty until later steps.
                    Conn.Execute(Sql)
                    Sql = "   delete RPT_Ledgers_Rem  "
                    Conn.Execute(Sql)
                    Sql = " insert into  RPT_Ledgers_Rem (Ac_code,rem) " & _
                    "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                    ' Stages each account's opening as its balance, keyed by account, because a
                    ' single row per account has no running sum to build.
                    Conn.Execute(Sql)
                    Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                    Conn.Execute(Sql)
                    Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                    Conn.Execute(Sql)
                    Sql = "update RPT_Ledgers set lck=0"
                    Conn.Execute(Sql)
                    Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                        " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt" & _
                        "   delete RPT_Ledgers where lck=0"
                    ' These rows are re-sequenced too, so they get fresh cnt values in account
                    ' order.
                    Conn.Execute(Sql)
                    Sql = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code        " & _
                    "   update	 RPT_Ledgers set rem=0 where rem is null  "
                    ' Unlike the path with lines, rem is matched on Ac_code, so each opening row
                    ' ends with rem equal to its opening.
                    Conn.Execute(Sql)
                End If

                Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
                ' Shared tail of the month option. After the openings-only path every group
                ' account is already in RPT_Ledgers, so this delete empties the group and the
                ' insert below adds nothing. After the path with lines, it adds the accounts that
                ' had no movement.
                Conn.Execute(Sql)
                Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                    "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
                Conn.Execute(Sql)
                Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
                ' In the openings-only path this update is the only source of Ac_nm, since those
                ' rows were inserted without a name.
                Conn.Execute(Sql)
            Else
                ' Group option: the same dpFromDate to dpToDate window as the date-range option,
                ' but the Opening part is not filtered by AllUser.Shr_Cat, and an empty window
                ' falls back to opening-only rows.
                If OptGrp.Checked = True Then
                    Rs1 = New ADODB.RecordsetClass
                    Sql1 = " SELECT   * from gen_jn  " & _
            " where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                    LoadRs(Sql1, Rs1)
                    ' Any journal line in the window after the AllUser filters selects the path
                    ' with lines.
                    If Rs1.RecordCount > 0 Then
                        '///// Acc_code group Open
                        Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
                           " SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn" & _
                           " where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "    group by Ac_code "
                        Conn.Execute(Sql)
                        Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
                " SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening  " & _
                " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                        Conn.Execute(Sql)
                        Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
               " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                        Conn.Execute(Sql)
                        Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
             "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn " & _
             "   where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "  "
                        ' Lines are copied exactly as in the date-range option, with both end
                        ' dates included.
                        Conn.Execute(Sql)


                        Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                        Conn.Execute(Sql)
                        Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                        Conn.Execute(Sql)
                        Sql = "update RPT_Ledgers set lck=0"
                        Conn.Execute(Sql)
                        Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                          " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt" & _
                          "   delete RPT_Ledgers where lck=0"
                        ' Without this copy, cnt would follow the order in which rows were
                        ' inserted, and the running balance could add a later-dated line before an
                        ' earlier one.
                        Conn.Execute(Sql)

                        Sql = "   delete RPT_Ledgers_Rem    " & _
                "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " & _
                "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " & _
                "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " & _
                "   update	 RPT_Ledgers set rem=0 where rem is null  "
                        ' Running balance staged by cnt; any row whose cnt finds no staged match
                        ' ends with rem 0.
                        Conn.Execute(Sql)
                    Else
                        '///// Acc_code group Open
                        Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
                           " SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn" & _
                           " where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "   group by Ac_code "
                        ' Openings-only path for a window with no lines; the opening still counts
                        ' every journal line before dpFromDate.
                        Conn.Execute(Sql)
                        ' Like the path with lines, Opening rows of the start year only.
                        Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
                            " SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr) from Opening  " & _
                           " where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                        Conn.Execute(Sql)
                        Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                            " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                        Conn.Execute(Sql)
                        Sql = " insert into  RPT_Ledgers (Ac_code,opening) " & _
                        "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                        ' One opening row per account goes straight into RPT_Ledgers, with no date
                        ' or amounts.
                        Conn.Execute(Sql)
                        Sql = "   delete RPT_Ledgers_Rem  "
                        Conn.Execute(Sql)
                        Sql = " insert into  RPT_Ledgers_Rem (Ac_code,rem) " & _
                        "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                        ' Each account's balance is staged as its opening, keyed by account rather
                        ' than by cnt.
                        Conn.Execute(Sql)
                        Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                        Conn.Execute(Sql)
                        Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                        Conn.Execute(Sql)
                        Sql = "update RPT_Ledgers set lck=0"
                        Conn.Execute(Sql)
                        Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                            " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt" & _
                            "   delete RPT_Ledgers where lck=0"
                        Conn.Execute(Sql)
                        Sql = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code        " & _
                        "   update	 RPT_Ledgers set rem=0 where rem is null  "
                        ' Because rem is joined on Ac_code here, it equals the opening on every
                        ' row.
                        Conn.Execute(Sql)
                    End If
                    Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
                    ' Tail of the group option, with the same effect as in the month option.
                    Conn.Execute(Sql)
                    Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                        "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
                    Conn.Execute(Sql)
                    Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
                    Conn.Execute(Sql)
                Else
                    ' Six-month option, with no empty-window check. Both opening sources here use
                    ' the same inclusive dpFromDate to dpToDate window as the lines, and the
                    ' Opening table is filtered by full date rather than by year.
                    If Opt6month.Checked = True Then
                        '///// Acc_code group Open
                        Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
                           " SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr)  from  gen_jn" & _
                           " where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "  group by Ac_code "
                        Conn.Execute(Sql)
                        Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
               " SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening  " & _
               " where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  group by Acc_code"
                        ' Opening rows are selected by date inside the window and carry no AllUser
                        ' filter.
                        Conn.Execute(Sql)
                        Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                           " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                        Conn.Execute(Sql)
                        Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
                        "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn " & _
                        "   where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                        ' Lines of the window, with both ends included and both AllUser filters
                        ' applied.
                        Conn.Execute(Sql)


                        Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                        Conn.Execute(Sql)
                        Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                        Conn.Execute(Sql)
                        Sql = "update RPT_Ledgers set lck=0"
                        Conn.Execute(Sql)
                        Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                          " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt" & _
                          "   delete RPT_Ledgers where lck=0"
                        ' Re-sequence by account, date, certify and cnt before the running balance
                        ' is computed.
                        Conn.Execute(Sql)


                        Sql = "   delete RPT_Ledgers_Rem    " & _
                "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " & _
                "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " & _
                "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " & _
                "   update	 RPT_Ledgers set rem=0 where rem is null  "
                        ' Running balance from the opening plus each account's rows up to the
                        ' current cnt.
                        Conn.Execute(Sql)

                        Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
                        ' Adds back the accounts that have an opening in the window but no lines.
                        Conn.Execute(Sql)
                        Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                            "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
                        Conn.Execute(Sql)
                        Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
                        ' Account names for every row whose code exists in ACC_CODE.
                        Conn.Execute(Sql)
                    Else
                        ' Year option, shaped like the group option: it checks the dpFromDate to
                        ' dpToDate window for lines before it chooses a path.
                        If OptYear.Checked = True Then
                            Rs2 = New ADODB.RecordsetClass
                            Sql2 = " SELECT   * from gen_jn  " & _
                    " where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   "
                            LoadRs(Sql2, Rs2)
                            ' A window with at least one line uses the path with lines; otherwise
                            ' opening-only rows are written.
                            If Rs2.RecordCount > 0 Then
                                '///// Acc_code group Open
                                Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
                              " SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr) from  gen_jn" & _
                              " where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "
                                ' Journal part of the opening: every filtered line before
                                ' dpFromDate.
                                Conn.Execute(Sql)
                                Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
                                    " SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr)  from Opening  " & _
                                    " where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                                Conn.Execute(Sql)
                                Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                                    " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                                Conn.Execute(Sql)
                                Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
                                "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_USD_dr,amt_USD_cr  from  gen_jn " & _
                                "   where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                                ' Lines of the window, with both end dates included.
                                Conn.Execute(Sql)


                                Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                                Conn.Execute(Sql)
                                Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                                Conn.Execute(Sql)
                                Sql = "update RPT_Ledgers set lck=0"
                                Conn.Execute(Sql)
                                Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                                  " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt" & _
                                  "   delete RPT_Ledgers where lck=0"
                                ' The copies get new cnt values in account, date, certify order;
                                ' the old rows are removed in the same batch.
                                Conn.Execute(Sql)
                                Sql = "   delete RPT_Ledgers_Rem    " & _
                                "   insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )    " & _
                                "   select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code   " & _
                                " And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc      " & _
                                "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat        " & _
                                "   update	 RPT_Ledgers set rem=0 where rem is null  "
                                ' Each row's rem is its opening plus the net of that account's
                                ' rows up to its cnt.
                                Conn.Execute(Sql)
                            Else
                                '///// Acc_code group Open
                                Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
                                 " SELECT  Ac_code,sum(amt_USD_dr-amt_USD_cr) from  gen_jn" & _
                                 " where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.Office_com & "   group by Ac_code "
                                Conn.Execute(Sql)
                                ' Openings-only path, reading Opening for the start year, as the path
                                ' with lines does.
                                Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
                                    " SELECT  acc_code,sum(amt_USD_dr-amt_USD_cr) from Opening  " & _
                                    " where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                                Conn.Execute(Sql)
                                Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                               " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                                Conn.Execute(Sql)
                                Sql = " insert into  RPT_Ledgers (Ac_code,opening) " & _
                                "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                                ' One row per account holding only its code and opening.
                                Conn.Execute(Sql)
                                Sql = "   delete RPT_Ledgers_Rem  "
                                Conn.Execute(Sql)
                                Sql = " insert into  RPT_Ledgers_Rem (Ac_code,rem) " & _
                               "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                                ' The staged balance per account is just its opening.
                                Conn.Execute(Sql)
                                Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                                Conn.Execute(Sql)
                                Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                                Conn.Execute(Sql)
                                Sql = "update RPT_Ledgers set lck=0"
                                Conn.Execute(Sql)
                                Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                                    " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt" & _
                                    "   delete RPT_Ledgers where lck=0"
                                Conn.Execute(Sql)
                                Sql = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code        " & _
                                "   update	 RPT_Ledgers set rem=0 where rem is null  "
                                ' rem is joined on Ac_code, so it equals the opening; the null
                                ' check covers accounts with no staged row.
                                Conn.Execute(Sql)
                            End If

                            Sql = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
                            ' Tail of the year option: accounts that already have rows are removed
                            ' from the group before the rest are added.
                            Conn.Execute(Sql)
                            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                                "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
                            Conn.Execute(Sql)
                            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
                            ' Names come from ACC_CODE, which is the only name source for the
                            ' opening-only rows.
                            Conn.Execute(Sql)
                        End If
                    End If
                End If
            End If
        End If

        ' Final clean-up, run after any path or none: rows built from only Ac_code and opening
        ' carry null amounts, and these become 0 so the debit and credit columns hold numbers.
        ' Only the amount columns change here; rem stays as computed.
        Conn.Execute(" update	 RPT_Ledgers set amt_dr=0   where amt_dr is null ")
        Conn.Execute(" update	 RPT_Ledgers set amt_cr=0  where amt_cr is null ")
    End Sub


End Class
