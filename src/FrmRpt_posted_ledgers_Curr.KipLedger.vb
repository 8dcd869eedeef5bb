' Builds the RPT_Ledgers report table as a per-account ledger for the period picked by one of five
' option buttons. Nearly all the work is done by SQL statements run on Conn against gen_jn,
' Opening and ACC_CODE. Each option runs the same pipeline: prior balances from gen_jn and Opening
' are staged in RPT_Ledgers_insert, summed per account into RPT_Ledgers_Group, and stamped on the
' period's lines as opening. A running balance is then written to rem through RPT_Ledgers_Rem, and
' accounts with a balance but no lines are appended last. The month, group and year options first
' load gen_jn through MDConnection.LoadRs to test for lines in the period; if there are none, they
' build one opening-only row per account instead.
Imports ADODB
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the report tables on each call and returns nothing; the result is left in
    ''' RPT_Ledgers. It holds one row per journal line, plus one row for each account that has only
    ''' an opening balance. Each step reads the table the step before it filled, so the statements
    ''' must keep their order.
    ''' </summary>
    Private Sub LAK()
   
        Dim SSQL As String
        Dim CNT As Integer
        Dim MOBJRSMAX As Date
        Dim MOBJRS As Recordset
        Dim MOBJRS_RM As Recordset
        Dim MOBJRS_GOUP As Recordset
        Dim SSQL_RM As String
        Dim SSQL_GP As String

        ' Empties the three work tables first so rows from an earlier run cannot mix into this
        ' one. RPT_Ledgers_Rem is cleared later, only inside the branches that use it.
        SSQL = "    delete RPT_Ledgers "
        Conn.Execute(SSQL)
        SSQL = "    delete RPT_Ledgers_insert "
        Conn.Execute(SSQL)
        SSQL = "    delete RPT_Ledgers_Group "
        Conn.Execute(SSQL)


        ' Only the first checked option in this chain is built. If none is checked, the tables
        ' stay empty and only the two null-to-zero updates at the end run.
        If OptDuring.Checked = True Then

            MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")
            MOBJRSMAX = MdStartDate
            MOBJRSMAX = DateAdd("d", -1, MdStartDate)
            ' Prior balance, part one: net debit minus credit per account over every gen_jn line
            ' dated strictly before the from-date. AllUser.Shr_Cat and AllUser.Office_com are
            ' pasted straight after the where conditions, so each must be text that can continue
            ' that where clause.
            SSQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  " & _
                   "from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                    AllUser.Shr_Cat & "     " & AllUser.Office_com & "  group by Ac_code "
            Conn.Execute(SSQL)

            ' Prior balance, part two: Opening rows dated in the from-date's year, added as
            ' separate rows. An account can therefore have two rows in RPT_Ledgers_insert, one
            ' from each source.
            SSQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
            Conn.Execute(SSQL)

            ' Collapses both sources to one opening per account. For example, 500 from gen_jn plus
            ' 200 from Opening for the same Ac_code gives one row with 700.
            SSQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                   "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            Conn.Execute(SSQL)


            ' Copies the period's journal lines, both ends of the range inclusive. Opening, rem
            ' and lck are filled by later steps, and Ac_nm is overwritten from ACC_CODE at the
            ' end.
            SSQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
                 "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn " & _
                  "   where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                    AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
            Conn.Execute(SSQL)

            ' Stamps the account's opening on each of its lines. Lines of an account with no
            ' earlier balance match no group row and stay null until the next statement.
            SSQL = " update RPT_Ledgers" & _
            " set opening = RPT_Ledgers_Group.opening" & _
            " from RPT_Ledgers_Group" & _
            " where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            Conn.Execute(SSQL)

            ' Without this, opening plus the running sum below would be null for accounts with no
            ' prior balance.
            SSQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(SSQL)

            ' Marks every current row as old (lck=0) so the copies inserted next, tagged lck=1,
            ' can be told apart and the originals deleted.
            SSQL = "update RPT_Ledgers set lck=0"
            Conn.Execute(SSQL)
            ' Re-inserts the rows sorted by account, date, certify and old cnt, then deletes the
            ' originals in the same batch. cnt is not supplied, so each copy takes the value the
            ' table assigns. The running balance below adds rows in cnt order, which is why this
            ' step must come before it.
            SSQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                    " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1" & _
                    " from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                    "  delete RPT_Ledgers where lck=0"
            Conn.Execute(SSQL)


            '  update rPt_ledgers rem
            SSQL = "   delete RPT_Ledgers_Rem " & _
                      "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
                      "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem" & _
                      " from RPT_Ledgers as x  order by  cnt Asc " & _
                      "        Update RPT_Ledgers" & _
                      " set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem" & _
                      " from RPT_Ledgers , RPT_Ledgers_Rem" & _
                      " where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
                     "          update	 RPT_Ledgers set rem=0 where rem is null  "
            ' Running balance per line: rem is the account's opening plus the sum of amt_dr minus
            ' amt_cr over that account's rows with cnt up to and including this one. The values
            ' are staged in RPT_Ledgers_Rem and written back by matching cnt. Example: opening
            ' 100, then a debit of 50 and a later credit of 30, gives rem 150 and 120. Rows that
            ' get no value are set to 0.
            Conn.Execute(SSQL)

            ' Removes group rows for every account that already has lines. This leaves only
            ' accounts with a prior balance but no activity in the period.
            SSQL = " delete  RPT_Ledgers_Group " & _
                    " from RPT_Ledgers_Group as a ,RPT_Ledgers as b" & _
                    " where a.ac_code =b.Ac_code "
            Conn.Execute(SSQL)
            ' Adds one row per such account with zero debit and credit and rem equal to its
            ' opening, so accounts without movement still appear in the report.
            SSQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                  "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SSQL)

            ' Sets the display name from ACC_CODE.Name_L for every row whose Ac_code is found
            ' there. Rows with unknown codes keep their Ac_nm, which is null for the appended
            ' balance-only rows.
            SSQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L" & _
                    " from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SSQL)
        ElseIf OptMonth.Checked = True Then
            CNT = Format(dpFromDate.Value, "MM")
            CNT = CNT - 1
            ' Monthly option: LoadRs fills MOBJRS with the filtered gen_jn lines of dpMonth's
            ' month and year, and only its RecordCount is read to choose the branch.
            MOBJRS = New Recordset
            SSQL = " SELECT   * from gen_jn   where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & _
                      AllUser.Shr_Cat & "     " & AllUser.Office_com & "  "
            MDConnection.LoadRs(SSQL, MOBJRS)
            If MOBJRS.RecordCount > 0 Then
                ' Here the gen_jn part of the opening is bounded by DT_date1 and DT_date2, both
                ' inclusive, rather than by dpFromDate.
                SSQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  " & _
                       "from  gen_jn where  date_work   BETWEEN '" & Format(DT_date1.Value, "yyyy-MM-dd") & "'  AND '" & Format(DT_date2.Value, "yyyy-MM-dd") & "'   " & _
                        AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "
                Conn.Execute(SSQL)

                ' The Opening part takes every year before dpFromDate's year, compared as text,
                ' where the other options take that single year.
                SSQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)<'" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(SSQL)

                SSQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                       "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SSQL)

                ' The month's lines are chosen by dpMonth alone, independent of dpFromDate and
                ' dpToDate.
                SSQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
                     "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn " & _
                      "   where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & _
                        AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                Conn.Execute(SSQL)

                SSQL = " update RPT_Ledgers" & _
                " set opening = RPT_Ledgers_Group.opening" & _
                " from RPT_Ledgers_Group" & _
                " where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SSQL)

                SSQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SSQL)

                SSQL = "update RPT_Ledgers set lck=0"
                Conn.Execute(SSQL)
                ' Same reorder as in the date-range option; it must run before the running balance
                ' that follows.
                SSQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                        " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1" & _
                        " from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                        "  delete RPT_Ledgers where lck=0"
                Conn.Execute(SSQL)


                '  update rPt_ledgers rem
                SSQL = "   delete RPT_Ledgers_Rem " & _
                          "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
                          "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem" & _
                          " from RPT_Ledgers as x  order by  cnt Asc " & _
                          "        Update RPT_Ledgers" & _
                          " set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem" & _
                          " from RPT_Ledgers , RPT_Ledgers_Rem" & _
                          " where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
                         "          update	 RPT_Ledgers set rem=0 where rem is null  "
                ' Same cnt-keyed running balance as in the date-range option.
                Conn.Execute(SSQL)

            Else

                ' No lines in the month: the opening falls back to gen_jn before dpFromDate, plus
                ' Opening rows for dpFromDate's year.
                SSQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  " & _
                       "from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.Shr_Cat & "   " & AllUser.Office_com & "   group by Ac_code "
                Conn.Execute(SSQL)

                SSQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  " & _
                       "from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(SSQL)

                SSQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                       "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SSQL)


                ' One row per account carrying only its opening. Date_work and the amounts stay
                ' null here, and the amounts become 0 in the last two statements of the method.
                SSQL = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SSQL)
                '  update rPt_ledgers rem
                SSQL = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(SSQL)

                ' The staged balance is keyed by Ac_code only, since each account has one row and
                ' its balance equals its opening; cnt_Mat is not filled.
                SSQL = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SSQL)

                SSQL = " update RPT_Ledgers" & _
                " set opening = RPT_Ledgers_Group.opening" & _
                " from RPT_Ledgers_Group" & _
                " where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SSQL)

                SSQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SSQL)

                SSQL = "update RPT_Ledgers set lck=0"
                Conn.Execute(SSQL)
                SSQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                        " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1" & _
                        " from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                        "  delete RPT_Ledgers where lck=0"
                Conn.Execute(SSQL)

                ' update rPt_ledgers rem
                SSQL = "  " & _
                        " Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from" & _
                    "   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code " & _
                          "          update	 RPT_Ledgers set rem=0 where rem is null  "
                ' Matches on Ac_code instead of cnt, so rem becomes the opening; for example, an
                ' account with opening 250 shows rem 250.
                Conn.Execute(SSQL)

            End If


            ' In the no-lines branch every group account already has a row, so this removes all
            ' group rows and the insert below adds nothing. After the branch with lines, only
            ' accounts without activity remain.
            SSQL = " delete  RPT_Ledgers_Group " & _
                   " from RPT_Ledgers_Group as a ,RPT_Ledgers as b" & _
                   " where a.ac_code =b.Ac_code "
            Conn.Execute(SSQL)

            SSQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                 "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SSQL)

            SSQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L" & _
                   " from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SSQL)


        ElseIf OptGrp.Checked = True Then

            ' Group option: the full ledger is built only when gen_jn has filtered lines between
            ' dpFromDate and dpToDate inclusive.
            MOBJRS_GOUP = New Recordset
            SSQL_GP = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                      AllUser.Shr_Cat & "     " & AllUser.Office_com & "   "
            MDConnection.LoadRs(SSQL_GP, MOBJRS_GOUP)
            If MOBJRS_GOUP.RecordCount > 0 Then
                ' From here on, the opening and line steps match the date-range option, including
                ' the gen_jn cut-off strictly before dpFromDate.
                SSQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  " & _
                       "from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.Shr_Cat & "    " & AllUser.Office_com & "   group by Ac_code "
                Conn.Execute(SSQL)

                SSQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(SSQL)

                SSQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                       "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SSQL)

                SSQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
                     "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn " & _
                      "   where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.Shr_Cat & "   " & AllUser.Office_com & "  "
                Conn.Execute(SSQL)

                SSQL = " update RPT_Ledgers" & _
                " set opening = RPT_Ledgers_Group.opening" & _
                " from RPT_Ledgers_Group" & _
                " where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SSQL)

                SSQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SSQL)

                SSQL = "update RPT_Ledgers set lck=0"
                Conn.Execute(SSQL)
                SSQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                        " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1" & _
                        " from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                        "  delete RPT_Ledgers where lck=0"
                Conn.Execute(SSQL)


                '  update rPt_ledgers rem
                SSQL = "   delete RPT_Ledgers_Rem " & _
                          "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
                          "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem" & _
                          " from RPT_Ledgers as x  order by  cnt Asc " & _
                          "        Update RPT_Ledgers" & _
                          " set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem" & _
                          " from RPT_Ledgers , RPT_Ledgers_Rem" & _
                          " where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
                         "          update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(SSQL)

            Else

                ' No lines in the range: opening-only rows are built as in the monthly fallback.
                SSQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  " & _
                       "from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.Shr_Cat & "     " & AllUser.Office_com & "   group by Ac_code "
                Conn.Execute(SSQL)

                ' This Opening query takes the start year and also applies AllUser.Shr_Cat.
                SSQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  " & _
                       "from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & _
                        AllUser.Shr_Cat & "  group by Acc_code"
                Conn.Execute(SSQL)

                SSQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                       "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SSQL)


                SSQL = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SSQL)
                '  update rPt_ledgers rem
                SSQL = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(SSQL)

                SSQL = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SSQL)

                SSQL = " update RPT_Ledgers" & _
                " set opening = RPT_Ledgers_Group.opening" & _
                " from RPT_Ledgers_Group" & _
                " where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SSQL)

                SSQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SSQL)

                SSQL = "update RPT_Ledgers set lck=0"
                Conn.Execute(SSQL)
                SSQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                        " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1" & _
                        " from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                        "  delete RPT_Ledgers where lck=0"
                Conn.Execute(SSQL)

                ' Each account's single row gets rem equal to its opening by matching on Ac_code.
                SSQL = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from" & _
                  "   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code " & _
                        "          update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(SSQL)

            End If
            SSQL = " delete  RPT_Ledgers_Group " & _
                   " from RPT_Ledgers_Group as a ,RPT_Ledgers as b" & _
                   " where a.ac_code =b.Ac_code "
            Conn.Execute(SSQL)

            SSQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                 "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SSQL)

            SSQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L" & _
                   " from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SSQL)


        ElseIf Opt6month.Checked = True Then

            ' Six-month option: unlike the others, the gen_jn part of the opening sums lines dated
            ' inside dpFromDate to dpToDate rather than before it. This option also runs with no
            ' check for existing lines.
            SSQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  " & _
                   "from  gen_jn where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                    AllUser.Shr_Cat & "    " & AllUser.Office_com & "  group by Ac_code "
            Conn.Execute(SSQL)

            ' Opening rows are taken by their full date within the same range and filtered by
            ' AllUser.Shr_Cat but not by Office_com.
            SSQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  " & _
                   "from Opening   where  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   " & _
                    AllUser.Shr_Cat & "     group by Acc_code"
            Conn.Execute(SSQL)

            SSQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                   "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
            Conn.Execute(SSQL)

            ' The same date range supplies the detail lines that the running balance adds to the
            ' opening.
            SSQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
                 "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn " & _
                  "   where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                    AllUser.Shr_Cat & "    " & AllUser.Office_com & "   "
            Conn.Execute(SSQL)

            SSQL = " update RPT_Ledgers" & _
            " set opening = RPT_Ledgers_Group.opening" & _
            " from RPT_Ledgers_Group" & _
            " where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
            Conn.Execute(SSQL)

            SSQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(SSQL)

            SSQL = "update RPT_Ledgers set lck=0"
            Conn.Execute(SSQL)
            SSQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                    " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1" & _
                    " from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                    "  delete RPT_Ledgers where lck=0"
            Conn.Execute(SSQL)


            '  update rPt_ledgers rem
            SSQL = "   delete RPT_Ledgers_Rem " & _
                      "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
                      "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem" & _
                      " from RPT_Ledgers as x  order by  cnt Asc " & _
                      "        Update RPT_Ledgers" & _
                      " set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem" & _
                      " from RPT_Ledgers , RPT_Ledgers_Rem" & _
                      " where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
                     "          update	 RPT_Ledgers set rem=0 where rem is null  "
            Conn.Execute(SSQL)

            SSQL = " delete  RPT_Ledgers_Group " & _
                    " from RPT_Ledgers_Group as a ,RPT_Ledgers as b" & _
                    " where a.ac_code =b.Ac_code "
            Conn.Execute(SSQL)
            SSQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                  "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SSQL)

            SSQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L" & _
                   " from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SSQL)


        ElseIf OptYear.Checked = True Then

            ' Year option: same structure as the group option, testing gen_jn for filtered lines
            ' between dpFromDate and dpToDate.
            MOBJRS_RM = New Recordset
            SSQL_RM = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                      AllUser.Shr_Cat & "     " & AllUser.Office_com & "  "
            MDConnection.LoadRs(SSQL_RM, MOBJRS_RM)
            If MOBJRS_RM.RecordCount > 0 Then
                SSQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  " & _
                       "from  gen_jn where  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.Shr_Cat & "  " & AllUser.Office_com & "   group by Ac_code "
                Conn.Execute(SSQL)

                ' Opening rows here are filtered by year only, with neither AllUser condition
                ' applied.
                SSQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  group by Acc_code"
                Conn.Execute(SSQL)

                SSQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                       "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SSQL)

                SSQL = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)  " & _
                     "    SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn " & _
                      "   where Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & _
                        AllUser.Shr_Cat & "     " & AllUser.Office_com & "  "
                Conn.Execute(SSQL)

                SSQL = " update RPT_Ledgers" & _
                " set opening = RPT_Ledgers_Group.opening" & _
                " from RPT_Ledgers_Group" & _
                " where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SSQL)

                SSQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SSQL)

                SSQL = "update RPT_Ledgers set lck=0"
                Conn.Execute(SSQL)
                SSQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                        " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1" & _
                        " from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                        "  delete RPT_Ledgers where lck=0"
                Conn.Execute(SSQL)


                '  update rPt_ledgers rem
                SSQL = "   delete RPT_Ledgers_Rem " & _
                          "      insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
                          "      select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem" & _
                          " from RPT_Ledgers as x  order by  cnt Asc " & _
                          "        Update RPT_Ledgers" & _
                          " set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem" & _
                          " from RPT_Ledgers , RPT_Ledgers_Rem" & _
                          " where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat " & _
                         "          update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(SSQL)

            Else

                ' No lines in the range: one opening-only row per account, with rem set to the
                ' opening further down.
                SSQL = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   SELECT  Ac_code,sum(amt_dr-amt_cr)  " & _
                       "from  gen_jn where  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                        AllUser.Shr_Cat & "    " & AllUser.Office_com & "   group by Ac_code "
                Conn.Execute(SSQL)

                ' Opening rows here come from dpFromDate's year, as on the path with lines.
                SSQL = " insert into   RPT_Ledgers_insert (ac_code,opening)   SELECT  acc_code,sum(amt_dr-amt_cr)  from Opening   where   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   group by Acc_code"
                Conn.Execute(SSQL)

                SSQL = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
                       "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "
                Conn.Execute(SSQL)


                SSQL = " insert into  RPT_Ledgers (Ac_code,opening)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SSQL)
                '  update rPt_ledgers rem
                SSQL = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(SSQL)

                SSQL = " insert into  RPT_Ledgers_Rem (Ac_code,rem)     SELECT   ac_code,opening  from  RPT_Ledgers_Group    "
                Conn.Execute(SSQL)

                SSQL = " update RPT_Ledgers" & _
                " set opening = RPT_Ledgers_Group.opening" & _
                " from RPT_Ledgers_Group" & _
                " where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "
                Conn.Execute(SSQL)

                SSQL = "  update	 RPT_Ledgers set opening=0 where opening is null  "
                Conn.Execute(SSQL)

                SSQL = "update RPT_Ledgers set lck=0"
                Conn.Execute(SSQL)
                SSQL = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                        " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1" & _
                        " from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                        "  delete RPT_Ledgers where lck=0"
                Conn.Execute(SSQL)

                ' update rPt_ledgers rem
                SSQL = "  " & _
                        " Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from" & _
                        "   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code " & _
                          "          update	 RPT_Ledgers set rem=0 where rem is null  "
                Conn.Execute(SSQL)

            End If
            SSQL = " delete  RPT_Ledgers_Group " & _
                   " from RPT_Ledgers_Group as a ,RPT_Ledgers as b" & _
                   " where a.ac_code =b.Ac_code "
            Conn.Execute(SSQL)

            SSQL = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)  " & _
                 "    SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(SSQL)

            SSQL = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L" & _
                   " from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(SSQL)


        End If

        ' Runs after every option. Amounts left null, as on opening-only rows, become 0 for the
        ' report. This comes after rem is written, so it changes no balance already stored.
        Conn.Execute(" update	 RPT_Ledgers set amt_dr=0   where amt_dr is null ")
        Conn.Execute(" update	 RPT_Ledgers set amt_cr=0  where amt_cr is null ")
       
    End Sub
End Class
