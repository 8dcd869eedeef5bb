' Fills database staging tables and a grid for this form's reports, with every date filter taken
' from dpFromDate and dpToDate. One pair of routines compares budget rows in Rpt_Account against
' payment totals in Rpt_Pay. SUM_OPENSUPP works out opening, period and closing balances per
' account in RPT_Barande, using RPT_Barande_1 and RPT_Barande_2 as work tables. The bill routines
' list airline plaid rows in FG_Plaid. Each routine first empties the tables it fills, so the
' report must read them after the routine finishes; all routines share MDConnection.Conn and the
' form-level recordsets rs and RSC.
Imports ADODB

Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the budget-versus-payment tables in a fixed order: clear both tables, insert budget
    ''' rows, insert summed payments, make payment amounts positive, copy them onto matching budget
    ''' rows, then compute the remainder. Each Pay_Amt update depends on Rpt_Pay already holding
    ''' that run's totals. Budget rows with ST 0 go to group '01' and rows with ST 1 go to group
    ''' '02'. This variant also copies T1 into Amount_Bj.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' T-SQL lets FROM be omitted in DELETE, so this removes every row in the table, including
        ' rows left by any earlier run.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        ' BETWEEN includes both bounds, and both dates are sent as yyyy-MM-dd text literals.
        ' Pay_Amt and Rem_Amt start at 0 so that rows with no matching payment still subtract
        ' cleanly later on.
        Dim str1 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " _
                   & " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                   & " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " _
                   & " FROM  dbo.AP_Budget INNER JOIN " _
                   & " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" _
                   & " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' AND ST=0 "
        MDConnection.Conn.Execute(str1)
        Dim str2 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " _
                  & " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                  & " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " _
                  & " FROM dbo.AP_Budget INNER JOIN " _
                  & " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" _
                  & " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' AND ST=1 "
        MDConnection.Conn.Execute(str2)

        ' Nets debits against credits for each H_id and account pair in group '01', and stamps st
        ' 0 so the rows line up with the ST 0 budget rows. For example, debits of 500 and credits
        ' of 200 give an Amt of 300.
        Dim insert_pay0 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
         & " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, " _
         & "SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " _
         & " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " _
         & " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " _
         & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' " _
         & " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(insert_pay0)

        ' Mirrors the previous insert for the E tables, using group '02' and st 1 to match the ST
        ' 1 budget rows.
        Dim insert_pay1 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
         & " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, " _
         & "SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " _
         & " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " _
         & " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " _
         & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' " _
         & " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "

        MDConnection.Conn.Execute(insert_pay1)
        ' Turns credit-heavy totals into positive amounts, so a net of -150 becomes 150 and can be
        ' compared directly against a budget Amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' T-SQL UPDATE with a joined FROM, matched on group, category, st and account code. The
        ' GROUP BY in both payment inserts gives at most one Rpt_Pay row per key within a group,
        ' so each budget row gets a single value. Budget rows with no match keep the 0 from the
        ' insert.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        ' Remainder is budget minus payment, for example 1000 - 300 = 700. Unpaid rows keep their
        ' full Amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
    ''' <summary>
    ''' Runs the same steps as Load_insert_Cmbgrp, but Amount_Bj is left out of the column list and
    ''' is never set. The zero after Amt therefore lands in Pay_Amt.
    ''' </summary>
    Private Sub Load_insert_year()
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        Dim str1 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " _
                   & " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                   & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " _
                   & " FROM  dbo.AP_Budget INNER JOIN " _
                   & " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" _
                   & " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' AND ST=0 "
        MDConnection.Conn.Execute(str1)
        Dim str2 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " _
                  & " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                  & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " _
                  & " FROM dbo.AP_Budget INNER JOIN " _
                  & " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" _
                  & " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' AND ST=1 "
        MDConnection.Conn.Execute(str2)


        Dim insert_pay0 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
         & " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, " _
         & "SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " _
         & " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " _
         & " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " _
         & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' " _
         & " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(insert_pay0)


        Dim insert_pay1 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
         & " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, " _
         & "SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " _
         & " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " _
         & " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " _
         & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "' " _
         & " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "

        MDConnection.Conn.Execute(insert_pay1)
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

    ''' <summary>
    ''' Builds per-account balances in RPT_Barande. Opening rows and journal movements from the
    ''' selected range are combined with a prior window that runs from October 1 to September 30.
    ''' That prior window is netted to closing figures in RPT_Barande_2, and those figures then
    ''' enter RPT_Barande_1 as openings. Finally, RPT_Barande_1 is grouped per account and its
    ''' closing side is computed.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim strSql As String

        Dim yr1 As Integer = CInt(Format(dpFromDate.Value, "yyyy"))
        Dim yr2 As Integer = CInt(Format(dpToDate.Value, "yyyy"))
        ' Moving both years back by one builds the prior window. If the selection runs from year Y
        ' to year Y+1, the window runs from October 1 of Y-1 to September 30 of Y.
        yr1 = yr1 - 1
        yr2 = yr2 - 1
        '=========RPT_Barande_1
        strSql = "    delete RPT_Barande_1 "
        MDConnection.Conn.Execute(strSql)
        strSql = "    delete RPT_Barande_2 "
        MDConnection.Conn.Execute(strSql)
        ' AllUser.shr_Department is pasted straight after the closing date quote, so it must be
        ' empty or begin with its own AND clause for the SQL to parse. RSC is used here only to
        ' test whether any rows exist.
        MDConnection.LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "'" + AllUser.shr_Department + "  ", RSC)

        ' When opening rows exist in the range, they go into RPT_Barande_1 directly. The
        ' prior-window openings are netted in RPT_Barande_2 and added as well. Otherwise the
        ' prior-window openings wait in RPT_Barande_2, and the journal branch below decides
        ' whether they get carried over.
        If RSC.RecordCount > 0 Then

            strSql = " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
                    + "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                    + " where  date_work BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "'" + AllUser.shr_Department + ""
            MDConnection.Conn.Execute(strSql)

            strSql = "   insert into  RPT_Barande_2 (ac_code,open_amt_dr,open_amt_cr) " _
                + "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
                + " where 1=1 " _
                + " and  date_work BETWEEN '" + Format(CDate(yr1 & "-10-01"), "yyyy-MM-dd") + "' and  '" + Format(CDate(yr2 & "-09-30"), "yyyy-MM-dd") + "' " + AllUser.shr_Department + ""
            MDConnection.Conn.Execute(strSql)


            ' The six UPDATEs run as one batch. NULLs must become 0 first, because any sum
            ' involving NULL is NULL and the comparisons below would skip those rows.
            strSql = "  update RPT_Barande_2 set open_amt_dr=0 where open_amt_dr is null  " _
                + " update RPT_Barande_2 set open_amt_cr=0 where open_amt_cr is null  " _
                + " update RPT_Barande_2 set amt_dr=0 where amt_dr is null   " _
                + " update RPT_Barande_2 set amt_cr=0 where amt_cr is null " _
                 + " update RPT_Barande_2 set close_amt_dr=0 where close_amt_dr is null   " _
                + " update RPT_Barande_2 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(strSql)

            ' Only the side that wins gets the net. For example, 100 + 50 on the debit side
            ' against 30 + 0 on the credit side gives close_amt_dr 120, while close_amt_cr stays
            ' 0. On a tie, both statements run and both set 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande_2 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " _
                        + " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            MDConnection.Conn.Execute(" Update  RPT_Barande_2 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " _
              + " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' The closing figures of the prior window become opening figures for the report, and
            ' movement columns stay NULL until the clean-up pass below.
            strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
           + "   select  ac_code,close_amt_dr,close_amt_cr from RPT_Barande_2  "
            MDConnection.Conn.Execute(strSql)

        Else
            strSql = "   insert into  RPT_Barande_2 (ac_code,open_amt_dr,open_amt_cr) " _
            + "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " _
            + " where 1=1 and  date_work BETWEEN '" + Format(CDate(yr1 & "-10-01"), "yyyy-MM-dd") + "' and  '" + Format(CDate(yr2 & "-09-30"), "yyyy-MM-dd") + "' " + AllUser.shr_Department + ""
            MDConnection.Conn.Execute(strSql)

        End If

        ' Journal rows are filtered by AllUser.shr_cuntry rather than the department text, and
        ' that value follows the same rule: empty, or starting with AND.
        MDConnection.LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "'" + AllUser.shr_cuntry + "  ", RSC)

        If RSC.RecordCount > 0 Then

            ' Period movements are summed once per account, with opening columns left NULL.
            strSql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " _
                    + " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                    + " where  date_work BETWEEN '" + Format(dpFromDate.Value, "yyyy-MM-dd") + "' and  '" + Format(dpToDate.Value, "yyyy-MM-dd") + "'  " + AllUser.shr_cuntry _
                    + " group by  ac_code   "
            MDConnection.Conn.Execute(strSql)

        Else

            ' When there are no journal rows in the range, the prior-window movements are summed
            ' into RPT_Barande_2 instead. They are then netted together with whatever that table
            ' already holds and appended to RPT_Barande_1 as openings.
            strSql = "     insert into  RPT_Barande_2 (ac_code,amt_dr,amt_cr) " _
                   + " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " _
                   + " where  date_work BETWEEN '" + Format(CDate(yr1 & "-10-01"), "yyyy-MM-dd") + "' and  '" + Format(CDate(yr2 & "-09-30"), "yyyy-MM-dd") + "'  " + AllUser.shr_cuntry _
                   + " group by  ac_code   "
            MDConnection.Conn.Execute(strSql)

            strSql = "  update RPT_Barande_2 set open_amt_dr=0 where open_amt_dr is null  " _
                + " update RPT_Barande_2 set open_amt_cr=0 where open_amt_cr is null  " _
                + " update RPT_Barande_2 set amt_dr=0 where amt_dr is null   " _
                + " update RPT_Barande_2 set amt_cr=0 where amt_cr is null " _
                   + " update RPT_Barande_2 set close_amt_dr=0 where close_amt_dr is null   " _
                + " update RPT_Barande_2 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(strSql)

            MDConnection.Conn.Execute("  Update  RPT_Barande_2 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " _
                        + " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            MDConnection.Conn.Execute(" Update  RPT_Barande_2 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " _
              + " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            strSql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " _
            + "   select  ac_code,close_amt_dr,close_amt_cr from RPT_Barande_2  "
            MDConnection.Conn.Execute(strSql)

        End If

        ' Rows in RPT_Barande_1 come from different inserts, each filling only the opening pair or
        ' only the movement pair. Zeroing the rest keeps the SUMs below from turning NULL.
        strSql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " _
               + " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " _
               + " update RPT_Barande_1 set amt_dr=0 where amt_dr is null   " _
               + " update RPT_Barande_1 set amt_cr=0 where amt_cr is null " _
                  + " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null   " _
               + " update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        MDConnection.Conn.Execute(strSql)

        strSql = "  delete RPT_Barande  "
        MDConnection.Conn.Execute(strSql)

        ' Grouping merges an account's opening rows and movement rows into one. For example, (A,
        ' open dr 120) and (A, dr 40, cr 10) become one row for A, which closes at 150 debit.
        strSql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " _
         + "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1  group by ac_code"
        MDConnection.Conn.Execute(strSql)

        MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)   " _
                       + " where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

        MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " _
                 + " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

        ' The close updates set only one side, and the insert never sets the other. This pass
        ' turns that untouched side, or any all-NULL sum, into 0 for the report.
        strSql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " _
                + " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " _
                + " update RPT_Barande set amt_dr=0 where amt_dr is null   " _
                + " update RPT_Barande set amt_cr=0 where amt_cr is null " _
                   + " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null   " _
                + " update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        MDConnection.Conn.Execute(strSql)
    End Sub

    ''' <summary>
    ''' Gives rs a new Recordset before the grid is filled through it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New Recordset
        Call Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Keeping only row 0 leaves the grid's header row and clears the previous listing. Each
        ' added row holds a running number from AbsolutePosition, the plaid number, the plaid date
        ' as yyyy-MM-dd and the bill ID, separated by tabs.
        FG_Plaid.Rows = 1
        With rs
            ' The inner join lists only plaid rows whose Bill_ID exists in AP_Airline_Bill, with
            ' no date or user filter.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " _
           & " FROM         dbo.AP_Airline_plaid INNER JOIN   " _
           & " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then

                Do While Not .EOF

                    FG_Plaid.AddItem(.AbsolutePosition & vbTab _
                        & .Fields("Bill_Plaid").Value.ToString() & vbTab _
                        & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab _
                        & .Fields("Bill_ID").Value.ToString())
                    .MoveNext()
                Loop
            End If

        End With
    End Sub
    ''' <summary>
    ''' Runs the same query and produces the same grid rows as Load_BILL_Plaid_date_Plaid, but
    ''' reuses whatever Recordset rs already holds instead of creating a new one.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_Plaid.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " _
           & " FROM         dbo.AP_Airline_plaid INNER JOIN   " _
           & " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then

                Do While Not .EOF

                    FG_Plaid.AddItem(.AbsolutePosition & vbTab _
                        & .Fields("Bill_Plaid").Value.ToString() & vbTab _
                        & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab _
                        & .Fields("Bill_ID").Value.ToString())
                    .MoveNext()
                Loop
            End If

        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()


    End Sub
    Private Sub Load_data_To_Report()


    End Sub
    Private Sub Load_data_To_Report1()


    End Sub

End Class
