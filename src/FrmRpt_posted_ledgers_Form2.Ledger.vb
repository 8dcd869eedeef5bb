' Builds the posted-ledger report data in SQL work tables through the shared Conn connection, so a
' report can read finished rows instead of computing balances itself. Load_all empties the work
' tables, then picks a branch from the OptDuring, OptMonth and OptYear radio buttons. Every branch
' computes an opening balance per account, copies the journal lines between dpFromDate and
' dpToDate into RPT_Ledgers, renumbers them and stores a running balance on each line. Accounts
' with an opening balance but no lines in the range are added as balance-only rows, names come
' from ACC_CODE, and each line finally gets its counterpart account codes from gen_jn. Each
' statement reads tables that earlier statements filled, so they must run in the order written.
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs each statement as its own Conn.Execute call with no transaction, so a failure part way
    ''' leaves the RPT_ tables half built until the next run clears them. The AllUser values
    ''' Shr_Cat, S_code and Open_code are pasted into the WHERE clauses as raw text after other
    ''' conditions and before any group by, so each must be empty or begin with a connector such as
    ''' and.
    ''' </summary>
    Private Sub Load_all()

        Dim Sql As String


        ' The three bank book work tables are emptied whichever option is chosen.
        Sql = "    delete RPT_Bank_Book "
        Conn.Execute(Sql)
        Sql = "    delete RPT_Bank_Book_insert "
        Conn.Execute(Sql)
        Sql = "    delete RPT_Bank_Book_Group "
        Conn.Execute(Sql)
        '------------------------
        Dim MddEndDate As Date
        Dim MddStartDate As Date
        ' Only the first checked option is used. The During, Month and final Else branches run the
        ' same SQL, while the Year branch builds its opening balance from the Opening table alone.
        If OptDuring.Checked = True Then
            MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")

            MddStartDate = MdStartDate
            MddEndDate = DateAdd("d", -1, MdStartDate)
            '-------------------------------------
            Sql = "    delete RPT_Ledgers "
            Conn.Execute(Sql)
            Sql = "    delete RPT_Ledgers_insert "
            Conn.Execute(Sql)
            Sql = "    delete RPT_Ledgers_Group "
            Conn.Execute(Sql)
            '--------------------------

            Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
         " SELECT  Ac_code,sum(amt_dr-amt_cr)   from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and   date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  group by Ac_code "

            ' First half of the opening balance: for each account, debits minus credits of gen_jn
            ' lines dated before dpFromDate but in the same calendar year, counted only for
            ' offices whose AP_Office.ck is '1'. For example, earlier lines of 800 debit and 300
            ' credit give 500.
            Conn.Execute(Sql)

            Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
        " SELECT  acc_code,sum(amt_dr-amt_cr)  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Open_code & "   group by Acc_code"

            ' Second half: that year's amounts from the Opening table, filtered by
            ' AllUser.Open_code instead of the two journal filters. An account can now have two
            ' rows in RPT_Ledgers_insert.
            Conn.Execute(Sql)

            Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
         "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

            ' Collapses the two sources to one row per account, so 500 from the journal plus 1000
            ' from Opening gives an opening of 1500. An account found in only one source keeps
            ' that single figure.
            Conn.Execute(Sql)

            Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " & _
        "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  "

            ' Copies the journal lines in the range, and BETWEEN includes both end dates. opening,
            ' rem and lck are not in the column list, so the steps below fill them in.
            Conn.Execute(Sql)


            '------------------
            Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "


            ' Stamps every line with its account's opening balance, repeating the same figure on
            ' each line of that account.
            Conn.Execute(Sql)
            Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            ' Accounts with no earlier journal lines and nothing in Opening have no group row, so
            ' their opening is still null. Setting it to 0 here keeps the running sums below from
            ' turning null.
            Conn.Execute(Sql)

            'RPT_Ledgers
            Sql = "update RPT_Ledgers set lck=0"
            ' Marks every existing line as old before it is copied.
            Conn.Execute(Sql)

            Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                  " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by " & _
                  " AC_CODE,Date_work,certify ,cnt "
            ' Re-inserts copies in account, date, voucher and old cnt order, with rem 0 and lck 1.
            ' cnt is not in the column list, so the copies take new cnt values from the table in
            ' this insert order. The running balance below depends on that order, and the old rows
            ' are removed next.
            Conn.Execute(Sql)

            Sql = "  delete RPT_Ledgers where lck=0"
            ' Drops the originals, leaving only the renumbered copies.
            Conn.Execute(Sql)

            Sql = "   delete RPT_Ledgers_Rem  "
            ' Empties the scratch table before the running balances are recomputed.
            Conn.Execute(Sql)
            Sql = "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
    "     select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
    "        Update RPT_Ledgers " & _
     "set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem " & _
    "from RPT_Ledgers , RPT_Ledgers_Rem " & _
    "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
    "         update	 RPT_Ledgers set rem=0 where rem is null  "
            ' One batch of three statements. Each line's rem is its account's opening plus debits
            ' minus credits of every line of that account whose cnt is not greater than its own.
            ' With an opening of 1500 and lines of 200 debit then 50 credit, rem comes out 1700
            ' then 1650. The results are matched back to RPT_Ledgers by cnt, and any null rem
            ' becomes 0.
            Conn.Execute(Sql)
            Sql = " delete  RPT_Ledgers_Group  " & _
                     "from RPT_Ledgers_Group as a ,RPT_Ledgers as b " & _
                      "where a.ac_code =b.Ac_code "
            ' Removes group rows for accounts that already have lines in the range, so only
            ' accounts with an opening but no movements remain.
            Conn.Execute(Sql)
            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " & _
 "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            ' Adds one balance-only row per remaining account, with zero debit and credit and rem
            ' equal to its opening, so those accounts still appear. These rows have no date,
            ' voucher or description.
            Conn.Execute(Sql)
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            ' Replaces the account name with ACC_CODE.Name_L. This overwrites the Ac_name copied
            ' from gen_jn and fills the empty names on balance-only rows, while accounts absent
            ' from ACC_CODE keep what they had.
            Conn.Execute(Sql)

            '-----------------------------
        ElseIf OptMonth.Checked = True Then
            '--------------------------
            MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")

            MddStartDate = MdStartDate
            MddEndDate = DateAdd("d", -1, MdStartDate)


            '-------------------------------------
            Sql = "    delete RPT_Ledgers "
            ' From here through the name lookup, the Month branch repeats the During branch
            ' statement for statement.
            Conn.Execute(Sql)
            Sql = "    delete RPT_Ledgers_insert "
            Conn.Execute(Sql)
            Sql = "    delete RPT_Ledgers_Group "
            Conn.Execute(Sql)
            '--------------------------
            Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)   " & _
 "SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and   date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & " " & AllUser.S_code & "  group by Ac_code "

            Conn.Execute(Sql)

            Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
        " SELECT  acc_code,sum(amt_dr-amt_cr)   from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.Open_code & "  group by Acc_code"

            Conn.Execute(Sql)

            Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
         "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

            Conn.Execute(Sql)

            Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " & _
        "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  "

            Conn.Execute(Sql)


            '------------------
            Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "


            Conn.Execute(Sql)
            Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(Sql)

            'RPT_Ledgers
            Sql = "update RPT_Ledgers set lck=0"
            Conn.Execute(Sql)

            Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                  " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by " & _
                  " AC_CODE,Date_work,certify ,cnt "
            Conn.Execute(Sql)

            Sql = "  delete RPT_Ledgers where lck=0"
            Conn.Execute(Sql)

            Sql = "   delete RPT_Ledgers_Rem  "
            Conn.Execute(Sql)
            Sql = "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
    "     select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
    "        Update RPT_Ledgers " & _
     "set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem " & _
    "from RPT_Ledgers , RPT_Ledgers_Rem " & _
    "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
    "         update	 RPT_Ledgers set rem=0 where rem is null  "
            ' Same running balance batch as above; it relies on the renumbering just before it.
            Conn.Execute(Sql)
            Sql = " delete  RPT_Ledgers_Group  " & _
                     "from RPT_Ledgers_Group as a ,RPT_Ledgers as b " & _
                      "where a.ac_code =b.Ac_code "
            Conn.Execute(Sql)
            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " & _
 "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(Sql)
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql)
            '---------------------------------------
        ElseIf OptYear.Checked = True Then
            '----------------------------------
            MdStartDate = Format(dpFromDate.Value, "dd-MM-yyyy")

            MddStartDate = MdStartDate
            MddEndDate = DateAdd("d", -1, MdStartDate)
            '-------------------------------------
            Sql = "    delete RPT_Ledgers "
            Conn.Execute(Sql)
            Sql = "    delete RPT_Ledgers_insert "
            Conn.Execute(Sql)
            Sql = "    delete RPT_Ledgers_Group "
            Conn.Execute(Sql)


            Conn.Execute(Sql)

            Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
        " SELECT  acc_code,sum(amt_dr-amt_cr)  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Open_code & "  group by Acc_code"

            ' Unlike the other branches, the opening here comes only from the Opening table for
            ' the year of dpFromDate. Journal lines dated earlier in that year are not added in.
            Conn.Execute(Sql)

            Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
         "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

            Conn.Execute(Sql)

            Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " & _
        "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  "

            ' The range is still dpFromDate to dpToDate, so this view covers whatever dates the
            ' pickers hold.
            Conn.Execute(Sql)


            '------------------
            Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "


            Conn.Execute(Sql)
            Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(Sql)

            'RPT_Ledgers
            Sql = "update RPT_Ledgers set lck=0"
            Conn.Execute(Sql)

            Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                  " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by " & _
                  " AC_CODE,Date_work,certify ,cnt "
            Conn.Execute(Sql)

            Sql = "  delete RPT_Ledgers where lck=0"
            Conn.Execute(Sql)

            Sql = "   delete RPT_Ledgers_Rem  "
            Conn.Execute(Sql)
            Sql = "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
    "     select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
    "        Update RPT_Ledgers " & _
     "set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem " & _
    "from RPT_Ledgers , RPT_Ledgers_Rem " & _
    "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
    "         update	 RPT_Ledgers set rem=0 where rem is null  "
            ' Running balances start from the Opening-table figure alone in this branch.
            Conn.Execute(Sql)
            Sql = " delete  RPT_Ledgers_Group  " & _
                     "from RPT_Ledgers_Group as a ,RPT_Ledgers as b " & _
                      "where a.ac_code =b.Ac_code "
            Conn.Execute(Sql)
            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " & _
 "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(Sql)
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql)

        Else
            '-------------------------
            Sql = "    delete RPT_Ledgers "
            ' Reached when no option is checked. It runs the same statements as the During branch
            ' but leaves MdStartDate unchanged.
            Conn.Execute(Sql)
            Sql = "    delete RPT_Ledgers_insert "
            Conn.Execute(Sql)
            Sql = "    delete RPT_Ledgers_Group "
            Conn.Execute(Sql)
            '--------------------------

            Sql = "  insert into   RPT_Ledgers_insert (Ac_code,opening)  " & _
         " SELECT  Ac_code,sum(amt_dr-amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and   date_work   <  '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  group by Ac_code "

            Conn.Execute(Sql)

            Sql = " insert into   RPT_Ledgers_insert (ac_code,opening)  " & _
        " SELECT  acc_code,sum(amt_dr-amt_cr)  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.Open_code & "   group by Acc_code"

            Conn.Execute(Sql)

            Sql = "  insert into   RPT_Ledgers_Group (ac_code,opening)  " & _
         "select Ac_code,sum(opening) from   RPT_Ledgers_insert group by Ac_code "

            Conn.Execute(Sql)

            Sql = " insert into  RPT_Ledgers (Date_work,certify,descrip,Ac_code,Ac_nm,amt_dr,amt_cr)      " & _
        "SELECT  Date_work,certify,descrip,ac_code,Ac_name,amt_dr,amt_cr  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and  Date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' AND '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.Shr_Cat & "   " & AllUser.S_code & "  "

            Conn.Execute(Sql)


            '------------------
            Sql = " update RPT_Ledgers set opening = RPT_Ledgers_Group.opening from RPT_Ledgers_Group where RPT_Ledgers.Ac_code=RPT_Ledgers_Group.Ac_code "


            Conn.Execute(Sql)
            Sql = "  update	 RPT_Ledgers set opening=0 where opening is null  "
            Conn.Execute(Sql)

            'RPT_Ledgers
            Sql = "update RPT_Ledgers set lck=0"
            Conn.Execute(Sql)

            Sql = " insert into RPT_Ledgers (Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, rem, lck) " & _
                  " select Date_work, certify, descrip, Ac_code, Ac_nm, amt_dr, amt_cr, opening, 0, 1 from RPT_Ledgers order by " & _
                  " AC_CODE,Date_work,certify ,cnt "
            Conn.Execute(Sql)

            Sql = "  delete RPT_Ledgers where lck=0"
            Conn.Execute(Sql)

            Sql = "   delete RPT_Ledgers_Rem  "
            Conn.Execute(Sql)
            Sql = "     insert into RPT_Ledgers_Rem (Ac_Code , cnt_Mat ,rem )  " & _
    "     select Ac_Code , cnt,opening+(select SUM(Amt_Dr-Amt_cr) from RPT_Ledgers  where Ac_Code = x.ac_code    And cnt <= x.cnt )as Rem from RPT_Ledgers as x  order by  cnt Asc " & _
    "        Update RPT_Ledgers " & _
     "set RPT_Ledgers.rem = RPT_Ledgers_Rem.rem " & _
    "from RPT_Ledgers , RPT_Ledgers_Rem " & _
    "where  RPT_Ledgers.cnt = RPT_Ledgers_Rem.cnt_Mat  " & _
    "         update	 RPT_Ledgers set rem=0 where rem is null  "
            ' Same running balance batch as in the other branches.
            Conn.Execute(Sql)
            Sql = " delete  RPT_Ledgers_Group  " & _
                     "from RPT_Ledgers_Group as a ,RPT_Ledgers as b " & _
                      "where a.ac_code =b.Ac_code "
            Conn.Execute(Sql)
            Sql = " insert into  RPT_Ledgers (Ac_code,opening,amt_dr,amt_cr,rem)      " & _
 "SELECT ac_code,opening,0,0,opening  from  RPT_Ledgers_Group   "
            Conn.Execute(Sql)
            Sql = "   update RPT_Ledgers set ac_nm =  ACC_CODE.Name_L from ACC_CODE where RPT_Ledgers.Ac_code= ACC_CODE.AC_CODE"
            Conn.Execute(Sql)

        End If

        Sql = "      update  RPT_Bank_Book set RPT_Bank_Book.Ac_code_dr = gen_jn.code_dr from RPT_Bank_Book,gen_jn   where RPT_Bank_Book.certify = gen_jn.certify and gen_jn.code_dr <>'' "

        Conn.Execute(Sql)
        Sql = "   update  RPT_Bank_Book set RPT_Bank_Book.Ac_code_cr = gen_jn.code_cr from RPT_Bank_Book,gen_jn   where RPT_Bank_Book.certify = gen_jn.certify and gen_jn.code_cr <>'' "

        Conn.Execute(Sql)

        '*******--------------------
        Sql = "      update  RPT_Ledgers set RPT_Ledgers.ac_code_dr = gen_jn.code_dr from RPT_Ledgers,gen_jn   where RPT_Ledgers.certify = gen_jn.certify and gen_jn.code_dr <>'' "

        ' Runs after whichever branch, giving every ledger line the debit-side code of a gen_jn
        ' line with the same certify. When several gen_jn lines share that certify, SQL Server
        ' takes one of them with no defined choice. Balance-only rows have no certify, so they
        ' match nothing and are left alone.
        Conn.Execute(Sql)
        Sql = "   update  RPT_Ledgers set RPT_Ledgers.ac_code_cr = gen_jn.code_cr from RPT_Ledgers,gen_jn   where RPT_Ledgers.certify = gen_jn.certify and gen_jn.code_cr <>'' "

        ' Same for the credit-side code. Empty codes in gen_jn are excluded, so they never
        ' overwrite a value.
        Conn.Execute(Sql)

        Sql = "   update  RPT_Ledgers set Ac_code_dr='' where Ac_code_dr=Ac_code "
        ' Blanks the debit code when it is the line's own account, leaving only the opposite
        ' account shown.
        Conn.Execute(Sql)

        Sql = "  update  RPT_Ledgers set Ac_code_cr='' where Ac_code_cr=Ac_code "
        ' Same for the credit code, so a line may end with both, one or neither counterpart code
        ' filled.
        Conn.Execute(Sql)

    End Sub
End Class
