' Rebuilds a set of ledger report tables from general journal rows (gen_jn) and carried-forward
' balances (Opening), with the date range chosen by whichever option button is checked. Each
' branch follows one pipeline: sum an opening per account into RPT_Ledgers_insert, collapse it per
' account into RPT_Ledgers_Group, copy the period's journal lines into RPT_Ledgers, stamp each
' line with its account's opening, re-insert the lines in account and date order, then compute a
' running balance through RPT_Ledgers_Rem. Accounts that have an opening but no lines are then
' added as balance-only rows, and names are filled from ACC_CODE. The AllUser fragments are pasted
' into each WHERE clause, so each must read as a continuation of that clause. The statements are
' order-dependent, because each one reads what the previous one wrote.
Imports ADODB
Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs all of its work as SQL statements on Conn and returns nothing. The report tables are
    ''' left filled for whatever reads them afterwards. If no option button is checked, only the
    ''' three clears and the final null fixes run.
    ''' </summary>
    Private Sub LAK()

        Dim kk As Integer
        Dim mDatework As Date
        Dim sql_ledger As String
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset, S_date As String
        Dim rs2 As ADODB.Recordset
        ' Clears the three working tables first, so no row from an earlier run leaks into the
        ' opening sums or the detail lines. RPT_Ledgers_Rem is not cleared here; each branch
        ' clears it just before refilling it.
        sql_ledger = "    delete RPT_Ledgers "
        Conn.Execute(sql_ledger)
        sql_ledger = "    delete RPT_Ledgers_insert "
        Conn.Execute(sql_ledger)
        sql_ledger = "    delete RPT_Ledgers_Group "
        Conn.Execute(sql_ledger)

        ' Period branch: the detail lines come from the From–To date range.
        If OptDuring.Checked = True Then

            ' MdStartDate is declared outside this method; here it gets the From date with the
            ' time part removed by the round trip through text.
            MdStartDate = CDate(Format(dpFromDate.Value, "dd-MM-yyyy"))
            mDatework = MdStartDate
            mDatework = DateAdd("d", -1, MdStartDate)
            ' Opening part one is the net debit minus credit per account, taken from journal lines
            ' dated before the From date but in the same calendar year. Only offices whose
            ' AP_Office.ck is '1' are counted. For example, a From date of 15 March gives the
            ' lines from 1 January to 14 March.
            sql_ledger = "  insert into   RPT_Ledgers_insert (Ac_code,opening) " & _
                  "  SELECT  Ac_code,sum(amt_dr-amt_cr)   from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                     "    where AP_Office.ck ='1'  and  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & "     " & AllUser.S_code & "  group by Ac_code "

            Conn.Execute(sql_ledger)
            ' Opening part two is the carried-forward amount from the Opening table for the From
            ' date's year. Both parts land in RPT_Ledgers_insert, so an account can have two rows
            ' there at this point.
            sql_ledger = " insert into   RPT_Ledgers_insert (ac_code,opening) " & _
                  "  SELECT  acc_code,sum(amt_dr-amt_cr)  from  Opening   " & _
                 "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'    " & AllUser.Open_code & "   group by Acc_code"

            Conn.Execute(sql_ledger)
            ' Sums the two opening parts into one row per account. For example, a carry-forward of
            ' 1000 plus a year-to-date movement of -200 gives an opening of 800.
            sql_ledger = "  insert into   RPT_Ledgers_Group (ac_code,opening) " & _
                         " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

            Conn.Execute(sql_ledger)
            ' Copies each journal line in the inclusive From–To range, with the same office and
            ' user filters, into RPT_Ledgers. The opening is still null on these rows at this
            ' point.
            sql_ledger = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr) " & _
                 "     SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                "    where AP_Office.ck ='1'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  "

            Conn.Execute(sql_ledger)

            ' Gives every detail line its account's opening; this uses SQL Server's UPDATE … FROM
            ' join form.
            sql_ledger = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "

            Conn.Execute(sql_ledger)

            ' Lines whose account had no opening row keep a null opening; setting it to 0 keeps
            ' the running balance below from becoming null.
            sql_ledger = "  update	 RPT_Ledgers set opening=0 where opening is null  "

            Conn.Execute(sql_ledger)



            ''''''
            sql_ledger = "update RPT_Ledgers set lck=0"
            ' Marks every current row with lck 0, so the re-inserted copies (lck 1) can be told
            ' apart from the originals.
            Conn.Execute(sql_ledger)
            ' One batch copies all rows back in account, date, voucher and cnt order, then deletes
            ' the originals. The running balance below orders rows by cnt inside each account.
            ' This re-insert is what makes cnt follow account and date order, provided the table
            ' assigns cnt on insert.
            sql_ledger = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                          " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                          "  delete RPT_Ledgers where lck=0"
            Conn.Execute(sql_ledger)

            ' Rebuilds RPT_Ledgers_Rem in one batch. For each line, rem is the opening plus the
            ' debit minus credit of every line in the same account whose cnt is at most its own.
            ' Example: opening 100, then a debit of 50 and a credit of 30, give rem 150 and then
            ' 120. The rem values are copied back by matching cnt to cnt_Mat, and any rem still
            ' null becomes 0.
            sql_ledger = "   delete RPT_Ledgers_Rem       " & _
"insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
"      select Ac_Code , cnt," & _
                            "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers " & _
                             " where Ac_Code = x.ac_code  " & _
                            "  And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
             "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                    "         update	 RPT_Ledgers set rem=0 where rem is null  "

            Conn.Execute(sql_ledger)

            ' Removes from RPT_Ledgers_Group every account that already has lines in the report.
            ' What remains are the accounts with an opening but no movement in the period.
            sql_ledger = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(sql_ledger)

            ' Adds one balance-only row for each remaining account. Debit and credit are 0 and rem
            ' equals the opening, so these accounts still show their balance.
            sql_ledger = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem) " & _
                "     SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(sql_ledger)
            ' Fills the account name from ACC_CODE.Name_L for every row, including the
            ' balance-only rows, which had no name.
            sql_ledger = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(sql_ledger)

        ElseIf OptMonth.Checked = True Then
            kk = CInt(Format(dpFromDate.Value, "MM"))
            kk = kk - 1
            ' Month branch: a probe query first checks whether gen_jn has any lines in the month
            ' and year of dpMonth. It applies the user filters but not the AP_Office join.
            rs = New ADODB.Recordset
            S_date = " SELECT   * from gen_jn   where  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & AllUser.Shr_Cat & "     " & AllUser.S_code & "  "
            Call LoadRs(S_date, rs)
            ' With lines present, this follows the period pipeline. The opening is still measured
            ' up to the From date, but the detail lines are taken from dpMonth's month.
            If rs.RecordCount > 0 Then 'มีข้อมูล 
                sql_ledger = "  insert into   RPT_Ledgers_insert (Ac_code,opening) " & _
                      "  SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                         "    where AP_Office.ck ='1'  and   date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  AND   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & "   " & AllUser.S_code & "   group by Ac_code "
                Conn.Execute(sql_ledger)
                sql_ledger = " insert into   RPT_Ledgers_insert (ac_code,opening) " & _
                      "  SELECT  acc_code,sum(amt_dr-amt_cr)   from  Opening   " & _
                     "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.Open_code & "   group by Acc_code"

                Conn.Execute(sql_ledger)

                sql_ledger = "  insert into   RPT_Ledgers_Group (ac_code,opening) " & _
                             " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

                Conn.Execute(sql_ledger)

                ' Detail lines are chosen by the month and year of dpMonth, not by the From–To
                ' range.
                sql_ledger = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr) " & _
                     "     SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                    "    where AP_Office.ck ='1'  and  month(date_work) ='" & Month(dpMonth.Value) & "' and year(date_work) ='" & Year(dpMonth.Value) & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  "

                Conn.Execute(sql_ledger)

                sql_ledger = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "

                Conn.Execute(sql_ledger)

                sql_ledger = "  update	 RPT_Ledgers set opening=0 where opening is null  "

                Conn.Execute(sql_ledger)



                ''''''
                sql_ledger = "update RPT_Ledgers set lck=0"
                Conn.Execute(sql_ledger)
                sql_ledger = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                              " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                              "  delete RPT_Ledgers where lck=0"
                Conn.Execute(sql_ledger)

                ' Same running balance as the period branch, built over this month's lines.
                sql_ledger = "   delete RPT_Ledgers_Rem       " & _
    "insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
    "      select Ac_Code , cnt," & _
                                "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers " & _
                                 " where Ac_Code = x.ac_code  " & _
                                "  And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
                 "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                        "         update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(sql_ledger)


            Else ' ไม่มีข้อมูล
                ' No lines in the month: the opening is still built the same way, so the report
                ' can show each account's balance alone.
                sql_ledger = "  insert into   RPT_Ledgers_insert (Ac_code,opening) " & _
                      "  SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                         "    where AP_Office.ck ='1'  and   date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.Shr_Cat & "   " & AllUser.S_code & "   group by Ac_code "
                Conn.Execute(sql_ledger)
                sql_ledger = " insert into   RPT_Ledgers_insert (ac_code,opening) " & _
                      "  SELECT  acc_code,sum(amt_dr-amt_cr)   from  Opening   " & _
                     "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Open_code & "   group by Acc_code"

                Conn.Execute(sql_ledger)

                sql_ledger = "  insert into   RPT_Ledgers_Group (ac_code,opening) " & _
                             " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

                Conn.Execute(sql_ledger)

                ' Each account's opening becomes a row of its own. Debit, credit and date stay
                ' null here; the final statements set debit and credit to 0.
                sql_ledger = " insert into  RPT_Ledgers (Ac_code,opening) " & _
                    "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "

                Conn.Execute(sql_ledger)


                ' RPT_Ledgers_Rem is refilled keyed by account rather than by cnt, because each
                ' account has a single row and its balance is simply the opening.
                sql_ledger = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(sql_ledger)
                sql_ledger = " insert into  RPT_Ledgers_Rem (Ac_code,rem) " & _
                    "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "

                Conn.Execute(sql_ledger)


                ' Repeats the opening stamp and null fix so this branch leaves the same columns as
                ' the one with lines.
                sql_ledger = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "

                Conn.Execute(sql_ledger)

                sql_ledger = "  update	 RPT_Ledgers set opening=0 where opening is null  "

                Conn.Execute(sql_ledger)



                ''''''
                sql_ledger = "update RPT_Ledgers set lck=0"
                Conn.Execute(sql_ledger)
                ' Same reorder by copy and delete as above. cnt changes here, which is why rem is
                ' matched on Ac_code below rather than on cnt.
                sql_ledger = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                              " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                              "  delete RPT_Ledgers where lck=0"
                Conn.Execute(sql_ledger)


                ' Sets rem to the opening by account; a null rem becomes 0.
                sql_ledger = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code  " & _
                        "         update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(sql_ledger)


            End If
            ' Closes the probe recordset only after both paths are done.
            rs.Close()
            ' In the branch with no lines, every account in RPT_Ledgers_Group already has a row,
            ' so this delete empties it and the next insert adds nothing.
            sql_ledger = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(sql_ledger)

            ' Adds balance-only rows for accounts with an opening but no lines in the month.
            sql_ledger = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem) " & _
                "     SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(sql_ledger)
            sql_ledger = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(sql_ledger)

        ElseIf OptGrp.Checked = True Then

            ' Group branch: the probe checks for gen_jn lines in the From–To range, again with the
            ' user filters but without the AP_Office join.
            rs1 = New ADODB.Recordset
            S_date = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.S_code & "   "
            Call LoadRs(S_date, rs1)
            ' With lines present, this is the same pipeline as the period branch over the From–To
            ' range.
            If rs1.RecordCount > 0 Then 'มีข้อมูล 
                sql_ledger = "  insert into   RPT_Ledgers_insert (Ac_code,opening) " & _
                          "  SELECT  Ac_code,sum(amt_dr-amt_cr)   from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                             "    where AP_Office.ck ='1'  and  date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & "    " & AllUser.S_code & "   group by Ac_code "

                Conn.Execute(sql_ledger)
                sql_ledger = " insert into   RPT_Ledgers_insert (ac_code,opening) " & _
                      "  SELECT  acc_code,sum(amt_dr-amt_cr)   from  Opening   " & _
                     "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Open_code & "  group by Acc_code"

                Conn.Execute(sql_ledger)

                sql_ledger = "  insert into   RPT_Ledgers_Group (ac_code,opening) " & _
                             " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

                Conn.Execute(sql_ledger)

                ' Detail lines for the inclusive From–To range.
                sql_ledger = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr) " & _
                     "     SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                    "    where AP_Office.ck ='1'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  "

                Conn.Execute(sql_ledger)

                sql_ledger = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "

                Conn.Execute(sql_ledger)

                sql_ledger = "  update	 RPT_Ledgers set opening=0 where opening is null  "

                Conn.Execute(sql_ledger)

                sql_ledger = "update RPT_Ledgers set lck=0"
                Conn.Execute(sql_ledger)
                sql_ledger = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                              " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                              "  delete RPT_Ledgers where lck=0"
                Conn.Execute(sql_ledger)
                ' Running balance per account in cnt order, copied back by cnt; a null rem becomes
                ' 0.
                sql_ledger = "   delete RPT_Ledgers_Rem       " & _
    "insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
    "      select Ac_Code , cnt," & _
                                "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers " & _
                                 " where Ac_Code = x.ac_code  " & _
                                "  And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
                 "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                        "         update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(sql_ledger)
            Else ' ไม่มีข้อมูล
                ' No lines in the range: build an opening-only report, as in the month branch.
                sql_ledger = "  insert into   RPT_Ledgers_insert (Ac_code,opening) " & _
                      "  SELECT  Ac_code,sum(amt_dr-amt_cr)   from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                         "    where AP_Office.ck ='1'  and  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Cat & "  " & AllUser.S_code & "   group by Ac_code "
                Conn.Execute(sql_ledger)
                ' Unlike the other Opening queries, this one appends AllUser.Shr_Cat as well as
                ' AllUser.Open_code.
                sql_ledger = " insert into   RPT_Ledgers_insert (ac_code,opening) " & _
                      "  SELECT  acc_code,sum(amt_dr-amt_cr)   from  Opening   " & _
                     "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and     year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & "   " & AllUser.Open_code & "     group by Acc_code"

                Conn.Execute(sql_ledger)
                sql_ledger = "  insert into   RPT_Ledgers_Group (ac_code,opening) " & _
                             " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

                Conn.Execute(sql_ledger)
                ' One row per account holding only its opening.
                sql_ledger = " insert into  RPT_Ledgers (Ac_code,opening) " & _
                    "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "

                Conn.Execute(sql_ledger)
                sql_ledger = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(sql_ledger)

                sql_ledger = " insert into  RPT_Ledgers_Rem (Ac_code,rem) " & _
                    "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "

                Conn.Execute(sql_ledger)

                sql_ledger = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "

                Conn.Execute(sql_ledger)

                sql_ledger = "  update	 RPT_Ledgers set opening=0 where opening is null  "

                Conn.Execute(sql_ledger)


                sql_ledger = "update RPT_Ledgers set lck=0"
                Conn.Execute(sql_ledger)
                sql_ledger = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                              " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                              "  delete RPT_Ledgers where lck=0"
                Conn.Execute(sql_ledger)

                ' Sets the balance of each opening-only row by matching on Ac_code, since its cnt
                ' changed during the reorder.
                sql_ledger = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code  " & _
                        "         update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(sql_ledger)

            End If
            ' The same closing steps as the other branches: remove the accounts already shown, add
            ' balance-only rows for the rest, then fill in the names.
            rs1.Close()

            sql_ledger = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(sql_ledger)

            sql_ledger = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem) " & _
                "     SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(sql_ledger)
            sql_ledger = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(sql_ledger)

        ElseIf Opt6month.Checked = True Then


            ' Six-month branch: there is no probe, so the full pipeline always runs. The gen_jn
            ' part of the opening is the same year-to-date sum before the From date.
            sql_ledger = "  insert into   RPT_Ledgers_insert (Ac_code,opening) " & _
                  "  SELECT  Ac_code,sum(amt_dr-amt_cr)   from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                     "    where AP_Office.ck ='1'  and  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  AND     year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & "    " & AllUser.S_code & "  group by Ac_code "

            Conn.Execute(sql_ledger)
            ' Here the Opening rows are selected by date_work within the From–To range, not by
            ' year, and the query appends both Shr_Cat and Open_code.
            sql_ledger = " insert into   RPT_Ledgers_insert (ac_code,opening) " & _
                  "  SELECT  acc_code,sum(amt_dr-amt_cr) from  Opening   " & _
                 "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and  date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   " & AllUser.Shr_Cat & "    " & AllUser.Open_code & "   group by Acc_code"

            Conn.Execute(sql_ledger)

            sql_ledger = "  insert into   RPT_Ledgers_Group (ac_code,opening) " & _
                         " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

            Conn.Execute(sql_ledger)

            ' Detail lines for the inclusive From–To range.
            sql_ledger = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr) " & _
                 "     SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                "    where AP_Office.ck ='1'  and   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "    " & AllUser.S_code & "   "

            Conn.Execute(sql_ledger)

            sql_ledger = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "

            Conn.Execute(sql_ledger)

            sql_ledger = "  update	 RPT_Ledgers set opening=0 where opening is null  "

            Conn.Execute(sql_ledger)
            '''''
            sql_ledger = "update RPT_Ledgers set lck=0"
            Conn.Execute(sql_ledger)
            ' Reorders the rows by copying and deleting, so cnt follows account and date order for
            ' the running balance.
            sql_ledger = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                          " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                          "  delete RPT_Ledgers where lck=0"
            Conn.Execute(sql_ledger)

            ' Running balance per account: the opening plus the cumulative debit minus credit up
            ' to each line's cnt.
            sql_ledger = "   delete RPT_Ledgers_Rem       " & _
"insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
"      select Ac_Code , cnt," & _
                            "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers " & _
                             " where Ac_Code = x.ac_code  " & _
                            "  And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
             "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                    "         update	 RPT_Ledgers set rem=0 where rem is null  "

            Conn.Execute(sql_ledger)

            ' Leaves in RPT_Ledgers_Group only the accounts with no lines in the range, then adds
            ' them as balance-only rows and fills in the names.
            sql_ledger = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(sql_ledger)

            sql_ledger = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem) " & _
                "     SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(sql_ledger)
            sql_ledger = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(sql_ledger)

        ElseIf OptYear.Checked = True Then
            ' Year branch: the probe checks for gen_jn lines in the From–To range.
            rs2 = New ADODB.Recordset
            S_date = " SELECT   * from gen_jn   where   Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "     " & AllUser.S_code & "  "
            Call LoadRs(S_date, rs2)
            If rs2.RecordCount > 0 Then 'มีข้อมูล 

                ' At this point sql_ledger still holds the RPT_Ledgers_Group delete assigned
                ' during the initial clear, so this call runs that delete again.
                Conn.Execute(sql_ledger)
                ' In this path the opening comes only from the Opening table for the From date's
                ' year. No gen_jn year-to-date sum is added.
                sql_ledger = " insert into   RPT_Ledgers_insert (ac_code,opening) " & _
                        "  SELECT  acc_code,sum(amt_dr-amt_cr)  from  Opening   " & _
                       "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Open_code & "   group by Acc_code"

                Conn.Execute(sql_ledger)

                sql_ledger = "  insert into   RPT_Ledgers_Group (ac_code,opening) " & _
                             " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

                Conn.Execute(sql_ledger)

                ' Detail lines for the inclusive From–To range.
                sql_ledger = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr) " & _
                     "     SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                    "    where AP_Office.ck ='1'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & " " & AllUser.S_code & "  "

                Conn.Execute(sql_ledger)

                sql_ledger = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "

                Conn.Execute(sql_ledger)

                sql_ledger = "  update	 RPT_Ledgers set opening=0 where opening is null  "

                Conn.Execute(sql_ledger)

                sql_ledger = "update RPT_Ledgers set lck=0"
                Conn.Execute(sql_ledger)
                sql_ledger = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                              " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                              "  delete RPT_Ledgers where lck=0"
                Conn.Execute(sql_ledger)
                ' Running balance per account in cnt order, matched back on cnt_Mat; a null rem
                ' becomes 0.
                sql_ledger = "   delete RPT_Ledgers_Rem       " & _
    "insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem ) " & _
    "      select Ac_Code , cnt," & _
                                "opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers " & _
                                 " where Ac_Code = x.ac_code  " & _
                                "  And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc  " & _
                 "       Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from RPT_Ledgers , RPT_Ledgers_Rem where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
                        "         update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(sql_ledger)
            Else

                '**********************************************
                sql_ledger = "  insert into   RPT_Ledgers_insert (Ac_code,opening) " & _
                      "  SELECT  Ac_code,sum(amt_dr-amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id " & _
                         "    where AP_Office.ck ='1'  and  date_work   < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work) ='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Shr_Cat & "    " & AllUser.S_code & "   group by Ac_code "
                ' No lines in the range: the gen_jn year-to-date part of the opening is built as
                ' in the other branches.
                Conn.Execute(sql_ledger)

                ' This Opening query appends no AllUser fragment, so it sums every Opening row of
                ' the year for offices with ck '1'.
                sql_ledger = " insert into   RPT_Ledgers_insert (ac_code,opening) " & _
                      "  SELECT  acc_code,sum(amt_dr-amt_cr)   from  Opening   " & _
                     "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and     year(date_work) ='" & Format(dpFromDate.Value, "yyyy") & "'   group by Acc_code"

                Conn.Execute(sql_ledger)
                sql_ledger = "  insert into   RPT_Ledgers_Group (ac_code,opening) " & _
                             " select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

                Conn.Execute(sql_ledger)
                ' One opening-only row per account, with its balance seeded into RPT_Ledgers_Rem
                ' by account.
                sql_ledger = " insert into  RPT_Ledgers (Ac_code,opening) " & _
                    "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "

                Conn.Execute(sql_ledger)
                sql_ledger = "   delete RPT_Ledgers_Rem  "
                Conn.Execute(sql_ledger)

                sql_ledger = " insert into  RPT_Ledgers_Rem (Ac_code,rem) " & _
                    "    SELECT   ac_code,opening  from  RPT_Ledgers_Group    "

                Conn.Execute(sql_ledger)


                '*********************************************

                sql_ledger = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "

                Conn.Execute(sql_ledger)

                sql_ledger = "  update	 RPT_Ledgers set opening=0 where opening is null  "

                Conn.Execute(sql_ledger)

                sql_ledger = "update RPT_Ledgers set lck=0"
                Conn.Execute(sql_ledger)
                sql_ledger = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                              " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by  AC_CODE,Date_work,certify ,cnt " & _
                              "  delete RPT_Ledgers where lck=0"
                Conn.Execute(sql_ledger)


                ' Matches on Ac_code because each account has a single row, whose cnt changed
                ' during the reorder.
                sql_ledger = "   Update RPT_Ledgers set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem from   RPT_Ledgers_Rem where  RPT_Ledgers.Ac_code = RPT_Ledgers_Rem.Ac_code  " & _
                        "         update	 RPT_Ledgers set rem=0 where rem is null  "

                Conn.Execute(sql_ledger)
            End If
            ' Closes the probe, then runs the same closing steps: prune the accounts already
            ' shown, add balance-only rows, fill in the names.
            rs2.Close()
            sql_ledger = " delete  RPT_Ledgers_Group  from RPT_Ledgers_Group as a ,RPT_Ledgers as b where a.ac_code =b.Ac_code "
            Conn.Execute(sql_ledger)

            sql_ledger = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem) " & _
                "     SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "

            Conn.Execute(sql_ledger)
            sql_ledger = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(sql_ledger)

        End If

        ' Runs after any branch. Opening-only rows were inserted without debit or credit, so the
        ' nulls become 0 and the report shows zero amounts.
        sql_ledger = " update	 RPT_Ledgers set amt_dr=0   where amt_dr is null "
        Conn.Execute(sql_ledger)
        sql_ledger = " update	 RPT_Ledgers set amt_cr=0  where amt_cr is null "
        Conn.Execute(sql_ledger)

    End Sub

End Class
