' Fills the report table RPT_Barande with one row per account code, holding opening, period and
' closing amounts on the debit and credit side. All work is done by SQL run on the shared ADODB
' connection Conn. SUM_OPENSUPP works in two stages. First, raw rows from Opening, gen_jn and
' AP_ACC_adjust_Item go into the staging table RPT_Barande_1. Then they are summed per ac_code
' into RPT_Barande, where opening and closing amounts are netted to one side. When Rdo_kip is
' checked, a single-year mode keyed on DT_Yearly runs, and further radios choose the sources and
' account classes; otherwise a date-range mode over dpFromDate and dpToDate uses the USD columns.
' In the income sub-mode, class 6 and 7 accounts are replaced by a net result posted to code 121
' or 129, built in the work tables RPT_Barande_121_129 and RPT_Barande2. Probes through LoadRs
' into the shared recordset RSC decide which inserts run, and text filter fragments such as
' shr_Department and Shr_Donnor are spliced into the WHERE clauses.
Imports ADODB
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Partial Public Class FrmRpt_Barnce_Yearly
    Inherits Form

    ''' <summary>
    ''' Rebuilds the staging and result tables on each call, so earlier content of RPT_Barande and
    ''' RPT_Barande_1, and in the income sub-mode of both work tables, is lost. At most one branch
    ''' of the radio chain runs. If Rdo_kip is checked but none of its sub-radios is, both tables
    ''' are left empty. The result is written by many separate Execute calls with no transaction
    ''' around them, so RPT_Barande is only complete once the method returns.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        'Calculate Open Blance
        Dim strSQL As String, strSQL2 As String
        ' Year mode: every query below compares year(date_work) with the four-digit text that
        ' Format gives for DT_Yearly with the pattern "yyyy". SQL Server converts between the two
        ' types for the comparison.
        If Rdo_kip.Checked = True Then
            Dim StrY As Integer, StrY1 As Integer
            StrY = CInt(Format(dpFromDate.Value, "yyyy"))
            StrY1 = CInt(Format(dpToDate.Value, "yyyy"))
            StrY = StrY - 1
            StrY1 = StrY1 - 1
            ' Both tables are emptied before any sub-mode runs. This matters because some
            ' sub-modes clear RPT_Barande_1 only inside a conditional insert, which is skipped
            ' when the Opening probe finds no rows.
            strSQL = "  delete RPT_Barande  "
            Conn.Execute(strSQL)
            strSQL = "  delete RPT_Barande_1  "
            Conn.Execute(strSQL)
            If Rdo_barance_after.Checked = True Then
                ' The probe only tests whether Opening has any row for the year under the shared
                ' filters; the rows themselves are not read. The fragments shr_Department,
                ' Shr_Donnor and Open_code are appended as raw SQL text, so each must be empty or
                ' begin with a connector such as and.
                LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(DT_Yearly.Value, "yyyy") & "'" & "  " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)
                If RSC.RecordCount > 0 Then

                    ' Opening rows are copied one for one, not summed, into the opening columns,
                    ' so amt_dr and amt_cr stay NULL on these rows. The inner join with AP_Office
                    ' keeps only rows whose com_ID matches an office whose ck is '1'. The delete
                    ' and the insert run as one T-SQL batch in a single Execute.
                    strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          "     SELECT  acc_code,amt_dr,amt_cr  from  Opening  " & _
                          "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id  " & _
                       " where  AP_Office.ck ='1'  and " & _
                          "   year(Opening.date_work)= '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  "
                    Conn.Execute(strSQL)
                Else

                End If

                ' Second probe, against the general journal for the same year, with the S_code
                ' fragment in place of Open_code.
                LoadRs("SELECT ac_code  FROM gen_jn  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & S_code & "", RSC)
                If RSC.RecordCount > 0 Then
                    ' Journal totals per ac_code go into the period columns and leave the opening
                    ' columns NULL. The insert filters on AP_Office.ck, the year, Shr_Donnor and
                    ' S_code; shr_Department is used only by the probe above.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                             " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id  " & _
                             "  where AP_Office.ck ='1' and " & _
                             "  year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & Shr_Donnor & " " & S_code & "   group by  ac_code   "
                    Conn.Execute(strSQL)
                Else

                End If

                ' Each staging row comes from one source and has NULL in the columns that source
                ' does not fill. Every NULL is turned into 0 before the group-by because SUM over
                ' a group whose values are all NULL yields NULL. That NULL would then carry
                ' through the subtractions and comparisons below. For example, an account seen
                ' only in gen_jn would get neither a netted opening nor a closing balance.
                strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                   " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                   "update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & " " & _
                   " update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & " " & _
                   "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                   "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
                ' The result table is rebuilt from scratch. close_amt_dr and close_amt_cr are not
                ' part of the insert, so they start as NULL.
                strSQL = "  delete RPT_Barande  "
                Conn.Execute(strSQL)
                ' Collapses staging to one row per ac_code. For example, an Opening row with dr
                ' 500 and cr 200 and a journal row with dr 50 and cr 300 for the same code become
                ' one row: open 500/200, period 50/300.
                strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & " " & _
                       "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(strSQL)
                ' Nets the opening to the debit side when debit is larger or equal. Open dr 500
                ' with cr 200 becomes dr 300 and cr 0.
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                      " where open_amt_dr  >= open_amt_cr ")
                ' Credit-side netting: dr 100 with cr 400 becomes cr 300 and dr 0. A row netted by
                ' the previous update has cr 0, so it matches here only when its dr is also 0, and
                ' no row is netted twice.
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                          " where open_amt_cr  >= open_amt_dr ")
                ' Closing debit is (open dr + period dr) - (open cr + period cr) when that is not
                ' negative. Continuing the example, open dr 300 with period dr 50 and cr 300 gives
                ' 350 against 300, so close_amt_dr is 50.
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                          "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                ' Credit-side closing for the opposite case. Open cr 300 with period dr 50 and cr
                ' 100 gives 400 against 50, so close_amt_cr is 350. When both sides are equal,
                ' both updates fire and both closing columns become 0. The side that neither
                ' update sets stays NULL until the normalization below.
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                        " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                ' Second normalization fills the closing column that the two updates left NULL, so
                ' the report reads 0 rather than NULL on the unused side.
                strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                  " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                  "update RPT_Barande set amt_dr=0 where amt_dr is null   " & " " & _
                  " update RPT_Barande set amt_cr=0 where amt_cr is null  " & " " & _
                  "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                  "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
            ElseIf Rdo_barance_Edit.Checked = True Then
                ' Adjustment-only sub-mode: AP_ACC_adjust_Item is the sole source. Every account's
                ' opening is 0 after normalization, and its closing equals the year's adjustment
                ' net.
                strSQL = "    delete RPT_Barande_1"
                Conn.Execute(strSQL)

                ' Probes for adjustment rows with the department, donor and Adj_code fragments.
                LoadRs("SELECT ac_code  FROM AP_ACC_adjust_Item  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & Adj_code & "", RSC)

                If RSC.RecordCount > 0 Then
                    ' Adjustment totals per ac_code go into the period columns. No AP_Office join
                    ' applies here; the filters are the year, Shr_Donnor and Adj_code.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  AP_ACC_adjust_Item  where     year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'    " & _
                              " " & Shr_Donnor & " " & Adj_code & "   group by  ac_code   "
                    Conn.Execute(strSQL)
                Else

                End If
                ' Here the opening columns are NULL on every staging row, so this step sets them
                ' all to 0.
                strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                 " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                 "update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & " " & _
                 " update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & " " & _
                 "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                 "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
                ' From here the collapse, netting and closing steps repeat those of the
                ' Rdo_barance_after branch. With zero openings, the closing comes from the period
                ' amounts alone.
                strSQL = "  delete RPT_Barande  "
                Conn.Execute(strSQL)
                strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & " " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(strSQL)
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                      " where open_amt_dr  >= open_amt_cr ")
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                " where open_amt_cr  >= open_amt_dr ")
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                     " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                  " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                  "update RPT_Barande set amt_dr=0 where amt_dr is null   " & " " & _
                  " update RPT_Barande set amt_cr=0 where amt_cr is null  " & " " & _
                  "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                  "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
            ElseIf Rdo_barance_Befor.Checked = True Then
                ' This sub-mode combines Opening, gen_jn and AP_ACC_adjust_Item totals for the
                ' year into one balance per account.
                LoadRs("SELECT acc_code  FROM Opening  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  ", RSC)

                If RSC.RecordCount > 0 Then
                    ' Same opening copy as in the Rdo_barance_after branch, restricted to offices
                    ' whose ck is '1'.
                    strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          "     SELECT  acc_code,amt_dr,amt_cr  from  " & _
                          "   Opening  " & _
                          "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id  " & _
                       " where  AP_Office.ck ='1'  and " & _
                          "   year(Opening.date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  "
                    Conn.Execute(strSQL)
                Else

                End If

                ' Journal probe: its result picks which of the two insert groups below runs.
                LoadRs("SELECT ac_code  FROM gen_jn  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & S_code & "", RSC)
                If RSC.RecordCount > 0 Then
                    ' Journal totals per account for offices with ck '1', filtered by Shr_Donnor
                    ' and S_code.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                             " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id  " & _
                             "  where AP_Office.ck ='1' and " & _
                             "  year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & Shr_Donnor & " " & S_code & "   group by  ac_code   "
                    Conn.Execute(strSQL)
                    ' Adjustment totals for the year are inserted in both branches, so they count
                    ' even when the probe finds no journal rows.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  AP_ACC_adjust_Item  where   year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & Shr_Donnor & " " & Adj_code & "   group by  ac_code   "
                    Conn.Execute(strSQL)
                Else
                    ' With no journal rows for the year, the adjustment totals are the only period
                    ' amounts in staging.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  AP_ACC_adjust_Item  where   year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & Shr_Donnor & " " & Adj_code & "   group by  ac_code   "
                    Conn.Execute(strSQL)
                End If

                strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                         " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                         "update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & " " & _
                         " update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & " " & _
                         "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                         "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
                strSQL = "  delete RPT_Barande  "
                Conn.Execute(strSQL)
                ' Collapse per ac_code, then net the opening and derive the closing exactly as in
                ' the Rdo_barance_after branch.
                strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & " " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(strSQL)
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                      " where open_amt_dr  >= open_amt_cr ")
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                          " where open_amt_cr  >= open_amt_dr ")
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                          "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                         " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                  " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                  "update RPT_Barande set amt_dr=0 where amt_dr is null   " & " " & _
                  " update RPT_Barande set amt_cr=0 where amt_cr is null  " & " " & _
                  "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                  "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
            ElseIf Rdo_barance_in_pay_after.Checked = True Then
                ' Restricts every source to account codes whose first character lies between '6'
                ' and '7'. StrAC is for tables whose column is ac_code; StrAC2 is for Opening,
                ' whose column is acc_code. Both start with and, so they can follow another
                ' condition.
                Dim StrAC As String, StrAC2 As String
                StrAC = "   and  left(ac_code,'1')>='6' and  left(ac_code,'1')<='7'    "
                StrAC2 = "    and  left(acc_code,'1')>='6' and  left(acc_code,'1')<='7'    "
                ' The Opening probe carries the class restriction as well, so only class 6 and 7
                ' opening rows are tested.
                LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(DT_Yearly.Value, "yyyy") & "'" & "  " & shr_Department & " " & Shr_Donnor & " " & StrAC2 & "  " & Open_code & "   ", RSC)
                If RSC.RecordCount > 0 Then

                    ' Class 6 and 7 opening rows are copied one for one, limited to offices whose
                    ' ck is '1'.
                    strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          "     SELECT  acc_code,amt_dr,amt_cr  from  " & _
                          "  Opening  " & _
                          "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id  " & _
                       " where  AP_Office.ck ='1'  and " & _
                          "   year(Opening.date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & StrAC2 & "  " & Open_code & "  "
                    Conn.Execute(strSQL)
                Else

                End If
                ' Journal probe for the year, limited to class 6 and 7 codes through StrAC.
                LoadRs("SELECT ac_code  FROM gen_jn  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & S_code & " " & StrAC & " ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Journal totals for class 6 and 7 accounts only. This sub-mode adds no
                    ' adjustments.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                             " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id  " & _
                             "  where AP_Office.ck ='1' and " & _
                               "   year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & Shr_Donnor & " " & S_code & " " & StrAC & "   group by  ac_code   "
                    Conn.Execute(strSQL)
                Else

                End If
                ' The same NULL-to-0 step as above, so the collapse below sums numbers only.
                strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                    " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                    "update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & " " & _
                    " update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & " " & _
                    "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                    "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
                strSQL = "  delete RPT_Barande  "
                Conn.Execute(strSQL)
                ' The rebuild and netting steps match the other sub-modes; the result holds class
                ' 6 and 7 accounts only.
                strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & " " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(strSQL)
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                      " where open_amt_dr  >= open_amt_cr ")
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                          " where open_amt_cr  >= open_amt_dr ")
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                          "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                         " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                  " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                  "update RPT_Barande set amt_dr=0 where amt_dr is null   " & " " & _
                  " update RPT_Barande set amt_cr=0 where amt_cr is null  " & " " & _
                  "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                  "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
            ElseIf Rdo_barance_in_pay_Befor.Checked = True Then
                ' The same class 6 and 7 restriction, with adjustment totals added as in the
                ' Rdo_barance_Befor branch.
                Dim StrAC As String, StrAC2 As String
                StrAC = "   and  left(ac_code,'1')>='6' and  left(ac_code,'1')<='7'    "
                StrAC2 = "    and  left(acc_code,'1')>='6' and  left(acc_code,'1')<='7'    "
                ' Opening probe with both the class restriction and Open_code.
                LoadRs("SELECT acc_code  FROM Opening  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & "  " & StrAC2 & "  " & Open_code & "   ", RSC)

                If RSC.RecordCount > 0 Then
                    strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          "     SELECT  acc_code,amt_dr,amt_cr  from  " & _
                          "  Opening  " & _
                          "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id  " & _
                       " where  AP_Office.ck ='1'  and " & _
                          "   year(Opening.date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & "  " & StrAC2 & "  " & Open_code & "  "
                    Conn.Execute(strSQL)
                Else

                End If

                ' Journal probe with S_code and the class restriction.
                LoadRs("SELECT ac_code  FROM gen_jn  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & "  " & S_code & "  " & StrAC & " ", RSC)
                If RSC.RecordCount > 0 Then
                    ' Journal totals per class 6 or 7 account for offices whose ck is '1'.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                             " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id  " & _
                             "  where AP_Office.ck ='1' and " & _
                            "   year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & Shr_Donnor & " " & S_code & "  " & StrAC & "   group by  ac_code   "
                    Conn.Execute(strSQL)
                    ' Adjustment totals are restricted by StrAC too, so no account outside classes
                    ' 6 and 7 enters staging.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  AP_ACC_adjust_Item  where   " & _
                             "  year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "' " & " " & Shr_Donnor & " " & Adj_code & "  " & StrAC & "     group by  ac_code   "
                    Conn.Execute(strSQL)
                Else
                    ' Adjustment-only insert, used when the journal has no matching rows for the
                    ' year.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  AP_ACC_adjust_Item  where   " & _
                             "  year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "' " & " " & Shr_Donnor & " " & Adj_code & "  " & StrAC & "     group by  ac_code   "
                    Conn.Execute(strSQL)
                End If

                ' Turns NULLs into 0 before the rebuild, as in the other sub-modes.
                strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                                    " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                                    "update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & " " & _
                                    " update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & " " & _
                                    "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                                    "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
                strSQL = "  delete RPT_Barande  "
                Conn.Execute(strSQL)
                ' The rebuild, netting and closing follow the same rules as the Rdo_barance_after
                ' branch.
                strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & " " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(strSQL)
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                     " where open_amt_dr  >= open_amt_cr ")
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                         " where open_amt_cr  >= open_amt_dr ")
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                         "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                        " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                  " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                  "update RPT_Barande set amt_dr=0 where amt_dr is null   " & " " & _
                  " update RPT_Barande set amt_cr=0 where amt_cr is null  " & " " & _
                  "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                  "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
            ElseIf Rdo_barance_income.Checked = True Then
                ' Income sub-mode: loads all three sources for the year. After the usual netting,
                ' it replaces the class 6 and 7 accounts with one net result posted to code 121 or
                ' 129.
                LoadRs("SELECT acc_code  FROM Opening  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & "  " & Open_code & "  ", RSC)
                If RSC.RecordCount > 0 Then
                    ' com_id is carried into staging here. The rebuild below groups by ac_code
                    ' alone, so per-office rows of one account merge into one result row.
                    strSQL = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr,com_id) " & _
                          "     SELECT  acc_code,amt_dr,amt_cr ,com_id     from  " & _
                          "  Opening  " & _
                          "  INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id  " & _
                       " where  AP_Office.ck ='1'  and " & _
                          "   year(Opening.date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & " " & Open_code & "  "
                    Conn.Execute(strSQL)
                Else

                End If

                ' Journal probe for the year under department, donor and S_code.
                LoadRs("SELECT ac_code  FROM gen_jn  where    year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & shr_Department & " " & Shr_Donnor & "  " & S_code & "", RSC)
                If RSC.RecordCount > 0 Then
                    ' Journal totals are grouped by ac_code and com_id, which gives one staging
                    ' row per account and office.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr,com_id) " & " " & _
                             " SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr),com_id  from  gen_jn " & _
                             " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id  " & _
                             "  where AP_Office.ck ='1' and " & _
                               "   year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "'  " & " " & Shr_Donnor & " " & S_code & "   group by  ac_code,com_id   "
                    Conn.Execute(strSQL)

                    ' Adjustment totals are also grouped by account and office and added alongside
                    ' the journal totals.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr,com_id) " & " " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr),com_id  from  AP_ACC_adjust_Item  where   " & _
                             "  year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "' " & " " & Shr_Donnor & " " & Adj_code & "   group by  ac_code,com_id   "
                    Conn.Execute(strSQL)
                Else
                    ' Used when the journal has no rows for the year, so the adjustments still
                    ' reach staging.
                    strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr,com_id) " & " " & _
                             " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr),com_id  from  AP_ACC_adjust_Item  where   " & _
                             "  year(date_work) = '" & Format(DT_Yearly.Value, "yyyy") & "' " & " " & Shr_Donnor & " " & Adj_code & "   group by  ac_code,com_id   "
                    Conn.Execute(strSQL)
                End If

                ' NULL-to-0 normalization, so the grouped sums below are numeric.
                strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                                     " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                                     "update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & " " & _
                                     " update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & " " & _
                                     "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                                     "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
                strSQL = "  delete RPT_Barande  "
                Conn.Execute(strSQL)
                ' The group-by drops com_id. For example, two staging rows for one account from
                ' offices 1 and 2, with amt_dr 100 and 40, become one result row with amt_dr 140.
                strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & " " & _
                         "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
                Conn.Execute(strSQL)


                ' Opening netting and closing derivation follow the same rules as the other
                ' sub-modes, before the 121/129 rework starts.
                Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                      " where open_amt_dr  >= open_amt_cr ")
                Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                           " where open_amt_cr  >= open_amt_dr ")
                Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                         "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                      " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
                strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                  " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                  "update RPT_Barande set amt_dr=0 where amt_dr is null   " & " " & _
                  " update RPT_Barande set amt_cr=0 where amt_cr is null  " & " " & _
                  "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                  "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
                Conn.Execute(strSQL)
                ' Checked: the net result of classes 6 and 7 is merged with the existing 121 and
                ' 129 balances, with opening and period amounts netted to one code. Unchecked: the
                ' Else path below handles it, and its behaviour depends on AllUser.Office_com2.
                If chk_121_129.Checked = True Then
                    ' RPT_Barande_121_129 uses lck as a marker. Intermediate rows are written with
                    ' 0 and summary rows with 1, and a later delete of lck=0 leaves only the
                    ' summaries.
                    strSQL = " delete  RPT_Barande_121_129"
                    Conn.Execute(strSQL)
                    ' Writes one row per leading digit, '6' and '7', holding only their period
                    ' totals; opening and closing are written as 0.
                    strSQL = "   insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                             "   select LEFT (ac_code,1),0,0,SUM(amt_dr),SUM(amt_cr),0,0,0 from RPT_Barande   where  left(ac_code,'1')>='6' and  left(ac_code,'1')<='7'  " & _
                             " group by LEFT (ac_code,1)"
                    Conn.Execute(strSQL)
                    ' Adds a row with code 1 that sums both classes; the lck=0 delete then leaves
                    ' only this row. An aggregate without GROUP BY returns one row even when
                    ' nothing matches, so with no class 6 or 7 accounts this row holds NULL sums.
                    strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select 1,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),1 from RPT_Barande_121_129 "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande_121_129 where lck=0  "
                    Conn.Execute(strSQL)
                    ' RPT_Barande2 is cleared before it receives the net result.
                    strSQL = " delete  RPT_Barande2 "
                    Conn.Execute(strSQL)
                    ' Net result of classes 6 and 7 when debits exceed credits. For example, dr
                    ' 1200 with cr 900 gives amt_dr 300. '7_6' is only a row label here.
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select '7_6',0,0,  amt_dr -amt_cr ,0,0,0,0 from RPT_Barande_121_129 where  amt_cr- amt_dr<0  "
                    Conn.Execute(strSQL)
                    ' Otherwise the difference goes to amt_cr, because this column list names
                    ' amt_cr before amt_dr. For example, dr 850 with cr 1100 gives amt_cr 250.
                    ' With NULL sums neither condition holds, and no row is written.
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,amt_cr,amt_dr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select '7_6',0,0, amt_cr- amt_dr,0,0,0,0 from RPT_Barande_121_129 where  amt_cr- amt_dr>=0  "
                    Conn.Execute(strSQL)
                    ' The work table is emptied so it can be refilled around codes 121 and 129.
                    strSQL = " delete  RPT_Barande_121_129   "
                    Conn.Execute(strSQL)

                    ' A net debit result is posted under code 129. The integer literal is stored
                    ' in ac_code and is compared later as the text '129'.
                    strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select 129,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,0 from RPT_Barande2  " & _
                           " where amt_dr>0 "
                    Conn.Execute(strSQL)
                    ' A net credit result is posted under code 121. A result of exactly 0 produces
                    ' neither row.
                    strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                             "   select 121,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,0 from RPT_Barande2  " & _
                             " where amt_cr>0 "
                    Conn.Execute(strSQL)
                    ' Adds the existing balances of every RPT_Barande account whose code starts
                    ' with 121, summed under the three-character code '121'. For example,
                    ' sub-accounts 1211 and 1215 merge into one row.
                    strSQL = "   insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                       "   select LEFT (ac_code,3),SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr),SUM(close_amt_cr ),0 from RPT_Barande   where  " & _
                       "  LEFT (ac_code,3)='121'   group by LEFT (ac_code,3)"
                    Conn.Execute(strSQL)
                    ' Does the same for accounts whose code starts with 129.
                    strSQL = "   insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                      "   select LEFT (ac_code,3),SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr),SUM(close_amt_cr ),0 from RPT_Barande   where  " & _
                      "  LEFT (ac_code,3)='129'   group by LEFT (ac_code,3)"
                    Conn.Execute(strSQL)
                    ' Merges the result row with the existing balance of the same code. For
                    ' example, '121' with result cr 250 and an existing period cr 1000 becomes one
                    ' lck=1 row with amt_cr 1250. The delete below then removes the lck=0 inputs.
                    strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select ac_code,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),1 from RPT_Barande_121_129 group by ac_code "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande_121_129 where lck=0  "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande2 "
                    Conn.Execute(strSQL)
                    ' Totals the openings of 121 and 129 in a code-1 row so they can be netted to
                    ' a single code.
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select 1,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),0 from RPT_Barande_121_129    "
                    Conn.Execute(strSQL)
                    ' A net opening debit moves to '129'. For example, 129 open dr 400 with 121
                    ' open cr 150 gives '129' open dr 250.
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,lck) " & _
                           "   select '129', open_amt_dr-open_amt_cr,0,1 from RPT_Barande2  " & _
                            " where  open_amt_cr- open_amt_dr<0  "
                    Conn.Execute(strSQL)
                    ' A net opening credit goes to '121'; the column list names open_amt_cr first,
                    ' so the difference lands there. An exact balance yields no row, which leaves
                    ' both openings at 0 after the updates below.
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_cr,open_amt_dr,lck) " & _
                           "   select '121', open_amt_cr-open_amt_dr,0,1 from RPT_Barande2  " & _
                         " where  open_amt_cr- open_amt_dr>0  "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande2  where  lck=0"
                    Conn.Execute(strSQL)
                    ' Openings are zeroed first because the copy below touches only codes present
                    ' in RPT_Barande2. The code on the other side must therefore read 0.
                    Conn.Execute("  Update  RPT_Barande_121_129 set   open_amt_dr =0   ")
                    Conn.Execute(" Update  RPT_Barande_121_129 set   open_amt_cr = 0   ")
                    ' UPDATE ... FROM copies the netted opening onto the matching code. In the
                    ' example, '129' gets open dr 250 and '121' keeps 0.
                    Conn.Execute("  Update  RPT_Barande_121_129 set   open_amt_dr =  RPT_Barande2.open_amt_dr  from RPT_Barande2 " & _
                          " where RPT_Barande_121_129.ac_code=RPT_Barande2.ac_code    ")
                    Conn.Execute("  Update  RPT_Barande_121_129 set   open_amt_cr =  RPT_Barande2.open_amt_cr  from RPT_Barande2 " & _
                        " where RPT_Barande_121_129.ac_code=RPT_Barande2.ac_code    ")

                    ' RPT_Barande2 is reused to net the period amounts of 121 and 129.
                    strSQL = " delete  RPT_Barande2 "
                    Conn.Execute(strSQL)
                    ' Writes the period debit of 121 and the period debit and credit of 129 as
                    ' code-1 rows. The next statements total them in one lck=1 row and drop the
                    ' inputs.
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select 1,0,0,SUM(amt_dr ),0,0,0,0 from RPT_Barande_121_129  where ac_code ='121'   "
                    Conn.Execute(strSQL)
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select 1,0,0,SUM(amt_dr ),SUM(amt_cr),0,0,0 from RPT_Barande_121_129  where ac_code ='129'   "
                    Conn.Execute(strSQL)
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select 1,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),1 from RPT_Barande2    "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande2  where  lck=0"
                    Conn.Execute(strSQL)
                    ' When the combined debit exceeds the credit, the difference is written under
                    ' '129'. For example, debit 700 with credit 300 gives '129' amt_dr 400.
                    strSQL = "  insert into  RPT_Barande2 (ac_code,amt_dr,amt_cr,lck) " & _
                           "   select '129', amt_dr-amt_cr,0,1 from RPT_Barande2  " & _
                           " where  amt_cr- amt_dr<0  "
                    Conn.Execute(strSQL)
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_cr,open_amt_dr,lck) " & _
                           "   select '121', open_amt_cr-open_amt_dr,0,1 from RPT_Barande2  " & _
                           " where  open_amt_cr- open_amt_dr>0  "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande2  where  lck=0"
                    Conn.Execute(strSQL)
                    ' Clears 121's period debit and 129's period credit before the copy from
                    ' RPT_Barande2.
                    Conn.Execute("  Update  RPT_Barande_121_129 set   amt_dr =0 where ac_code ='121'  ")
                    Conn.Execute(" Update  RPT_Barande_121_129 set   amt_cr = 0 where ac_code ='129' ")
                    ' Copies the netted period amounts onto the code that RPT_Barande2 holds; rows
                    ' without a match keep their current values.
                    Conn.Execute("  Update  RPT_Barande_121_129 set   amt_dr =  RPT_Barande2.amt_dr  from RPT_Barande2 " & _
                        " where RPT_Barande_121_129.ac_code=RPT_Barande2.ac_code    ")
                    Conn.Execute("  Update  RPT_Barande_121_129 set   amt_cr =  RPT_Barande2.amt_cr  from RPT_Barande2 " & _
                         " where RPT_Barande_121_129.ac_code=RPT_Barande2.ac_code    ")
                    ' Both closing columns are reset because the two conditional updates below
                    ' each set one side only, or both when the sides are equal.
                    Conn.Execute("  Update  RPT_Barande_121_129 set   close_amt_dr =0   ")
                    Conn.Execute(" Update  RPT_Barande_121_129 set   close_amt_cr = 0   ")
                    Conn.Execute("  Update  RPT_Barande_121_129 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                          "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                    Conn.Execute(" Update  RPT_Barande_121_129 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                         " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


                    ' Removes all 121 and 129 accounts, sub-accounts included, and replaces them
                    ' with the merged rows. The class 6 and 7 accounts are then deleted, since
                    ' their net now sits in 121 or 129.
                    strSQL = " delete  RPT_Barande where  LEFT (ac_code,3)='121'   "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande where  LEFT (ac_code,3)='129'   "
                    Conn.Execute(strSQL)
                    strSQL = "   insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr)  " & _
                             "  select ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr  from RPT_Barande_121_129 "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande where  LEFT (ac_code,1)='6'   "
                    Conn.Execute(strSQL)

                    strSQL = " delete  RPT_Barande where  LEFT (ac_code,1)='7'   "
                    Conn.Execute(strSQL)
                Else
                    ' Unchecked path: repeats the net-result and 121/129 aggregation steps of the
                    ' checked path, up to the insert of the existing balances.
                    strSQL = " delete  RPT_Barande_121_129"
                    Conn.Execute(strSQL)
                    ' Writes the period totals per leading digit '6' and '7', to be folded into
                    ' one code-1 row next.
                    strSQL = "   insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                             "   select LEFT (ac_code,1),0,0,SUM(amt_dr),SUM(amt_cr),0,0,0 from RPT_Barande   where  left(ac_code,'1')>='6' and  left(ac_code,'1')<='7'  " & _
                             " group by LEFT (ac_code,1)"
                    Conn.Execute(strSQL)
                    strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select 1,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),1 from RPT_Barande_121_129 "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande_121_129 where lck=0  "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande2 "
                    Conn.Execute(strSQL)
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select '7_6',0,0,  amt_dr -amt_cr ,0,0,0,0 from RPT_Barande_121_129 where  amt_cr- amt_dr<0  "
                    Conn.Execute(strSQL)
                    strSQL = "  insert into  RPT_Barande2 (ac_code,open_amt_dr,open_amt_cr,amt_cr,amt_dr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select '7_6',0,0, amt_cr- amt_dr,0,0,0,0 from RPT_Barande_121_129 where  amt_cr- amt_dr>=0  "
                    Conn.Execute(strSQL)
                    strSQL = " delete  RPT_Barande_121_129   "
                    Conn.Execute(strSQL)

                    ' A net debit result goes under 129 and a net credit result under 121, as in
                    ' the checked path.
                    strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                           "   select 129,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,0 from RPT_Barande2  " & _
                           " where amt_dr>0  "
                    Conn.Execute(strSQL)
                    strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                             "   select 121,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,0 from RPT_Barande2  " & _
                             " where amt_cr>0   "
                    Conn.Execute(strSQL)
                    strSQL = "   insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                       "   select LEFT (ac_code,3),SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr),SUM(close_amt_cr ),0 from RPT_Barande   where  " & _
                       "  LEFT (ac_code,3)='121'   group by LEFT (ac_code,3)"
                    Conn.Execute(strSQL)
                    strSQL = "   insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                      "   select LEFT (ac_code,3),SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr),SUM(close_amt_cr ),0 from RPT_Barande   where  " & _
                      "  LEFT (ac_code,3)='129'   group by LEFT (ac_code,3)"
                    Conn.Execute(strSQL)

                    ' With AllUser.Office_com2 empty, rows are merged per code as in the checked
                    ' path. Otherwise everything is summed into one code-1 row and redistributed.
                    If AllUser.Office_com2 = "" Then

                        strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                         "   select ac_code,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),1 from RPT_Barande_121_129 group by ac_code "
                        Conn.Execute(strSQL)
                        strSQL = " delete  RPT_Barande_121_129 where lck=0  "
                        Conn.Execute(strSQL)
                    Else
                        ' All rows, the net result included, collapse into one code-1 row with
                        ' lck=1, and the delete leaves only that row.
                        strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                         "   select 1,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),1 from RPT_Barande_121_129  "
                        Conn.Execute(strSQL)
                        strSQL = " delete  RPT_Barande_121_129 where lck=0  "
                        Conn.Execute(strSQL)
                        ' The total is copied under '121' when its opening credit is positive and
                        ' under '129' when its opening debit is positive. Both rows appear when
                        ' both are positive.
                        strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                        "   select 121,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),1 from RPT_Barande_121_129 where open_amt_cr>0  "
                        Conn.Execute(strSQL)
                        strSQL = "  insert into  RPT_Barande_121_129 (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr,lck) " & _
                         "   select 129,SUM(open_amt_dr),SUM(open_amt_cr ),SUM(amt_dr ),SUM(amt_cr),SUM(close_amt_dr ),SUM(close_amt_cr ),1 from RPT_Barande_121_129 where open_amt_dr>0  "
                        Conn.Execute(strSQL)
                        ' Removes the code-1 total, leaving only the rows written under 121 and
                        ' 129.
                        strSQL = " delete  RPT_Barande_121_129 where ac_code=1   "
                        Conn.Execute(strSQL)
                        ' SUM over no matching rows returns NULL. A 121 or 129 row whose condition
                        ' above matched nothing therefore carries NULL openings and is removed
                        ' here.
                        strSQL = " delete  RPT_Barande_121_129 where   open_amt_dr is null  or   open_amt_cr is null "
                        Conn.Execute(strSQL)
                    End If

                    ' Closing is reset and recomputed for the remaining rows, by the same rule
                    ' used for RPT_Barande.
                    Conn.Execute("  Update  RPT_Barande_121_129 set   close_amt_dr =0   ")
                    Conn.Execute(" Update  RPT_Barande_121_129 set   close_amt_cr = 0   ")

                    Conn.Execute("  Update  RPT_Barande_121_129 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                        "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
                    Conn.Execute(" Update  RPT_Barande_121_129 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                        " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

                    ' With AllUser.Office_com2 empty, the work rows are written back by sign: the
                    ' row with a positive closing credit goes to '121' and the row with a positive
                    ' closing debit goes to '129'.
                    If AllUser.Office_com2 = "" Then

                        ' Probes for an existing '121' row in the result. This is an exact code
                        ' match, so sub-accounts such as 1211 do not count.
                        LoadRs("SELECT ac_code  FROM RPT_Barande  where ac_code='121' ", RSC)
                        If RSC.RecordCount = 0 Then

                            ' Inserts under '121' every work row whose closing credit is positive,
                            ' whatever its own code. If no row qualifies, nothing is inserted.
                            strSQL = "   insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr) " & _
                             " select  '121',open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr  from RPT_Barande_121_129  " & _
                             " where   close_amt_cr>0 "
                            Conn.Execute(strSQL)

                        Else

                            ' The existing '121' row takes the period and closing amounts of the
                            ' work row with a positive closing credit. Its opening columns keep
                            ' their current values.
                            strSQL = " update   RPT_Barande set RPT_Barande.amt_dr=RPT_Barande_121_129.amt_dr, RPT_Barande.amt_cr=RPT_Barande_121_129.amt_cr, RPT_Barande.close_amt_dr=RPT_Barande_121_129.close_amt_dr ," & _
                                      " RPT_Barande.close_amt_cr=RPT_Barande_121_129.close_amt_cr  from RPT_Barande_121_129   " & _
                                      " where RPT_Barande_121_129.close_amt_cr>0 and  RPT_Barande.ac_code='121'  "
                            Conn.Execute(strSQL)
                        End If
                        ' The same probe and write-back for '129', driven by a positive closing
                        ' debit.
                        LoadRs("SELECT ac_code  FROM RPT_Barande  where ac_code='129' ", RSC)
                        If RSC.RecordCount = 0 Then
                            ' Inserts under '129' every work row whose closing debit is positive.
                            strSQL = "   insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr) " & _
                             " select  '129',open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr  from RPT_Barande_121_129  " & _
                             " where   close_amt_dr>0 "
                            Conn.Execute(strSQL)

                        Else

                            ' The existing '129' row takes the period and closing amounts of the
                            ' qualifying work row; its openings are not changed.
                            strSQL = " update   RPT_Barande set RPT_Barande.amt_dr=RPT_Barande_121_129.amt_dr, RPT_Barande.amt_cr=RPT_Barande_121_129.amt_cr, RPT_Barande.close_amt_dr=RPT_Barande_121_129.close_amt_dr ," & _
                                      " RPT_Barande.close_amt_cr=RPT_Barande_121_129.close_amt_cr  from RPT_Barande_121_129   " & _
                                      " where RPT_Barande_121_129.close_amt_dr>0 and  RPT_Barande.ac_code='129'  "
                            Conn.Execute(strSQL)
                        End If
                    Else
                        ' Otherwise all 121 and 129 accounts, sub-accounts included, are replaced
                        ' wholesale by the work rows.
                        strSQL = " delete  RPT_Barande where  LEFT (ac_code,3)='121'   "
                        Conn.Execute(strSQL)
                        strSQL = " delete  RPT_Barande where  LEFT (ac_code,3)='129'   "
                        Conn.Execute(strSQL)
                        strSQL = "   insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr)  " & _
                         "  select  ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr,close_amt_dr,close_amt_cr  from RPT_Barande_121_129 "
                        Conn.Execute(strSQL)
                    End If
                    ' Class 6 and 7 accounts leave the result in both Office_com2 cases, since
                    ' their net now sits in 121 or 129.
                    strSQL = " delete  RPT_Barande where  LEFT (ac_code,1)='6'   "
                    Conn.Execute(strSQL)

                    strSQL = " delete  RPT_Barande where  LEFT (ac_code,1)='7'   "
                    Conn.Execute(strSQL)
                End If
            End If
        Else
            ' Date-range mode: amounts come from the USD columns amt_USD_dr and amt_USD_cr. Dates
            ' are passed as yyyy-MM-dd text, and BETWEEN includes both ends.
            Dim StrY As Integer, StrY1 As Integer
            StrY = CInt(Format(dpFromDate.Value, "yyyy"))
            StrY1 = CInt(Format(dpToDate.Value, "yyyy"))
            StrY = StrY - 1
            StrY1 = StrY1 - 1
            'Calculate Open Blance
            LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Shr_Donnor & " ", RSC)

            If RSC.RecordCount > 0 Then
                ' When the range contains Opening rows, those rows become the opening. The batch
                ' starts by clearing staging; the deletes at the top of the method run only in
                ' year mode. No AP_Office join applies in this mode.
                strSQL2 = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                          "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  " & _
                          "  Opening  " & _
                          " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & " " & Shr_Donnor & ""

                Conn.Execute(strSQL2)
            Else
                ' Otherwise every Opening row dated before the From date is used as the opening.
                strSQL2 = "    delete RPT_Barande_1 " & " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                         "     SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  " & _
                         "  Opening  " & _
                         " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & shr_Department & " " & Shr_Donnor & ""

                Conn.Execute(strSQL2)
            End If


            ' Journal probe over the range, with Office_com2 as an extra filter fragment.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & " " & Shr_Donnor & "  " & Office_com2 & "", RSC)

            If RSC.RecordCount > 0 Then
                ' Journal totals for the range go into the period columns.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & " " & _
                         " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  " & _
                          " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & " " & Shr_Donnor & " " & Office_com2 & "   group by  ac_code   "
                Conn.Execute(strSQL)
                ' All journal movement before the From date is added as opening. For example,
                ' Opening dr 1000 plus earlier journal dr 200 and cr 50 sums to open dr 1200 and
                ' cr 50, which is netted below to dr 1150.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & " " & _
                        " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  " & _
                         " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & " " & Shr_Donnor & " " & Office_com2 & "   group by  ac_code   "
                Conn.Execute(strSQL)
            Else
                ' With no journal rows in the range, only the pre-range journal is added as
                ' opening, so the period columns end as 0 after normalization.
                strSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & " " & _
                          " SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn  " & _
                          " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & " " & Shr_Donnor & " " & Office_com2 & "   group by  ac_code   "
                Conn.Execute(strSQL)
            End If


            strSQL = "  update RPT_Barande set open_amt_dr=0    " & _
                  " update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(strSQL)

            ' NULL-to-0 normalization of staging, needed for the same reason as in year mode.
            strSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                    " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                    "update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " & " " & _
                    " update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & " " & _
                    "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                    "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"


            Conn.Execute(strSQL)

            ' Emptied before the rebuild, so only accounts present in staging appear in the
            ' result.
            strSQL = "  delete RPT_Barande  "
            Conn.Execute(strSQL)

            ' Collapses staging to one row per ac_code, summing opening and period amounts.
            strSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " & " " & _
                      "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
            Conn.Execute(strSQL)

            ' Opening netting and closing derivation follow the same rules as in year mode.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
                  " where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0     " & _
                      " where open_amt_cr  >= open_amt_dr ")
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                          "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                    " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Fills the unused closing side with 0.
            strSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " & " " & _
                 " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & " " & _
                 "update RPT_Barande set amt_dr=0 where amt_dr is null   " & " " & _
                 " update RPT_Barande set amt_cr=0 where amt_cr is null  " & " " & _
                 "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " & " " & _
                 "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(strSQL)

        End If
    End Sub
End Class
