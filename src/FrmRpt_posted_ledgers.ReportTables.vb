' Fills report staging tables in the SQL Server database for the date range picked on the form,
' and loads a bill list into the FG_Plaid grid. Two budget routines rebuild Rpt_Account and
' Rpt_Pay in a fixed order: budget lines are inserted first, payment totals are then matched onto
' them, and the remainder is computed last. SUM_OPENSUPP builds the per-account balance table
' RPT_Barande through two scratch tables. When the chosen range lacks opening or journal rows, it
' carries balances forward from an earlier October-to-September window. All SQL goes through
' MDConnection.Conn.Execute and MDConnection.LoadRs, with dates written as yyyy-MM-dd literals and
' the recordsets rs and RSC shared as form fields.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports Microsoft.Office.Interop
Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Rebuilds Rpt_Account and Rpt_Pay for dpFromDate through dpToDate, both bounds inclusive
    ''' through BETWEEN, and also copies T1 into Amount_Bj. Each budget line ends up with its
    ''' Amount, the matching paid total in Pay_Amt, and Rem_Amt = Amount - Pay_Amt.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()


        ' Both tables are emptied first so rows from an earlier run never mix with this range;
        ' every later statement works on the whole table with no filter.
        MDConnection.Conn.Execute("DELETE " & "Rpt_Account ")
        MDConnection.Conn.Execute("DELETE " & "Rpt_Pay ")

        Dim Str2, Str3, Str4, Str5 As String
        'ACC 01
        Str2 = "INSERT INTO " & "Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
        " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
       " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
          " FROM  dbo.AP_Budget INNER JOIN " & _
          " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
           " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        ' Budget rows with ST=0 get group '01' and a fixed group label; the next insert gives ST=1
        ' rows group '02'. The st value is copied through so it later matches the constant st
        ' written into Rpt_Pay. Pay_Amt and Rem_Amt start at 0, so lines with no payment still get
        ' a remainder.
        MDConnection.Conn.Execute(Str2)

        Str3 = "INSERT INTO " & "Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
       " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
        " FROM dbo.AP_Budget INNER JOIN " & _
         " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
          " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(Str3)


        ' Payments for group '01' (st 0) come from AP_Gen_Account_PayS joined to gen_jn_OUTS by
        ' certify. They are summed as debit minus credit per H_id and account code, and H_id is
        ' later matched against the budget Cat_id.
        Str4 = "INSERT INTO " & "Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
       " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
       " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
       " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
       " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(Str4)


        ' Same aggregation for group '02' with st 1, taken from the PayE and OUTE pair of tables.
        Str5 = "INSERT INTO " & "Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
       " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
        " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
       " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
       " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
       " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(Str5)

        ' Makes every payment total non-negative: a net of dr 100 and cr 350 gives -250, which is
        ' stored as 250, so a credit-heavy net still reduces the remainder.
        MDConnection.Conn.Execute("UPDATE " & "Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Copies each payment total onto the budget line with equal group, category, st and
        ' account code; lines with no match keep Pay_Amt 0.
        MDConnection.Conn.Execute("UPDATE " & "Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay" & _
                                  " where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        ' Must run after the match above. For example, Amount 1000 with a matched payment of 300
        ' gives Rem_Amt 700, while an unmatched line keeps Rem_Amt 1000.
        MDConnection.Conn.Execute("UPDATE " & "Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

    ''' <summary>
    ''' Same rebuild as Load_insert_Cmbgrp over the same range and sources, except that Amount_Bj is
    ''' not in the insert column list and so is not written.
    ''' </summary>
    Private Sub Load_insert_year()

        MDConnection.Conn.Execute("DELETE " & "Rpt_Account ")
        MDConnection.Conn.Execute("DELETE " & "Rpt_Pay ")

        Dim Str2, Str3, Str4, Str5 As String
        'ACC 01
        Str2 = "INSERT INTO " & "Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
        " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
       " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
          " FROM  dbo.AP_Budget INNER JOIN " & _
          " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
           " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(Str2)

        Str3 = "INSERT INTO " & "Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
       " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
        " FROM dbo.AP_Budget INNER JOIN " & _
         " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
          " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(Str3)


        Str4 = "INSERT INTO " & "Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
       " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
       " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
       " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
       " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(Str4)


        Str5 = "INSERT INTO " & "Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
       " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
        " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
       " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
       " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
       " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(Str5)

        MDConnection.Conn.Execute("UPDATE " & "Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        MDConnection.Conn.Execute("UPDATE " & "Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay" & _
                                  " where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        MDConnection.Conn.Execute("UPDATE " & "Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

    ''' <summary>
    ''' Rebuilds RPT_Barande with one row per account code, holding opening debit and credit,
    ''' movement debit and credit, and a closing balance on one side. Rows are first collected in
    ''' RPT_Barande_1, with carried balances worked out in RPT_Barande_2. They are then summed per
    ''' account, so opening and movement rows for one code merge into one row.
    ''' </summary>
    Private Sub SUM_OPENSUPP()

        Dim str As String
        Dim Y_Y, Y_Y_2 As Integer
        ' Format returns the four-digit year as text, which is converted to Integer on assignment.
        Y_Y = Format(Me.dpFromDate.Value, "yyyy")
        Y_Y_2 = Format(Me.dpToDate.Value, "yyyy")
        ' Both years move back one to form the carry window, running from 1 October of the
        ' from-year minus one to 30 September of the to-year minus one. For example, a from-year N
        ' and a to-year N+1 give 1 October N-1 to 30 September N.
        Y_Y = Y_Y - 1
        Y_Y_2 = Y_Y_2 - 1

        ' Both scratch tables start empty for each run; RPT_Barande itself is cleared only later,
        ' once the scratch data is complete.
        str = "    delete RPT_Barande_1 "
        MDConnection.Conn.Execute(str)

        str = "    delete RPT_Barande_2 "
        MDConnection.Conn.Execute(str)

        ' Serves only as an existence check: RSC decides which branch fills the opening side.
        ' AllUser.shr_Department is appended after the date condition as raw SQL, so it must be
        ' empty or start with its own AND.
        MDConnection.LoadRs("SELECT acc_code " & _
                       " FROM Opening  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  ", RSC)

        ' When the range has its own opening rows, they go into RPT_Barande_1 unchanged, and the
        ' carry-window opening rows are still staged and netted in RPT_Barande_2.
        If RSC.RecordCount > 0 Then
            str = " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                  "     SELECT  acc_code,amt_dr,amt_cr  from  Opening  " & _
                  "  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & ""

            MDConnection.Conn.Execute(str)


            ' Opening rows from the carry window go into RPT_Barande_2, where their net is worked
            ' out and then added to RPT_Barande_1 as further opening amounts.
            str = "   insert into  RPT_Barande_2 (ac_code,open_amt_dr,open_amt_cr) " & _
                  "     SELECT  acc_code,amt_dr,amt_cr  from  Opening  " & _
                  "  where 1=1  and  date_work BETWEEN '" & Format(CDate(Y_Y & "-10-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(Y_Y_2 & "-09-30"), "yyyy-MM-dd") & "' " & AllUser.shr_Department & ""
            MDConnection.Conn.Execute(str)

            ' NULL columns are set to 0 before any arithmetic. A NULL operand would make the sums
            ' NULL and the WHERE comparisons false, leaving the closing columns unset. The six
            ' updates run as one batch.
            str = "  update RPT_Barande_2 set open_amt_dr=0 where open_amt_dr is null "

            str = str & "  update RPT_Barande_2 set open_amt_cr=0 where open_amt_cr is null "
            str = str & "  update RPT_Barande_2 set amt_dr=0 where amt_dr is null "
            str = str & "   update RPT_Barande_2 set amt_cr=0 where amt_cr is null "

            str = str & " update RPT_Barande_2 set close_amt_dr=0 where close_amt_dr is null "
            str = str & "   update RPT_Barande_2 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(str)

            ' The closing balance lands on the larger side. With open dr 500, dr 200, open cr 100
            ' and cr 300, the debit side is 700 against 400, so close_amt_dr is 300 and
            ' close_amt_cr stays 0. When both sides are equal, both updates match and both write
            ' 0.
            MDConnection.Conn.Execute("  Update  RPT_Barande_2 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                                    "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")


            MDConnection.Conn.Execute(" Update  RPT_Barande_2 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                     " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

            ' The carried closing debit and credit become opening debit and credit in
            ' RPT_Barande_1.
            str = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "  select  ac_code,close_amt_dr,close_amt_cr from RPT_Barande_2  "

            MDConnection.Conn.Execute(str)
        Else
            ' With no opening rows in the range, only the carry-window opening rows are staged in
            ' RPT_Barande_2 here. They are netted and carried over only if the journal branch
            ' below takes its else path.
            str = "   insert into  RPT_Barande_2 (ac_code,open_amt_dr,open_amt_cr) " & _
                  "     SELECT  acc_code,amt_dr,amt_cr  from  Opening  " & _
                  "  where 1=1 and  date_work BETWEEN '" & Format(CDate(Y_Y & "-10-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(Y_Y_2 & "-09-30"), "yyyy-MM-dd") & "' " & AllUser.shr_Department & ""
            MDConnection.Conn.Execute(str)
        End If

        ' A second existence check, on journal rows in the range, filtered by AllUser.shr_cuntry
        ' appended as raw SQL in the same way.
        MDConnection.LoadRs("SELECT ac_code " & _
                            " FROM gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "  ", RSC)

        ' When the range has journal rows, debit and credit are summed per account code as
        ' movement, and the opening columns are left NULL for the zeroing below.
        If RSC.RecordCount > 0 Then

            str = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)" & _
                          "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " & _
                          " where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & _
                          "  group by  ac_code   "
            MDConnection.Conn.Execute(str)

        Else
            ' With no journal rows in the range, the carry-window journal totals are added to
            ' RPT_Barande_2 beside any rows already staged there. The table is then netted as
            ' above and copied into RPT_Barande_1 as opening amounts.
            str = "     insert into  RPT_Barande_2 (ac_code,amt_dr,amt_cr)" & _
                           "  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " & _
                           " where  date_work BETWEEN '" & Format(CDate(Y_Y & "-10-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(Y_Y_2 & "-09-30"), "yyyy-MM-dd") & "' " & AllUser.shr_cuntry & _
                           "  group by  ac_code   "

            MDConnection.Conn.Execute(str)


            str = "  update RPT_Barande_2 set open_amt_dr=0 where open_amt_dr is null "

            str = str & "  update RPT_Barande_2 set open_amt_cr=0 where open_amt_cr is null "
            str = str & "  update RPT_Barande_2 set amt_dr=0 where amt_dr is null "
            str = str & "   update RPT_Barande_2 set amt_cr=0 where amt_cr is null "

            str = str & " update RPT_Barande_2 set close_amt_dr=0 where close_amt_dr is null "
            str = str & "   update RPT_Barande_2 set close_amt_cr=0 where close_amt_cr is null"
            MDConnection.Conn.Execute(str)

            ' Same netting rule as in the opening branch, now applied over the opening and journal
            ' rows together.
            MDConnection.Conn.Execute("  Update  RPT_Barande_2 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                                    "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")


            MDConnection.Conn.Execute(" Update  RPT_Barande_2 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                     " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            str = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "  select  ac_code,close_amt_dr,close_amt_cr from RPT_Barande_2  "
            MDConnection.Conn.Execute(str)

        End If

        ' Zeroing here ensures the SUMs below add numbers only, so opening-only and movement-only
        ' rows combine without NULL totals.
        str = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null "

        str = str & "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null "
        str = str & "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null "
        str = str & "   update RPT_Barande_1 set amt_cr=0 where amt_cr is null "

        str = str & " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null "
        str = str & "   update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        MDConnection.Conn.Execute(str)

        str = "  delete RPT_Barande  "
        MDConnection.Conn.Execute(str)

        ' Grouping by ac_code merges each account's opening and movement rows into one report row;
        ' the close columns are filled by the next two updates.
        str = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)" & _
            "    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1  group by ac_code"
        MDConnection.Conn.Execute(str)

        ' Closing side for the report rows follows the same rule as in RPT_Barande_2: the larger
        ' side gets the difference and the other stays 0.
        MDConnection.Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                                  "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")


        MDConnection.Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)  " & _
                                 " where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


        ' Final zeroing covers the close columns and any total that is still NULL.
        str = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null "

        str = str & "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null "
        str = str & "  update RPT_Barande set amt_dr=0 where amt_dr is null "
        str = str & "   update RPT_Barande set amt_cr=0 where amt_cr is null "

        str = str & " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null "
        str = str & "   update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        MDConnection.Conn.Execute(str)

    End Sub

    ''' <summary>
    ''' Gives rs a fresh recordset before loading the grid, because Load_BILL_Plaid_date_Plaid uses
    ''' rs without creating one.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting Rows to 1 keeps only the first row, so each load replaces the grid content
        ' instead of appending to it.
        FG_Plaid.Rows = 1
        With rs
            ' The inner join lists only plaid rows whose Bill_ID exists in AP_Airline_Bill, and
            ' the query ignores the form's date range.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID" & _
                         "   FROM         dbo.AP_Airline_plaid INNER JOIN " & _
                         "   dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                While Not .EOF
                    ' Each grid row is tab-separated: the record's AbsolutePosition as a row
                    ' number, then Bill_Plaid, Date_plaid as yyyy-MM-dd, and Bill_ID. Date_plaid
                    ' must hold a date, since CDate is applied to it directly.
                    FG_Plaid.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                     .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                End While
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the same list with the same query as Load_BILL_Plaid_date_Plaid. It does not create a
    ''' recordset, so rs must already be set, for example by Load_BILL_ID.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_Plaid.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID" & _
                        "   FROM         dbo.AP_Airline_plaid INNER JOIN " & _
                        "   dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then

                While Not .EOF
                    FG_Plaid.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                     .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                End While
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
