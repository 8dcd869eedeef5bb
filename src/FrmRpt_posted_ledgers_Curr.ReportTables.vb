' Builds report staging tables in the database for the range picked in dpFromDate and dpToDate,
' and fills the FG_Plaid grid with bill payment rows. Two budget routines clear Rpt_Account and
' Rpt_Pay, copy budget lines and summed journal payments for cash (st 0) and transfer (st 1)
' groups, then match them to work out paid and remaining amounts. SUM_OPENSUPP turns opening and
' journal rows into per-account opening, movement and closing debit/credit figures in RPT_Barande.
' When the range has no rows, it stages last fiscal year's figures (October to September) in
' RPT_Barande_2 and uses them instead. Each routine first deletes the tables it fills, so a run
' replaces earlier results. All SQL goes through the shared Conn, and the grid loaders share the
' rs recordset.
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unlike Load_insert_year, this version also copies budget column T1 into Amount_Bj.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' The later UPDATE statements touch every row of both tables, so they must hold only this
        ' run's rows.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        Dim sqlinsert_Account_pay As String

        Dim sqlinsert_pay As String

        sqlinsert_Account_pay = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " &
        " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " &
       " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " &
       " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" &
       " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        sqlinsert_pay = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " &
       " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " &
       " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " &
       " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" &
       " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        Conn.Execute(sqlinsert_Account_pay)

        Conn.Execute(sqlinsert_pay)

        ' PayS headers join gen_jn_OUTS on certify, and debit minus credit is summed per H_id and
        ' account. The result is tagged Grp_id '01' and st 0 so it lines up with the ST=0 budget
        ' rows. PayE and gen_jn_OUTE feed group '02' with st 1 in the same way.
        sqlinsert_Account_pay = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " &
        " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " &
       " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " &
       " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " &
       "  WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " &
       " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "

        sqlinsert_pay = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " &
        " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " &
        " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " &
        " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " &
        "  WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " &
        " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "

        Conn.Execute(sqlinsert_Account_pay)
        Conn.Execute(sqlinsert_pay)

        ' A payment with more credits than debits nets negative, so its sign is flipped to keep a
        ' magnitude. For example, debit 100 and credit 250 give -150, which is stored as 150.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Group, category (Cat_id against H_id), st and account code must all agree. Because the
        ' payment inserts group by H_id and account within a fixed group, at most one Rpt_Pay row
        ' fits each budget line. Lines with no match keep Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        ' This must run after the Pay_amt update. For example, Amount 1000 and Pay_Amt 400 give
        ' Rem_Amt 600, and an unmatched line keeps its whole amount as remaining.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

    ''' <summary>
    ''' Follows the same steps as Load_insert_Cmbgrp, but Amount_Bj is left out of the insert.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        Dim sqlinsert_Account_pay As String

        Dim sqlinsert_pay As String


        ' Without Amount_Bj the selected values shift one place: Amt goes to Amount and the two
        ' zeros to Pay_Amt and Rem_Amt.
        sqlinsert_Account_pay = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " &
      " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " &
      " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " &
      " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        sqlinsert_pay = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " &
      " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " &
      " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " &
      " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" &
      " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        Conn.Execute(sqlinsert_Account_pay)

        Conn.Execute(sqlinsert_pay)

        sqlinsert_Account_pay = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " &
                  " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " &
                  " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " &
                  " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " &
                  "  WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " &
                  " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "

        sqlinsert_pay = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " &
              " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " &
              " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " &
              " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " &
              "  WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " &
              " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sqlinsert_Account_pay)

        Conn.Execute(sqlinsert_pay)

        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub


    ''' <summary>
    ''' Collects rows in RPT_Barande_1, then sums them per account into RPT_Barande. RPT_Barande_2
    ''' is scratch space for rolling last fiscal year's rows into closing balances, which then enter
    ''' RPT_Barande_1 as openings.
    ''' </summary>
    Private Sub SUM_OPENSUPP()

        Dim sql1 As String
        Dim Year_1 As Integer
        Dim Year_2 As Integer
        ' Both years are moved back by one and paired with 10-01 and 09-30 to give the earlier
        ' window. For example, a range from year Y October to Y+1 September gives Y-1 October to Y
        ' September.
        Year_1 = CInt(Format(dpFromDate.Value, "yyyy"))
        Year_2 = CInt(Format(dpToDate.Value, "yyyy"))

        Year_1 = Year_1 - 1
        Year_2 = Year_2 - 1

        sql1 = "    delete RPT_Barande_1 "
        Conn.Execute(sql1)
        sql1 = "    delete RPT_Barande_2 "
        Conn.Execute(sql1)


        ' RSC is only used to test whether any opening rows fall in the range for the
        ' shr_Department filter. That test chooses between this period's openings and last year's
        ' carried figures.
        LoadRs("SELECT acc_code  FROM Opening  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & "  ", RSC)

        If RSC.RecordCount > 0 Then

            ' Opening rows in range enter as opening balances only. Their movement and closing
            ' columns stay null until the null clean-up.
            sql1 = " insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " &
       "     SELECT  acc_code,amt_dr,amt_cr  from  Opening  " &
        "  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_Department & ""

            Conn.Execute(sql1)


            ' The insert fills only three columns, so the rest are null. They are zeroed next
            ' because arithmetic on null yields null and the closing formulas would give nothing.
            sql1 = "   insert into  RPT_Barande_2 (ac_code,open_amt_dr,open_amt_cr) " &
             "     SELECT  acc_code,amt_dr,amt_cr  from  Opening  " &
         "  where 1=1  and  date_work BETWEEN '" & Format(CDate(Year_1 & "-10-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(Year_2 & "-09-30"), "yyyy-MM-dd") & "' " & shr_Department & ""

            Conn.Execute(sql1)


            sql1 = "  update RPT_Barande_2 set open_amt_dr=0 where open_amt_dr is null  " &
             " update RPT_Barande_2 set open_amt_cr=0 where open_amt_cr is null  " &
             " update RPT_Barande_2 set amt_dr=0 where amt_dr is null  " &
             "  update RPT_Barande_2 set amt_cr=0 where amt_cr is null " &
             " update RPT_Barande_2 set close_amt_dr=0 where close_amt_dr is null  " &
             "  update RPT_Barande_2 set close_amt_cr=0 where close_amt_cr is null"


            Conn.Execute(sql1)


            ' The net lands on the larger side. For example, open_dr 500 plus amt_dr 200 against
            ' open_cr 100 plus amt_cr 0 gives close_amt_dr 600 and leaves close_amt_cr at 0. When
            ' both sides are equal, both updates run and both closings are 0.
            Conn.Execute("  Update  RPT_Barande_2 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " &
            "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande_2 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " &
            "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            ' Last year's closing balances become extra opening rows in RPT_Barande_1, to be added
            ' to this period's openings.
            sql1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " &
             "   select  ac_code,close_amt_dr,close_amt_cr from RPT_Barande_2  "

            Conn.Execute(sql1)

        Else
            ' In this branch last year's openings are only staged in RPT_Barande_2. The journal
            ' step below rolls them into closings and carries them to RPT_Barande_1.
            sql1 = "   insert into  RPT_Barande_2 (ac_code,open_amt_dr,open_amt_cr) " &
            "     SELECT  acc_code,amt_dr,amt_cr  from  Opening  " &
            "  where 1=1 and  date_work BETWEEN '" & Format(CDate(Year_1 & "-10-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(Year_2 & "-09-30"), "yyyy-MM-dd") & "' " & shr_Department & ""


            Conn.Execute(sql1)
        End If

        ' RSC is reused to test for journal rows in range, this time with the shr_cuntry filter.
        LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "  ", RSC)

        If RSC.RecordCount > 0 Then
            ' Movement totals per account go into amt_dr and amt_cr, next to the opening rows. The
            ' final GROUP BY merges both kinds of row into one row per account.
            sql1 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr) " &
            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & shr_cuntry & "  group by  ac_code   "

            Conn.Execute(sql1)

        Else
            ' With no journal rows in range, last year's journal totals join the staged rows in
            ' RPT_Barande_2. All of them are then netted to closing and carried in as openings.
            sql1 = "     insert into  RPT_Barande_2 (ac_code,amt_dr,amt_cr) " &
            " SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(CDate(Year_1 & "-10-01"), "yyyy-MM-dd") & "' and  '" & Format(CDate(Year_2 & "-09-30"), "yyyy-MM-dd") & "' " & shr_cuntry & "  group by  ac_code   "

            Conn.Execute(sql1)

            sql1 = "  update RPT_Barande_2 set open_amt_dr=0 where open_amt_dr is null  " &
             " update RPT_Barande_2 set open_amt_cr=0 where open_amt_cr is null  " &
             " update RPT_Barande_2 set amt_dr=0 where amt_dr is null  " &
             "  update RPT_Barande_2 set amt_cr=0 where amt_cr is null " &
             " update RPT_Barande_2 set close_amt_dr=0 where close_amt_dr is null  " &
             "  update RPT_Barande_2 set close_amt_cr=0 where close_amt_cr is null"


            Conn.Execute(sql1)


            Conn.Execute("  Update  RPT_Barande_2 set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " &
            "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
            Conn.Execute(" Update  RPT_Barande_2 set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " &
            "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


            sql1 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr) " &
             "   select  ac_code,close_amt_dr,close_amt_cr from RPT_Barande_2  "

            Conn.Execute(sql1)
        End If

        ' Each row in RPT_Barande_1 fills only some columns. Zeroing the nulls keeps the
        ' per-account sums numeric, even for an account that appears on just one kind of row.
        sql1 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null  " &
                   " update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null  " &
                   " update RPT_Barande_1 set amt_dr=0 where amt_dr is null  " &
                   "  update RPT_Barande_1 set amt_cr=0 where amt_cr is null " &
                   " update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null  " &
                   "  update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"


        Conn.Execute(sql1)


        ' RPT_Barande is rebuilt from scratch on every run, with one row per ac_code.
        sql1 = "  delete RPT_Barande  "

        Conn.Execute(sql1)

        sql1 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr) " &
                "   select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1  group by ac_code"

        Conn.Execute(sql1)

        ' Same closing rule as for the staging table. The sums come from zeroed columns, so the
        ' comparisons never see null.
        Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr) " &
         "   where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
        Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr) " &
       "  where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")


        ' Only the opening and movement columns are inserted, and only one closing side is set per
        ' row. This pass turns the other closing column from null into 0. For example, a net-debit
        ' account gets close_amt_cr 0.
        sql1 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null  " &
                  " update RPT_Barande set open_amt_cr=0 where open_amt_cr is null  " &
                  " update RPT_Barande set amt_dr=0 where amt_dr is null  " &
                  "  update RPT_Barande set amt_cr=0 where amt_cr is null " &
                  " update RPT_Barande set close_amt_dr=0 where close_amt_dr is null  " &
                  "  update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"


        Conn.Execute(sql1)

    End Sub

    ''' <summary>
    ''' Creates a fresh recordset in rs before filling the grid. Load_BILL_ID_Quotation uses rs
    ''' without creating one, so rs must already exist when it is called.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Cutting the grid to one row removes rows from an earlier load before new ones are added.
        FG_Plaid.Rows = 1
        With rs
            ' The inner join keeps only plaid rows whose Bill_ID exists in AP_Airline_Bill. There
            ' is no date filter, so every such row is listed.
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " &
                   " FROM         dbo.AP_Airline_plaid INNER JOIN   " &
                   " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Each grid row holds the ADO record position, the plaid bill, the date as
                    ' yyyy-MM-dd and the bill id, separated by tabs.
                    FG_Plaid.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("Bill_Plaid").Value.ToString() _
                                     & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString())
                    .MoveNext()

                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and grid fill as Load_BILL_Plaid_date_Plaid.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_Plaid.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " &
                   " FROM         dbo.AP_Airline_plaid INNER JOIN   " &
                   " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_Plaid.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("Bill_Plaid").Value.ToString() _
                                     & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString())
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
