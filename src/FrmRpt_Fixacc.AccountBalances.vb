' Builds a per-account balance report for the chosen date range in two SQL tables on the shared
' connection Conn. Barrance first fills the staging table RPT_Barande_1 from Opening, gen_jn and,
' optionally, AP_ACC_adjust_Item, then collapses it into RPT_Barande with netted opening, period
' and closing debit and credit columns. Every query is built by concatenating the form's date
' pickers with the filter fragments shr_Department, Shr_Donnor, Open_code, S_code and shr_cuntry,
' which must already hold SQL that continues the WHERE clause. Before each insert, LoadRs fills
' RSC as an existence probe that picks which insert runs.
Imports ADODB
Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The steps only work in the written order: staging is cleared, then filled, then zero-filled,
    ''' then summed into RPT_Barande, then netted, and each later step reads what the earlier ones
    ''' wrote.
    ''' </summary>
    Private Sub Barrance()
        Dim str0 As String
        ' Both branches run the same queries. They differ only when the Opening probe is empty:
        ' this branch still issues a delete-and-insert batch, while the other branch skips opening
        ' rows entirely.
        If OptYear.Checked = True Then
            str0 = "    delete RPT_Barande_1 "
            Conn.Execute(str0)
            ' Probes Opening for rows in the from date's year with the same filters but without
            ' the AP_Office join; only RecordCount is used.
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                ' Opening rows are copied one per row, not summed, into the opening columns, and
                ' only offices whose AP_Office.ck is '1' contribute. Summing per account happens
                ' later, when RPT_Barande groups by ac_code.
                str0 = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr   from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(str0)
            Else
                ' The joined query can only narrow the probe's rows, so when the probe was empty
                ' this insert finds nothing either, and the batch's effect is to clear staging
                ' again.
                str0 = "    delete RPT_Barande_1  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr   from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "'" & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(str0)
            End If


            ' The gen_jn probe filters by shr_cuntry rather than shr_Department. Its result
            ' decides whether the period totals are inserted.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Period movement: gen_jn debits and credits dated between the two pickers, with
                ' both ends included, are summed per ac_code into amt_dr and amt_cr.
                str0 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and     date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(str0)
                ' Entries earlier in the same calendar year as the from date are rolled into the
                ' opening columns, so opening means the year's Opening figure plus year-to-date
                ' movement before the period. With the from date on the first of April, January to
                ' March entries count as opening; with it on the first of January, none do.
                str0 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                Conn.Execute(str0)
            Else
                ' This is the same year-to-date opening insert, run alone when the period has no
                ' gen_jn rows. The filter fragments are concatenated in a different order, so each
                ' fragment has to read correctly in either position.
                str0 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(str0)
            End If


            ' Adjustment items are included only when the third entry of ComboBox1 is selected;
            ' any other selection skips this block.
            If ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Unlike the probe, the adjustment inserts apply only Shr_Donnor and S_code
                    ' and not shr_Department. They split rows into period totals and year-to-date
                    ' opening the same way as gen_jn.
                    str0 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(str0)
                    str0 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(str0)
                Else
                    str0 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(str0)
                End If

            End If
            ' Columns an insert did not supply are NULL. Zeroing them keeps the later SUMs from
            ' returning NULL for an account. A NULL would also make the netting arithmetic NULL
            ' and the >= comparisons false for that row. The six statements run as one batch.
            str0 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(str0)

            ' RPT_Barande is fully rebuilt on every run.
            str0 = "  delete RPT_Barande  "
            Conn.Execute(str0)
            ' This gives one row per ac_code. The close columns are left NULL here and are set by
            ' the updates below.
            str0 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(str0)
            ' The first update moves a debit surplus to open_amt_dr and zeroes the credit, so the
            ' second update only changes rows where credit was larger. For example, 500 Dr and 200
            ' Cr becomes 300 Dr and 0 Cr; 200 Dr and 500 Cr becomes 0 Dr and 300 Cr; equal sides
            ' end as 0 and 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            ' Closing is opening plus period on each side, netted to whichever side is larger.
            ' With 300 Dr opening and 50 Dr and 400 Cr movement, the sides total 350 against 400,
            ' so close_amt_cr becomes 50 and close_amt_dr stays NULL until the cleanup below. When
            ' the totals are equal, both updates write 0.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' The close column on the smaller side is still NULL from the insert; this sets it to
            ' 0 so the report shows zeros.
            str0 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(str0)
        Else

            ' Staging is cleared here so that rows from an earlier run never mix with this one.
            str0 = "    delete RPT_Barande_1 "
            Conn.Execute(str0)

            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                str0 = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(str0)
            Else
            End If

            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' The period totals and the year-to-date opening split are the same as in the
                ' checked branch, including the office ck filter.
                str0 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(str0)
                str0 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & S_code & "    group by  ac_code   "
                Conn.Execute(str0)
            Else
                str0 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr) from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(str0)
            End If


            ' Adjustment items are again included only when the third ComboBox1 entry is selected,
            ' and the inserts again use only the donor and code fragments.
            If ComboBox1.SelectedIndex = 2 Then
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    str0 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(str0)
                    str0 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(str0)
                Else
                    str0 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(str0)
                End If
            End If

            ' Zero-filling staging before aggregation keeps the per-account sums numeric, for the
            ' same reason as in the checked branch.
            str0 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(str0)

            str0 = "  delete RPT_Barande  "
            Conn.Execute(str0)
            ' This collapses staging to one row per account. It must come after the zero-fill, or
            ' accounts whose column was NULL in every row would sum to NULL.
            str0 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(str0)
            ' The netting and closing updates run in the same order as in the checked branch.
            ' Swapping the two opening updates would still net correctly, but the closing updates
            ' must come after both of them.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' This final zero-fill must follow the closing updates, since they set only one close
            ' column per row when the totals differ.
            str0 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(str0)

        End If

    End Sub

End Class
