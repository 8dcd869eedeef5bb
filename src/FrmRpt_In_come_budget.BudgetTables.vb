Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills Rpt_Account with budget lines and Rpt_Pay with summed payments, all for the same
    ''' inclusive dpFromDate to dpToDate range, then matches them to set Pay_Amt and Rem_Amt. Dates
    ''' go into the SQL as yyyy-MM-dd text.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both tables are emptied first so running the report again does not add rows on top of
        ' the earlier run.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        ' Rpt_Pay must be empty as well, because the later match joins every row it holds.
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        ' Amount_Bj takes T1, and Pay_Amt and Rem_Amt start at 0. Budget lines with no matching
        ' payment therefore end with Rem_Amt equal to Amount.
        Dim StrINS As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                        " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                        " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                        " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                        " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        ' Only ST=0 budget lines enter group '01'. The inner join drops any AP_Budget row whose
        ' K_ID has no AP_K row.
        MDConnection.Conn.Execute(StrINS)

        ' ST=1 lines form group '02'. Both groups share Grp_All '00', and budget lines with any
        ' other ST value never reach the report.
        StrINS = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                        " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                        " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                        " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                        " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(StrINS)

        ' Cash-side payments are filtered on date_work, not DT_Save. They are netted as debit
        ' minus credit and grouped per H_id and ac_code, so Rpt_Pay holds one row per pair. For
        ' example, dr 100 and dr 50 on the same pair give one row of 150. Grp_id '01' with st 0
        ' lines them up with the ST=0 budget rows.
        StrINS = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                 " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                 " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                 " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                 " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
                 " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        ' After this, H_id sits in Cat_id, which is what the later match compares with the
        ' budget's K_ID.
        MDConnection.Conn.Execute(StrINS)

        ' The same netting over the PayE and OUTE tables produces group '02' with st 1, the keys
        ' of the ST=1 budget rows.
        StrINS = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
                " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        ' Each Grp_id comes from one grouped insert with a fixed st, so a budget row can match at
        ' most one Rpt_Pay row.
        MDConnection.Conn.Execute(StrINS)


        ' Net debit minus credit can be negative. This flips it to its size, e.g. dr 200, cr 350
        ' gives -150 and is stored as 150, so every payment reduces the remaining amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' This must run before Rem_Amt is computed, or Rem_Amt would use the starting 0 for every
        ' line.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id " & _
                            "AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' For example, Amount 1000 with Pay_Amt 150 gives Rem_Amt 850.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")


    End Sub
    ''' <summary>
    ''' Same steps as Load_insert_Cmbgrp, but Amount_Bj is not written. Its Pay_Amt and Rem_Amt
    ''' still start at 0.
    ''' </summary>
    Private Sub Load_insert_year()
        ' Both tables are emptied again, because this routine reuses the same report tables as
        ' Load_insert_Cmbgrp.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        ' Amount is copied from AP_Budget.Amt, and only ST=0 rows enter group '01'.
        Dim StrINS As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
             " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
             " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        ' Without this insert, the later match would have no group '01' budget rows for payments
        ' to land on.
        MDConnection.Conn.Execute(StrINS)

        ' ST=1 lines become group '02', mirroring the second insert of Load_insert_Cmbgrp.
        StrINS = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                 " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                 " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                 " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        ' Both budget groups are in place at this point, before any payment is read.
        MDConnection.Conn.Execute(StrINS)

        ' The payment side is the same netted, grouped query, keyed by H_id and ac_code within the
        ' chosen dates.
        StrINS = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
             " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
             " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
             " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
             " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
             " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        ' Group '01' payments carry st 0 so they pair only with ST=0 budget rows.
        MDConnection.Conn.Execute(StrINS)

        ' Transfer-side payments go to group '02' with st 1.
        StrINS = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
                " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        ' Rpt_Pay now holds at most one row per Grp_id, H_id and ac_code.
        MDConnection.Conn.Execute(StrINS)

        ' A net credit balance is made positive here, so it still lowers the remaining amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' A budget row matches only when Grp_id, Cat_id, st and account code all agree. Rows with
        ' no match keep Pay_Amt 0.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id " & _
                            "AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' This covers every row, so a budget line of 500 with no payment ends with Rem_Amt 500.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")


    End Sub
End Class
