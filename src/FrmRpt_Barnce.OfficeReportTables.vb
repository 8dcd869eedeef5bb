' Builds debit/credit balance tables for a report, and fills the FG_Plaid grid with bill rows.
' SUM_OPENSUPP_Office first clears the staging table RPT_Barande_1 and loads it with opening
' amounts, period movements and pre-period movements. It then collapses the staging rows into
' RPT_Barande, one row per account (or per office and account), and nets each side into opening
' and closing balances. The two grid loaders run the same joined query into the form's shared rs
' recordset and append one tab-separated row per record.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called with the form's date pickers, ComboBox1 and Rdo_kip set; it writes only to
    ''' RPT_Barande_1 and RPT_Barande, and leaves RPT_Barande ready for a report to read.
    ''' </summary>
    Private Sub SUM_OPENSUPP_Office()
        Dim strBal As String
        Dim strBal1 As String
        Dim STRSQL As String
        Dim YearF As Integer
        Dim YearT As Integer
        Dim StrSQ As String


        ' Index 0 applies no account filter, index 1 keeps codes starting with 6 or 7, and any
        ' other index keeps codes starting with 1 to 5. strBal targets gen_jn.ac_code and strBal1
        ' targets Opening.acc_code, because the two tables name the column differently.
        If ComboBox1.SelectedIndex = 0 Then
            strBal = ""
            strBal1 = ""
        ElseIf ComboBox1.SelectedIndex = 1 Then
            strBal = "   and  left(ac_code,'1')>='6' and  left(ac_code,'1')<='7'    "
            strBal1 = "    and  left(acc_code,'1')>='6' and  left(acc_code,'1')<='7'    "

        Else
            strBal = "   and  left(ac_code,'1')>='1' and  left(ac_code,'1')<='5'    "
            strBal1 = "    and  left(acc_code,'1')>='1' and  left(acc_code,'1')<='5'    "

        End If

        ' When checked, the rows are split per office (com_ID), limited to AP_Office rows with ck
        ' = '1', and use the base amount columns. Otherwise rows are grouped by account only and
        ' use the amt_USD columns.
        If Rdo_kip.Checked = True Then
            YearF = Format(dpFromDate.Value, "yyyy")
            YearT = Format(dpToDate.Value, "yyyy")
            YearF = YearF - 1
            YearT = YearT - 1
            ' Clears the staging table up front, so a year with no Opening rows does not leave
            ' rows from an earlier run.
            StrSQ = "    delete RPT_Barande_1 "
            MDConnection.Conn.Execute(StrSQ)
            ' RSC is used only for its RecordCount, to decide whether any Opening rows exist for
            ' the from-date's year under the user's department, donor and code filters.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & strBal1 & " " & AllUser.Open_code & "  ", RSC)
            If RSC.RecordCount > 0 Then
                STRSQL = "    delete RPT_Barande_1  " & _
                      "insert into  RPT_Barande_1 (com_ID,ac_code,open_amt_dr,open_amt_cr)      " & _
                      "SELECT  Opening.com_ID,Opening.acc_code,Opening.amt_dr,Opening.amt_cr  from  Opening    INNER JOIN AP_Office on Opening .com_ID = AP_Office .off_id    " & _
                      "where  AP_Office.ck ='1'  and    year(Opening.date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & strBal1 & " " & AllUser.Open_code & " "
                MDConnection.Conn.Execute(STRSQL)
            Else

            End If
            ' Checks whether any journal rows fall inside the selected period under the current
            ' filters. This decides whether period movements are inserted.
            MDConnection.LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & "  " & AllUser.S_code & " " & strBal & " ", RSC)
            If RSC.RecordCount > 0 Then
                ' Period movements go into amt_dr/amt_cr, summed per office and account.
                STRSQL = "     insert into  RPT_Barande_1 (com_ID,ac_code,amt_dr,amt_cr)  " & _
                  "SELECT gen_jn.com_ID, gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn  " & _
                  "INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1'  and gen_jn.date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & " " & strBal & "    group by  gen_jn.com_ID,gen_jn.ac_code   "
                MDConnection.Conn.Execute(STRSQL)
                ' Movements earlier in the same calendar year but before the from-date are added
                ' to the opening columns. For example, a from-date of 2023-04-01 picks up entries
                ' from 2023-01-01 to 2023-03-31.
                STRSQL = "     insert into  RPT_Barande_1 (com_ID,ac_code,open_amt_dr,open_amt_cr)  SELECT  " & _
               " gen_jn.com_ID,gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' " & _
               " and gen_jn.date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                " and   year(gen_jn.date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & " " & strBal & "     group by  gen_jn.com_ID,gen_jn.ac_code   "
                MDConnection.Conn.Execute(STRSQL)
            Else
                ' With no period entries, only the same-year pre-period movements are staged as
                ' opening amounts.
                STRSQL = "     insert into  RPT_Barande_1 (com_ID,ac_code,open_amt_dr,open_amt_cr)  SELECT  " & _
               " gen_jn.com_ID,gen_jn.ac_code,SUM (gen_jn.amt_dr),SUM (gen_jn.amt_cr)  from  gen_jn " & _
                " INNER JOIN AP_Office on gen_jn .com_ID = AP_Office .off_id     where AP_Office.ck ='1' " & _
               " and gen_jn.date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                " and   year(gen_jn.date_work)='" & Format(dpFromDate.Value, "yyyy") & "'  " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & " " & strBal & "     group by  gen_jn.com_ID,gen_jn.ac_code   "
                MDConnection.Conn.Execute(STRSQL)
            End If

            ' Each insert fills only some columns, so the others are NULL. Zeroing them keeps the
            ' SUMs and the arithmetic below from producing NULL.
            StrSQ = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(StrSQ)

            StrSQ = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(StrSQ)
            ' Collapses the separate opening, pre-period and period rows into one row per office
            ' and account.
            StrSQ = "     insert into  RPT_Barande (Com_id,ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    " & _
                       "select  Com_id,ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by Com_id,ac_code"

            MDConnection.Conn.Execute(StrSQ)


            ' Nets the opening sides when debit is at least credit. For example, dr 500 and cr 200
            ' become dr 300 and cr 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            ' Runs on the values left by the previous update. For example, dr 100 and cr 400
            ' become cr 300 and dr 0, while rows already netted to cr 0 only match when both sides
            ' are 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            ' The closing debit is set only when total debits are at least total credits. For
            ' example, open dr 300, amt_dr 50 and amt_cr 400 give 350 against 400, so this row is
            ' skipped.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' Closing credit is set for the other side; in the example above close_amt_cr = 50.
            ' Equal totals set both sides to 0.
            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' The closing side not set above is still NULL, and this pass turns it into 0.
            StrSQ = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(StrSQ)

        Else
            ' The non-Rdo_kip path uses USD amounts, no office split, no AP_Office join and no
            ' ComboBox1 account filter.
            YearF = Format(dpFromDate.Value, "yyyy")
            YearT = Format(dpToDate.Value, "yyyy")
            YearF = YearF - 1
            YearT = YearT - 1
            ' Opening rows dated inside the selected period decide which opening source is used.
            MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  " & AllUser.Shr_Donnor & " " & AllUser.Open_code & " ", RSC)
            If RSC.RecordCount > 0 Then

                ' When Opening has rows inside the period, those rows become the opening amounts.
                STRSQL = "    delete RPT_Barande_1  " & _
                       "insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      " & _
                       "SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Open_code & " "
                MDConnection.Conn.Execute(STRSQL)
            Else

                ' Otherwise, every Opening row dated before the from-date is used as the opening
                ' amount.
                STRSQL = "    delete RPT_Barande_1  " & _
                       "insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)      " & _
                       "SELECT  acc_code,amt_USD_dr,amt_USD_cr  from  Opening    where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & " " & AllUser.Shr_Donnor & " " & AllUser.Open_code & " "
                MDConnection.Conn.Execute(STRSQL)


            End If

            ' Checks for USD journal rows in the period, without the strBal account filter.
            MDConnection.LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & " " & AllUser.Shr_Donnor & "  " & AllUser.S_code & "", RSC)
            If RSC.RecordCount > 0 Then
                ' Period USD movements are summed per account into amt_dr/amt_cr.
                STRSQL = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
                 " where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & "    group by  ac_code   "
                MDConnection.Conn.Execute(STRSQL)

                ' Unlike the office path, pre-period movements here have no same-year limit: every
                ' journal row before the from-date counts toward the opening.
                STRSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT " & _
               " ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
               " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & "    group by  ac_code   "
                MDConnection.Conn.Execute(STRSQL)
            Else
                ' With no period rows, only the pre-period journal sums are staged.
                STRSQL = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT " & _
               " ac_code,SUM (amt_USD_dr),SUM (amt_USD_cr)  from  gen_jn " & _
               " where  date_work < '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
                AllUser.shr_cuntry & "  " & AllUser.Shr_Donnor & " " & AllUser.S_code & "    group by  ac_code   "
                MDConnection.Conn.Execute(STRSQL)
            End If


            STRSQL = "  update RPT_Barande set open_amt_dr=0    update RPT_Barande set open_amt_cr=0  "
            MDConnection.Conn.Execute(STRSQL)

            ' Zeroes NULL staging columns before aggregation, for the same reason as the office
            ' path.
            STRSQL = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(STRSQL)

            STRSQL = "  delete RPT_Barande  "
            MDConnection.Conn.Execute(STRSQL)
            ' Groups by ac_code alone, so Com_id is left unset in RPT_Barande on this path.
            STRSQL = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    " & _
                       "select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"

            MDConnection.Conn.Execute(STRSQL)


            ' Same netting sequence as the office path; the order of these four updates matters
            ' because each one reads values written by the one before.
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")
            MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' Turns the unset closing side of each row into 0.
            STRSQL = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(STRSQL)
        End If
    End Sub


    ''' <summary>
    ''' Gives the form's rs field a fresh Recordset before the grid loader uses it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Call Load_BILL_Plaid_date_Plaid()

    End Sub
    ''' <summary>
    ''' Lists every payment (plaid) row that has a matching AP_Airline_Bill, with no filter, in
    ''' FG_Plaid.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting Rows to 1 removes earlier data rows and keeps only the fixed header row, so
        ' repeated calls do not duplicate entries.
        FG_Plaid.Rows = 1
        ' The local variable is taken from the rs field before LoadRs fills that field. The loop
        ' then reads through the local variable.
        Dim rsData As ADODB.Recordset = Me.rs
        Call MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " + _
                              "  FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
        If rsData.RecordCount > 0 Then
            Do While rsData.EOF = False
                ' The columns are position, Bill_Plaid, Date_plaid as yyyy-MM-dd, and Bill_ID.
                ' Date_plaid must hold a value on every row, because the cast to Date needs one.
                FG_Plaid.AddItem(rsData.AbsolutePosition & vbTab & rsData.Fields("Bill_Plaid").Value.ToString() & vbTab & Format(CType(rsData.Fields("Date_plaid").Value, Date), "yyyy-MM-dd") & vbTab & rsData.Fields("Bill_ID").Value.ToString())
                rsData.MoveNext()
            Loop
        End If

        rsData = Nothing

    End Sub
    ''' <summary>
    ''' Runs the same query and fills the same grid as Load_BILL_Plaid_date_Plaid, through a local
    ''' variable named rs1.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_Plaid.Rows = 1
        Dim rs1 As ADODB.Recordset = Me.rs
        Call MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " + _
                                "  FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
        If rs1.RecordCount > 0 Then
            Do While rs1.EOF = False
                FG_Plaid.AddItem(rs1.AbsolutePosition & vbTab & rs1.Fields("Bill_Plaid").Value.ToString() & vbTab & Format(CType(rs1.Fields("Date_plaid").Value, Date), "yyyy-MM-dd") & vbTab & rs1.Fields("Bill_ID").Value.ToString())
                rs1.MoveNext()
            Loop
        End If
        rs1 = Nothing

    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
   
    Private Sub Load_data_To_Report()

    End Sub
    Private Sub Load_data_To_Report1()

    End Sub
End Class
