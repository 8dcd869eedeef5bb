' Builds trial-balance style report tables in the database by running SQL through the ADODB
' connection Conn, turning journal and opening entries into per-account debit and credit columns.
' ComboBox1 picks an account-code range, and form-level filter strings such as Shr_Donnor and
' shr_cuntry are appended to each WHERE clause. Rdo_kip chooses between two pipelines: one over
' amt_dr/amt_cr with an AP_Office check into RPT_Barande_10Col1 and RPT_Barande_10Col, the other
' over USD columns into RPT_Barande_1 and RPT_Barande. Each pipeline must run in order: clear,
' insert, zero nulls, group, net, then compute closing balances.
Imports ADODB
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the report tables for the period dpFromDate to dpToDate, returning nothing; results
    ''' live only in the database tables it rewrites.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim WhereCode As String

        ' Filters on the first character of ac_code compared as text: index 0 adds no filter,
        ' index 1 keeps codes starting '6' to '7', any other index keeps codes starting '1' to
        ' '5'.
        If ComboBox1.SelectedIndex = 0 Then
            WhereCode = ""
        ElseIf ComboBox1.SelectedIndex = 1 Then
            WhereCode = "   and  left(ac_code,'1')>='6' and  left(ac_code,'1')<='7'    "
        Else
            WhereCode = "   and  left(ac_code,'1')>='1' and  left(ac_code,'1')<='5'    "

        End If

        ' Same ranges as WhereCode, but against the acc_code column, because the Opening table
        ' names its account column differently from gen_jn.
        Dim WhereOpenCode As String

        If ComboBox1.SelectedIndex = 0 Then
            WhereOpenCode = ""
        ElseIf ComboBox1.SelectedIndex = 1 Then
            WhereOpenCode = "    and  left(acc_code,'1')>='6' and  left(acc_code,'1')<='7'    "
        Else
            WhereOpenCode = "    and  left(acc_code,'1')>='1' and  left(acc_code,'1')<='5'    "

        End If

        ' Checked Rdo_kip uses local-currency amounts, an AP_Office ck = '1' join and opening rows
        ' bounded to the from-date's year; unchecked uses the USD columns with no office join.
        If Rdo_kip.Checked Then
            Dim y1, y2 As Integer
            y1 = Format(dpFromDate.Value, "yyyy")
            y2 = Format(dpToDate.Value, "yyyy")
            y1 = y1 - 1
            y2 = y2 - 1
            Dim sqlk As String

            ' Empties the staging table first so that rows left over from an earlier run are not
            ' summed into this report.
            sqlk = "    delete RPT_Barande_10Col1 "
            Conn.Execute(sqlk)

            ' RSC is used only as an existence probe; the probe has no AP_Office join, so the
            ' insert below may still add fewer rows than the probe found.
            LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & WhereOpenCode & " " & Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                Dim sql As String
                ' Copies each opening row unsummed; duplicates per account are merged later by the
                ' GROUP BY into RPT_Barande_10Col.
                sql = "    delete RPT_Barande_10Col1 " & _
                " insert into  RPT_Barande_10Col1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "    SELECT  Opening.acc_code,Opening.amt_dr,Opening.amt_cr    from  Opening   " & _
                " INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id   " & _
                " where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & "  " & Shr_Donnor & " " & WhereOpenCode & " " & Open_code & " "
                Conn.Execute(sql)

            End If


            ' Probes for journal rows inside the period; BETWEEN includes both the from and to
            ' dates.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "  " & Shr_Donnor & "  " & S_code & " " & WhereCode & " ", RSC)

            If RSC.RecordCount > 0 Then
                Dim sql As String
                ' Period movements, summed per account, go into amt_dr/amt_cr.
                sql = "     insert into  RPT_Barande_10Col1 (ac_code,amt_dr,amt_cr)  " & _
                "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr) " & _
                "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
                "  where AP_Office.ck ='1'  and gen_jn.date_work   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & " " & S_code & " " & WhereCode & "    group by  ac_code   "
                Conn.Execute(sql)
                ' Earlier movements of the same calendar year go into Pream_dr/Pream_cr; for
                ' example, a from-date in April takes January through March of that year and
                ' nothing from the year before.
                sql = "     insert into  RPT_Barande_10Col1 (ac_code,Pream_dr,Pream_cr)  " & _
                "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  " & _
                "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
                "  where AP_Office.ck ='1'  and gen_jn.date_work     < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(gen_jn.date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & " " & S_code & " " & WhereCode & "     group by  ac_code   "
                Conn.Execute(sql)
            Else
                Dim sql As String
                ' With no journal rows in the period, only the same-year earlier movements are
                ' loaded.
                sql = "     insert into  RPT_Barande_10Col1 (ac_code,Pream_dr,Pream_cr)  " & _
                "SELECT  gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  " & _
                "from  gen_jn  INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id   " & _
                "  where AP_Office.ck ='1'  and   gen_jn.date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'  and   year(gen_jn.date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & shr_cuntry & "  " & Shr_Donnor & " " & S_code & "   group by  gen_jn.ac_code   "
                Conn.Execute(sql)

            End If
            ' Each staging row fills only some columns, so nulls are set to zero here; otherwise a
            ' SUM over an account whose rows are all null would give null and the later additions
            ' would give null too.
            sqlk = "  update RPT_Barande_10Col1 set open_amt_dr=0 where open_amt_dr is null " & _
                    "  update RPT_Barande_10Col1 set open_amt_cr=0 where open_amt_cr is null  " & _
                    " update RPT_Barande_10Col1 set Pream_dr=0 where Pream_dr is null  " & _
                    "  update RPT_Barande_10Col1 set Pream_cr=0 where Pream_cr is null  " & _
                   "update RPT_Barande_10Col1 set amt_dr=0 where amt_dr is null  " & _
                     "  update RPT_Barande_10Col1 set amt_cr=0 where amt_cr is null  " & _
                   "update RPT_Barande_10Col1 set Ftot_dr=0 where Ftot_dr is null  " & _
                     "  update RPT_Barande_10Col1 set Ftot_cr=0 where Ftot_cr is null  " & _
                    "update RPT_Barande_10Col1 set close_amt_dr=0 where close_amt_dr is null  " & _
                     "  update RPT_Barande_10Col1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sqlk)

            ' The final table is rebuilt from scratch; the GROUP BY below gives one row per
            ' account however many staging rows it had.
            sqlk = "  delete RPT_Barande_10Col  "
            Conn.Execute(sqlk)
            sqlk = "     insert into  RPT_Barande_10Col (ac_code,open_amt_dr,open_amt_cr,Pream_dr,Pream_cr,amt_dr,amt_cr)   " & _
           " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(Pream_dr),sum(Pream_cr),sum(amt_dr),sum(amt_cr)" & _
            " from RPT_Barande_10Col1 group by ac_code"
            Conn.Execute(sqlk)

            ' Nets opening debit against credit so at most one side stays nonzero: dr 500, cr 200
            ' becomes dr 300, cr 0, and the next update's condition 0 >= 300 then fails. When both
            ' sides are equal, both updates leave zeros.
            Conn.Execute("  Update  RPT_Barande_10Col set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
             " where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande_10Col set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0    " & _
            "  where open_amt_cr  >= open_amt_dr ")
            ' Same netting for the earlier same-year movements, so Pream_dr and Pream_cr feed Ftot
            ' as a single net side.
            Conn.Execute("  Update  RPT_Barande_10Col set   Pream_dr = Pream_dr - Pream_cr,Pream_cr=0     " & _
              " where Pream_dr  >= Pream_cr ")
            Conn.Execute("  Update  RPT_Barande_10Col set   Pream_cr = Pream_cr - Pream_dr ,Pream_dr=0    " & _
            "  where Pream_cr  >= Pream_dr ")


            ' Ftot is the year-to-date total per side: netted earlier movements plus period
            ' movements.
            Conn.Execute("  Update  RPT_Barande_10Col set   Ftot_dr =   Pream_dr+amt_dr ")
            Conn.Execute("  Update  RPT_Barande_10Col set   Ftot_cr =   Pream_cr+amt_cr ")

            ' Closing balance goes to whichever side is larger: open_dr 300, Ftot_dr 150, open_cr
            ' 0, Ftot_cr 400 gives 450 against 400, so close_amt_dr = 50. The credit update then
            ' fails its condition and leaves close_amt_cr null.
            Conn.Execute("  Update  RPT_Barande_10Col set   close_amt_dr = (open_amt_dr + Ftot_dr) - (open_amt_cr + Ftot_cr)   " & _
                " where open_amt_dr + Ftot_dr  >= open_amt_cr+Ftot_cr    ")
            Conn.Execute(" Update  RPT_Barande_10Col set   close_amt_cr =  (open_amt_cr + Ftot_cr)  -  (open_amt_dr + Ftot_dr)   where  open_amt_cr + Ftot_cr >=  open_amt_dr + Ftot_dr     ")

            ' Zeroes the closing side that neither update above set, and any other column left
            ' null.
            sqlk = "  update RPT_Barande_10Col set open_amt_dr=0 where open_amt_dr is null " & _
                    "  update RPT_Barande_10Col set open_amt_cr=0 where open_amt_cr is null  " & _
                    " update RPT_Barande_10Col set Pream_dr=0 where Pream_dr is null  " & _
                    "  update RPT_Barande_10Col set Pream_cr=0 where Pream_cr is null  " & _
                   "update RPT_Barande_10Col set amt_dr=0 where amt_dr is null  " & _
                     "  update RPT_Barande_10Col set amt_cr=0 where amt_cr is null  " & _
                   "update RPT_Barande_10Col set Ftot_dr=0 where Ftot_dr is null  " & _
                     "  update RPT_Barande_10Col set Ftot_cr=0 where Ftot_cr is null  " & _
                    "update RPT_Barande_10Col set close_amt_dr=0 where close_amt_dr is null  " & _
                     "  update RPT_Barande_10Col set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sqlk)

        Else

            Dim y1, y2 As Integer
            y1 = Format(dpFromDate.Value, "yyyy")
            y2 = Format(dpToDate.Value, "yyyy")
            y1 = y1 - 1
            y2 = y2 - 1
            Dim sqlk As String

            ' In this branch opening rows are taken from within the period itself, using the USD
            ' columns.
            LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  " & Shr_Donnor & " " & Office_Open & " ", RSC)
            If RSC.RecordCount > 0 Then
                Dim sql As String
                ' Opening rows dated inside the period are copied; the delete in front clears the
                ' staging table in the same batch.
                sql = "    delete RPT_Barande_1 " & _
                " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "    SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening   " & _
                " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & " " & Shr_Donnor & " " & Office_Open & " "
                Conn.Execute(sql)

            Else
                Dim sql As String
                ' With no opening rows in the period, opening rows dated before the from-date are
                ' used instead.
                sql = "    delete RPT_Barande_1 " & _
                " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "    SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening   " & _
                " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & shr_Department & " " & Shr_Donnor & " " & Office_Open & " "
                Conn.Execute(sql)

            End If

            ' Probes for journal rows in the period; Office_com2 replaces the AP_Office join used
            ' by the other branch.
            LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & " " & Shr_Donnor & "  " & Office_com2 & "", RSC)

            If RSC.RecordCount > 0 Then
                Dim sql As String
                ' In-period USD movements per account go into amt_dr/amt_cr.
                sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " & _
                "from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & shr_cuntry & "  " & Shr_Donnor & " " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(sql)
                ' Unlike the other branch, all journal rows before the from-date, with no year
                ' bound, are added to the opening columns, so opening equals the Opening rows plus
                ' all earlier journal activity.
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " & _
                "from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & shr_cuntry & "  " & Shr_Donnor & " " & Office_com2 & "    group by  ac_code   "
                Conn.Execute(sql)
            Else
                Dim sql As String
                sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  " & _
                "from  gen_jn  where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & shr_cuntry & "  " & Shr_Donnor & " " & Office_com2 & "    group by  ac_code   "

                Conn.Execute(sql)

            End If
            ' Zeroes the opening columns of RPT_Barande before that table is emptied and refilled
            ' below.
            sqlk = "  update RPT_Barande set open_amt_dr=0  " & _
              "  update RPT_Barande set open_amt_cr=0  "
            Conn.Execute(sqlk)
            ' Zero-fills staging nulls so the grouped SUMs and the additions in the closing
            ' formulas do not turn null.
            sqlk = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                    "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " & _
                   " update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                     "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                    "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                     "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sqlk)

            sqlk = "  delete RPT_Barande  "
            Conn.Execute(sqlk)

            ' One row per account, summing opening rows, earlier journal rows and period movements
            ' from staging.
            sqlk = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
           " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr)" & _
            " from RPT_Barande_1 group by ac_code"
            Conn.Execute(sqlk)

            ' Nets opening debit and credit to one side, as in the other branch.
            Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0    " & _
            " where open_amt_dr  >= open_amt_cr ")
            Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0    " & _
            "  where open_amt_cr  >= open_amt_dr ")
            ' Closing is opening plus movements on each side, netted to the larger side: open_dr
            ' 0, amt_dr 700, open_cr 250, amt_cr 100 gives 700 against 350, so close_amt_dr = 350.
            Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " & _
                " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Zeroes the closing side that the netting updates left null, so the report shows 0
            ' rather than blank.
            sqlk = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
                     "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " & _
                   " update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
                     "  update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                    "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
                     "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(sqlk)

        End If
    End Sub
End Class
