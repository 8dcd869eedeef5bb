' Builds a per-account balance report in RPT_Barande with opening, period-movement and closing
' debit and credit amounts. SUM_OPENSUPP clears the staging table RPT_Barande_1 and fills it from
' the Opening table and from gen_jn journal sums. It then zeros nulls and collapses staging into
' one RPT_Barande row per ac_code, netting each debit/credit pair so the larger side keeps the
' difference. When Rdo_kip is checked it uses the local amount columns, limited to AP_Office rows
' with ck '1' and the ComboBox1 account range; otherwise it uses the USD columns without those
' limits. All SQL is built by concatenating formatted dates with the form's filter strings.
Imports ADODB
Partial Public Class FrmRpt_Barnce


    ''' <summary>
    ''' Several Execute strings hold more than one statement separated only by spaces, so each of
    ''' those strings runs as a single batch on Conn. Every call rebuilds both report tables from
    ''' the current dates, options and filter strings.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim strKh As String
        Dim strUS As String
        Dim STR_DELETE As String
        Dim my_year As Integer
        Dim my_year1 As Integer
        Dim STR_dr As String
        Dim my_year_US As Integer
        Dim my_year_US1 As Integer


        ' Account-range filter on the first character of the code. Index 0 applies none, index 1
        ' keeps codes starting 6 or 7, and any other index keeps codes starting 1 through 5. strKh
        ' targets gen_jn.ac_code and strUS targets Opening.acc_code; only the Rdo_kip branch uses
        ' them.
        If ComboBox1.SelectedIndex = 0 Then
            strKh = ""
            strUS = ""
        ElseIf ComboBox1.SelectedIndex = 1 Then
            strKh = "   and  left(ac_code,'1')>='6' and  left(ac_code,'1')<='7'    "
            strUS = "    and  left(acc_code,'1')>='6' and  left(acc_code,'1')<='7'    "
        Else
            strKh = "   and  left(ac_code,'1')>='1' and  left(ac_code,'1')<='5'    "
            strUS = "    and  left(acc_code,'1')>='1' and  left(acc_code,'1')<='5'    "
        End If
        If Rdo_kip.Checked = True Then
            my_year = Format(dpFromDate.Value, "yyyy")
            my_year1 = Format(dpToDate.Value, "yyyy")
            my_year = my_year - 1
            my_year1 = my_year1 - 1

            ' Clears staging up front so that the later inserts, which only append, start from an
            ' empty table even when the Opening check below finds no rows.
            STR_delete = "    delete RPT_Barande_1 "
            Conn.Execute(STR_delete)


            ' RSC is read only for its RecordCount, as an existence test for Opening rows in the
            ' from-date's calendar year.
            Call LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & strUS & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then


                ' Each Opening row is copied into the open columns without summing, so an account
                ' with several rows gets several staging rows that the later group by adds
                ' together.
                STR_delete = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  Opening.acc_code,Opening.amt_dr,Opening.amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & " " & strUS & " " & Open_code & " "
                Conn.Execute(STR_delete)
            Else

            End If


            ' Existence test for journal rows in the report range; BETWEEN includes both end
            ' dates.
            Call LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "  " & Shr_Donnor & "  " & s_code & " " & strKh & " ", RSC)

            If RSC.RecordCount > 0 Then

                ' Period movement: journal totals per account from dpFromDate through dpToDate.
                STR_delete = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and gen_jn.date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & " " & s_code & " " & strKh & "    group by  gen_jn.ac_code   "
                Conn.Execute(STR_delete)
                ' Earlier movement in the same year goes into the open columns on top of the
                ' Opening amounts. For a from-date of 15 March, entries from 1 January to 14 March
                ' land here.
                STR_delete = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and gen_jn.date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(gen_jn.date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & " " & s_code & " " & strKh & "     group by  gen_jn.ac_code   "
                Conn.Execute(STR_delete)

            Else
                ' With no journal rows in the period, only the same-year earlier movement is
                ' staged.
                STR_delete = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and gen_jn.date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(gen_jn.date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & " " & s_code & " " & strKh & "     group by  ac_code   "
                Conn.Execute(STR_delete)

            End If

            ' Each insert fills only one pair of amount columns, and staging never fills the close
            ' columns. Zeroing every null keeps the sums and subtractions below from becoming
            ' null.
            STR_delete = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(STR_delete)
            STR_delete = "  delete RPT_Barande  "
            Conn.Execute(STR_delete)

            ' Collapses staging to one row per account; the close columns are computed by the
            ' updates that follow.
            STR_delete = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(STR_delete)
            ' Nets the opening balance to one side. For example, dr 100 and cr 40 become dr 60 and
            ' cr 0. A row with dr 30 and cr 50 fails this test; the next update turns it into cr
            ' 20 and dr 0. Equal sides end as 0 and 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            ' Puts the closing balance, opening plus movement, on whichever side is larger. For
            ' example, open dr 60, period dr 10 and period cr 100 give 70 against 100, so
            ' close_amt_cr becomes 30 and close_amt_dr is left for the final pass.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' The closing updates set only one side per row; this pass turns any null left on the
            ' other side into 0.
            STR_delete = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(STR_delete)
        Else
            my_year_US = Format(dpFromDate.Value, "yyyy")
            my_year_US1 = Format(dpToDate.Value, "yyyy")
            my_year_US = my_year_US - 1
            my_year_US1 = my_year_US1 - 1
            ' USD path: the existence test covers Opening rows dated within the report range
            ' rather than the calendar year. It applies no account-range or AP_Office restriction.
            Call LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & " and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Shr_Donnor & " " & Open_code & " ", RSC)

            If RSC.RecordCount > 0 Then
                ' When such rows exist, the Opening USD amounts dated in the range become opening
                ' balances.
                STR_dr = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & " and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & " " & Shr_Donnor & " " & Open_code & " "
                Conn.Execute(STR_dr)
            Else
                ' Otherwise, Opening rows dated before dpFromDate, with no lower bound, are staged
                ' instead. Both branches clear staging in the same batch as their insert, so this
                ' is where the USD path resets it.
                STR_dr = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & shr_Department & " " & Shr_Donnor & " " & Open_code & " "
                Conn.Execute(STR_dr)
            End If


            Call LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & " " & Shr_Donnor & "  " & s_code & "", RSC)

            If RSC.RecordCount > 0 Then

                ' Period USD movement per account.
                STR_dr = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & shr_cuntry & "  " & Shr_Donnor & " " & s_code & "    group by  ac_code   "
                Conn.Execute(STR_dr)
                ' Earlier USD movement takes every journal row before dpFromDate with no year
                ' limit, whereas the local path stops at the start of the from-date's year.
                STR_dr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & shr_cuntry & "  " & Shr_Donnor & " " & s_code & "    group by  ac_code   "
                Conn.Execute(STR_dr)

            Else
                STR_dr = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & shr_cuntry & "  " & Shr_Donnor & " " & s_code & "    group by  ac_code   "
                Conn.Execute(STR_dr)

            End If

            STR_dr = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(STR_dr)

            ' Same null zeroing as the local path, needed before the sums below.
            STR_dr = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(STR_dr)

            STR_dr = "  delete RPT_Barande  "
            Conn.Execute(STR_dr)

            ' From here the steps match the local path: collapse per account, net the opening
            ' side, compute the closing side, then zero any leftover nulls.
            STR_dr = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(STR_dr)
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            STR_dr = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(STR_dr)


        End If

    End Sub

End Class
