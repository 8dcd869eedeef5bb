' Computes opening, period and closing debit and credit amounts for each account code and leaves
' them in RPT_Barande for a report to read. The single method Barrance first gathers raw rows into
' the working table RPT_Barande_1. The rows come from opening entries, from journal lines and, for
' one ComboBox1 choice, from adjustment items, and every insert keeps only rows whose office has
' ck = '1'. It then collapses the working rows to one row per ac_code, nets debit against credit
' on the opening side, and derives the closing balances. The date pickers and the filter strings
' shr_Department, shr_cuntry, Shr_Donnor, S_code and Open_code all feed the SQL text, and every
' statement goes through the shared Conn, so both tables are rebuilt on each call.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports ADODB
Imports System.DBNull
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms


Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The filter fields are pasted straight after a WHERE condition, so each must be empty or
    ''' begin with an AND clause; anything else breaks the SQL text.
    ''' </summary>
    Private Sub Barrance()
        Dim SQL As String
        ' Both branches of this test run the same sequence of statements, so the result currently
        ' does not depend on OptYear.
        If OptYear.Checked = True Then
            ' The working table is cleared first so that rows from an earlier run are not summed
            ' into this one.
            SQL = "    delete RPT_Barande_1 "
            Conn.Execute(SQL)


            ' Probes for opening entries in the from-date's year using the same filters. The probe
            ' does not join AP_Office, so it can find rows that the insert below then drops for
            ' offices whose ck is not '1'.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                ' Opening rows are copied one by one, without grouping, into the opening columns
                ' only. amt_dr and amt_cr stay null here and are zeroed later.
                SQL = "  insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id   " & _
                      " where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SQL)
            Else

            End If


            ' Checks for journal lines inside the range before taking period totals. BETWEEN
            ' includes both picker dates.
            MDConnection.LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                ' Period movement: one row per ac_code, holding the debit and credit sums inside
                ' the range, written to amt_dr and amt_cr.
                SQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(SQL)

                ' Journal lines dated before the from date but in the same calendar year are added
                ' as opening amounts. A range that starts mid-year therefore carries the year's
                ' earlier movement forward on top of the Opening entries.
                SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                        "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work) = '" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                Conn.Execute(SQL)

            Else
                ' With no journal lines in the range, the earlier-in-year movement is still added
                ' as opening. The year test sits after Shr_Donnor here, which gives the same AND
                ' result.
                SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                      "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                Conn.Execute(SQL)
            End If

            ' Adjustment items are included only when the third ComboBox1 entry (index 2) is
            ' selected; otherwise they play no part.
            If (ComboBox1.SelectedIndex = 2) Then
                MDConnection.LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Unlike the probe above, these adjustment inserts apply Shr_Donnor and S_code
                    ' but not shr_Department.
                    SQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                    "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQL)

                    ' As with journal lines, adjustments dated earlier in the from-date's year
                    ' become opening amounts.
                    SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                            "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQL)

                Else
                    SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                    "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(SQL)
                End If
            End If


            ' Each insert fills only some columns, so nulls become zeros before grouping. Without
            ' this, an account with only opening rows would get a null sum for amt_dr, and null
            ' arithmetic would stop both closing updates from matching it. The six updates run as
            ' one batch.
            SQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQL)

            ' The result table is cleared as well, since rows are only ever inserted into it.
            SQL = "  delete RPT_Barande  "
            Conn.Execute(SQL)

            ' Collapses the working rows to one row per ac_code. The close columns are not
            ' inserted and start out null.
            SQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
              " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(SQL)

            ' Nets the opening side so that at most one of the two opening columns is non-zero.
            ' Example: opening debit 500 and credit 200 become debit 300 and credit 0. The SET
            ' expressions read the row's values from before the update.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            ' After the first update, this matches only rows where credit exceeded debit; for
            ' example, debit 200 and credit 500 become credit 300 and debit 0. Rows with equal
            ' sides were already set to 0 and 0 and stay that way.
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")


            ' Closing debit is the debit side minus the credit side when debit is at least as
            ' large. Example: opening debit 300, period debit 100 and period credit 250 give 400 -
            ' 250 = 150 in close_amt_dr.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' This mirror case fills close_amt_cr. When both sides are equal, both updates run and
            ' both closing columns get 0; otherwise the other closing column is left null.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Zeroes whichever closing column neither update set, so the report sees 0 rather than
            ' null.
            SQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQL)
        Else


            ' This branch repeats the steps of the checked branch, so any change there needs the
            ' same change here.
            SQL = "    delete RPT_Barande_1 "
            Conn.Execute(SQL)


            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                SQL = "    insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      SELECT  acc_code,amt_dr,amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id   " & _
                      " where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & "   " & Open_code & " "
                Conn.Execute(SQL)
            Else

            End If


            ' The journal probe and the inserts that follow use shr_cuntry rather than
            ' shr_Department as their filter.
            MDConnection.LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
            If RSC.RecordCount > 0 Then
                SQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                Conn.Execute(SQL)

                SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                        "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & "     " & S_code & "    group by  ac_code   "
                Conn.Execute(SQL)

            Else
                SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                      "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "

                Conn.Execute(SQL)
            End If


            ' Adjustments again depend on ComboBox1 index 2, with the same shr_Department
            ' difference between the probe and the inserts.
            If (ComboBox1.SelectedIndex = 2) Then
                MDConnection.LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "   " & Shr_Donnor & "     " & S_code & "   ", RSC)
                If RSC.RecordCount > 0 Then
                    SQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                    "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "    " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQL)

                    SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                            "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and   date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and year(date_work)= '" & Format(dpFromDate.Value, "yyyy") & "' " & Shr_Donnor & "   " & S_code & "    group by  ac_code   "
                    Conn.Execute(SQL)

                Else
                    SQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                    "SELECT  AP_ACC_adjust_Item.ac_code,SUM (AP_ACC_adjust_Item.amt_dr),SUM (AP_ACC_adjust_Item.amt_cr)  from  AP_ACC_adjust_Item  INNER JOIN AP_Office on AP_ACC_adjust_Item .com_ID = AP_Office .off_id     where AP_Office.ck ='1' and    date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  " & Shr_Donnor & "  and   year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "'   " & S_code & "      group by  ac_code   "
                    Conn.Execute(SQL)
                End If
            End If

            ' Nulls are zeroed before grouping so that the sums and the balance comparisons below
            ' see numbers.
            SQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQL)

            SQL = "  delete RPT_Barande  "
            Conn.Execute(SQL)

            SQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
              " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(SQL)

            ' Example for equal sides: opening debit 100 and credit 100 become 0 and 0 in the
            ' first update, and the second update leaves them at 0.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            ' Example: opening credit 50, period debit 20 and period credit 90 give 140 - 20 = 120
            ' in close_amt_cr, while close_amt_dr stays null until the zeroing below.
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Final zeroing is needed here too, since one closing column of each unbalanced
            ' account is still null.
            SQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(SQL)

        End If

    End Sub

End Class
