' Builds report staging tables in the database from the dates picked in dpFromDate and dpToDate,
' and fills the FG_Plaid grid with bill rows. All SQL goes through the shared ADODB connection
' Conn, and existence checks and grid loads go through LoadRs. The two budget routines rebuild
' Rpt_Account and Rpt_Pay: budget rows first, then summed payment postings, then a sign flip, then
' the paid and remaining amounts written back onto the budget rows. SUM_OPENSUPP stages opening
' and period debit and credit figures per account code in RPT_Barande_1 and RPT_Barande_2, and
' then sums them into RPT_Barande with a closing balance on one side. Each routine deletes its
' tables first, so calling it again replaces earlier results rather than adding to them.
Imports ADODB
Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the budget-versus-payment report for the selected date range, and also copies
    ''' AP_Budget.T1 into Amount_Bj.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both tables are emptied first, so the inserts and the updates below only see rows from
        ' this run.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        Dim sql, sql1, sql2, sql4 As String
        ' ST=0 budget rows go under Grp_id '01' and keep their st value of 0. Pay_Amt and Rem_Amt
        ' start at 0, so a budget line with no matching payment still gets a valid Rem_Amt later.
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
        " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
        " FROM  dbo.AP_Budget INNER JOIN " & _
        " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(sql)
        ' ST=1 budget rows go under Grp_id '02', so each group id pairs with exactly one st value.
        sql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
       " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
       " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
       " FROM dbo.AP_Budget INNER JOIN " & _
       " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
       " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(sql1)
        ' end cmb group k

        ''''' insert  AP_Gen_Account_PayS

         sql2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
         " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
         " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
         " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
         " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
         " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
         " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        ' Nets debit minus credit per H_id and ac_code for the first payment source, tagged '01'
        ' with st 0 to line up with the ST=0 budget rows.
        Conn.Execute(sql2)

        ' insert AP_Gen_Account_PayE
        sql4 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
         " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
         " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
         " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
         " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
         " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
         " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        ' The second payment source is tagged '02' with st 1, to line up with the ST=1 budget
        ' rows.
        Conn.Execute(sql4)

        ' Turns net credit totals into positive amounts, so Pay_Amt is always non-negative. For
        ' example, debits of 0 and credits of 300 give -300, which becomes 300.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Matches on group, category, st and account code together. Because Rpt_Pay is grouped per
        ' H_id and ac_code within each group, a budget row finds at most one payment row.
        ' Unmatched rows keep a Pay_Amt of 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must run after Pay_Amt is filled. For example, an Amount of 1000 with a payment of 300
        ' gives a Rem_Amt of 700, and an unmatched row keeps Rem_Amt equal to Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
    ''' <summary>
    ''' Same pipeline as Load_insert_Cmbgrp, except that Amount_Bj is not written, so only Amount,
    ''' Pay_Amt and Rem_Amt are set here.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        Dim sql, sql1, sql2, sql4 As String
        ' The column list leaves out Amount_Bj, so the select also has no T1 value.
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
        " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
        " FROM  dbo.AP_Budget INNER JOIN " & _
        " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(sql)
        ' end cmb group k

        sql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
        " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
        " FROM dbo.AP_Budget INNER JOIN " & _
        " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(sql1)
        ''''' insert  AP_Gen_Account_PayS
        sql2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
         " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
         " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
         " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
         " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
         " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
         " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sql2)

        ' insert AP_Gen_Account_PayE
        sql4 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
         " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
         " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
         " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
         " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
         " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
         " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sql4)

        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Runs after the sign flip above, so the copied Pay_Amt is already non-negative.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

    ''' <summary>
    ''' Produces per-account opening, period and closing debit and credit figures in RPT_Barande. It
    ''' chooses, for the opening and for the journal separately, between rows inside the picked
    ''' range and rows from the prior October-to-September window, which are carried in through
    ''' RPT_Barande_2.
    ''' </summary>
    Private Sub SUM_OPENSUPP()
        Dim y1, y2 As Integer
        Dim Sqlopen As String
        ' The year strings convert implicitly to Integer. With a from-year Y and a to-year Z, the
        ' prior window runs from October 1 of Y-1 to September 30 of Z-1.
        y1 = Format(Me.dpFromDate.Value, "yyyy")
        y2 = Format(Me.dpToDate.Value, "yyyy")
        y1 = y1 - 1
        y2 = y2 - 1
        ' Both staging tables are cleared before any branch inserts into them.
        Sqlopen = "    delete RPT_Barande_1 "
        Conn.Execute(Sqlopen)
        Sqlopen = "    delete RPT_Barande_2 "
        Conn.Execute(Sqlopen)
        ' RSC is only used to test whether Opening has rows in the range. AllUser.shr_Department
        ' is appended directly after the date condition, so it must be empty or begin with a
        ' conjunction for the SQL to stay valid.
        Call LoadRs("SELECT acc_code " & _
                    " FROM Opening  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & "  ", RSC)
        If RSC.RecordCount > 0 Then

            ' Opening rows inside the range are staged in RPT_Barande_1 as opening debit and
            ' credit, with the movement columns left null.
            Sqlopen = " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " & _
                    "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " & _
                    " where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_Department & ""
            Conn.Execute(Sqlopen)

            ' Opening rows from the prior window go to RPT_Barande_2 so that their net balance can
            ' be worked out before it is carried over.
            Sqlopen = "   insert into  RPT_Barande_2 (ac_code,open_amt_dr,open_amt_cr) " & _
                        "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " & _
                        " where 1=1  and  date_work BETWEEN '" & Format(CDate(y1 & "-10" & "-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(y2 & "-09" & "-30"), "yyyy-MM-dd") & "' " & AllUser.shr_Department & ""
            Conn.Execute(Sqlopen)
            ' Several UPDATE statements are sent as one batch. Nulls are set to 0 first, because
            ' adding a null gives null and would block the closing computation.
            Sqlopen = "  update RPT_Barande_2 set open_amt_dr=0 where open_amt_dr is null " & _
                      "  update RPT_Barande_2 set open_amt_cr=0 where open_amt_cr is null " & _
                      "  update RPT_Barande_2 set amt_dr=0 where amt_dr is null  " & _
                      "  update RPT_Barande_2 set amt_cr=0 where amt_cr is null" & _
                       "  update RPT_Barande_2 set close_amt_dr=0 where close_amt_dr is null  " & _
                      "  update RPT_Barande_2 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(Sqlopen)

            ' The side with the larger total takes the difference. For example, opening debit 500
            ' plus debit 200 against opening credit 100 plus credit 300 gives 700 against 400, so
            ' close_amt_dr becomes 300.
            Conn.Execute("  Update  RPT_Barande_2 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                        "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            ' When both sides are equal, both updates match and both closing columns end up at 0.
            Conn.Execute(" Update  RPT_Barande_2 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Prior-window closing balances enter RPT_Barande_1 as opening figures, one row per
            ' staged row.
            Sqlopen = "    " & _
                       " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                       "  select  ac_code,close_amt_dr,close_amt_cr from RPT_Barande_2  "
            Conn.Execute(Sqlopen)
        Else

            ' Without opening rows in the range, prior-window opening rows are only staged here.
            ' They reach RPT_Barande_1 only if the journal branch below takes its else path.
            Sqlopen = "   insert into  RPT_Barande_2 (ac_code,open_amt_dr,open_amt_cr) " & _
                 "     SELECT  acc_code,amt_dr,amt_cr  from  Opening   " & _
                 " where 1=1 and  date_work BETWEEN '" & Format(CDate(y1 & "-10" & "-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(y2 & "-09" & "-30"), "yyyy-MM-dd") & "' " & AllUser.shr_Department & ""
            Conn.Execute(Sqlopen)
        End If


        ' Journal rows are filtered with AllUser.shr_cuntry instead of the department filter used
        ' for Opening.
        Call LoadRs("SELECT ac_code " & _
                   " FROM gen_jn  where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & AllUser.shr_cuntry & "  ", RSC)
        If RSC.RecordCount > 0 Then

            ' Period movements are summed per ac_code into the amt columns, with the opening
            ' columns left null for these rows.
            Sqlopen = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " & _
                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " & _
                    " where  date_work BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & _
                    " group by  ac_code   "
            Conn.Execute(Sqlopen)
        Else
            ' Without journal rows in the range, prior-window journal sums are staged in
            ' RPT_Barande_2 and then turned into openings like the opening rows above.
            Sqlopen = "     insert into  RPT_Barande_2 (ac_code,amt_dr,amt_cr) " & _
                    " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn " & _
                    " where  date_work BETWEEN '" & Format(CDate(y1 & "-10" & "-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(y2 & "-09" & "-30"), "yyyy-MM-dd") & "'  " & AllUser.shr_cuntry & _
                    " group by  ac_code   "
            Conn.Execute(Sqlopen)
            Sqlopen = "  update RPT_Barande_2 set open_amt_dr=0 where open_amt_dr is null " & _
                      "  update RPT_Barande_2 set open_amt_cr=0 where open_amt_cr is null " & _
                      "  update RPT_Barande_2 set amt_dr=0 where amt_dr is null  " & _
                      "  update RPT_Barande_2 set amt_cr=0 where amt_cr is null" & _
                       "  update RPT_Barande_2 set close_amt_dr=0 where close_amt_dr is null  " & _
                      "  update RPT_Barande_2 set close_amt_cr=0 where close_amt_cr is null"
            Conn.Execute(Sqlopen)

            Conn.Execute("  Update  RPT_Barande_2 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                        "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

            Conn.Execute(" Update  RPT_Barande_2 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
            ' Every row in RPT_Barande_2 at this point, including any staged in the Opening else
            ' branch, is copied into RPT_Barande_1 as openings.
            Sqlopen = "    " & _
                       " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                       "  select  ac_code,close_amt_dr,close_amt_cr from RPT_Barande_2  "
            Conn.Execute(Sqlopen)
        End If

        ' Zeroing the nulls in RPT_Barande_1 keeps the later sums and arithmetic from producing
        ' nulls.
        Sqlopen = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null " & _
                      "  update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null " & _
                      "  update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " & _
                      "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null" & _
                       "  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " & _
                      "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(Sqlopen)
        Sqlopen = "  delete RPT_Barande  "
        Conn.Execute(Sqlopen)
        ' Rows from every source are merged into one row per ac_code by summing each column.
        Sqlopen = "    " & _
                      " insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)  " & _
                      "  select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 " & _
                      " group by ac_code"
        Conn.Execute(Sqlopen)

        ' Applies the same larger-side rule to the merged totals. The closing side that does not
        ' match stays null until the pass below.
        Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)  " & _
                                "  where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")

        Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

        ' Sets to 0 the closing column that the comparison did not choose, so each account shows a
        ' balance on one side and zero on the other.
        Sqlopen = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null " & _
           "  update RPT_Barande set open_amt_cr=0 where open_amt_cr is null " & _
           "  update RPT_Barande set amt_dr=0 where amt_dr is null  " & _
           "  update RPT_Barande set amt_cr=0 where amt_cr is null" & _
            "  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " & _
           "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(Sqlopen)

    End Sub
    ''' <summary>
    ''' Gives the form-level rs a fresh Recordset before the grid load uses it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New Recordset
        Call Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()

        ' Setting Rows to 1 keeps only the header row, so each load replaces the grid's contents
        ' instead of appending to them.
        Me.FG_Plaid.Rows = 1
        With rs
            ' Lists every plaid record that has a matching bill. There is no date filter, so the
            ' picked range does not affect the grid.
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                         "  FROM         dbo.AP_Airline_plaid INNER JOIN  " & _
                         "  dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Each grid row holds the record position, Bill_Plaid, Date_plaid as
                    ' yyyy-MM-dd, and Bill_ID, separated by tabs to match the grid columns.
                    ' Date_plaid must hold a value CDate can convert.
                    Me.FG_Plaid.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & _
                     Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the same query and fills the same grid as Load_BILL_Plaid_date_Plaid, reusing the
    ''' form-level rs.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()

        Me.FG_Plaid.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                         "  FROM         dbo.AP_Airline_plaid INNER JOIN  " & _
                         "  dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    Me.FG_Plaid.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & _
                     Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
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
