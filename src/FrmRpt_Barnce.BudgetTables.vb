' Both procedures rebuild two report tables on the open ADODB connection for the date range in
' dpFromDate and dpToDate, comparing budgeted amounts with amounts paid. Each first empties
' Rpt_Account and Rpt_Pay. It then copies budget rows into Rpt_Account and summed journal
' movements into Rpt_Pay. Finally it matches the two to fill the paid and remaining columns. The
' tables are shared, so each call replaces whatever the other procedure left there.
Imports ADODB
Partial Public Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Variant that also carries T1 into Amount_Bj; otherwise it runs the same steps in the same
    ''' order as Load_insert_year.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()

        ' Both tables must be emptied first, because every later step inserts or updates without
        ' any key check and stale rows would be matched again.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        Dim sql As String
        ' Budget rows with ST=0 become group '01' under the first label. All rows share Grp_All
        ' '00', and Pay_Amt and Rem_Amt start at 0 until the updates below. The dates are sent as
        ' yyyy-MM-dd text, and BETWEEN includes both ends.
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
            " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
            " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
            " FROM  dbo.AP_Budget INNER JOIN " & _
            " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(sql)
        ' Same copy for ST=1 rows, labelled as group '02', so every budget row in range lands in
        ' exactly one of the two groups.
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
             " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
             " FROM dbo.AP_Budget INNER JOIN " & _
             " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(sql)
        ' Payments for group '01' come from the PayS/OUTS pair joined on certify, with st fixed at
        ' 0 to match the ST=0 budget rows. Grouping by H_id and account leaves one summed
        ' debit-minus-credit row per category and account.
        sql = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
            " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
            " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
            " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
            "  WHERE dbo.AP_Gen_Account_PayS.date_work " & _
            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
            " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(sql)
        ' Mirror of the previous insert for group '02', using the PayE/OUTE pair and st 1.
        sql = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
            " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
            " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
            " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
            "  WHERE dbo.AP_Gen_Account_PayE.date_work " & _
            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
            " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(sql)

        ' Turns negative sums into positive ones. For example, debits 300 and credits 700 give
        ' -400, which is stored as 400, so credit-heavy movements still count as paid.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' A budget row takes the payment whose group, category, st and account all match. A budget
        ' row with no matching payment keeps Pay_Amt 0.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must run after the Pay_Amt update. With Amount 1000 and a matched 400, Rem_Amt becomes
        ' 600. An unmatched row keeps Rem_Amt equal to Amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

    ''' <summary>
    ''' Same rebuild as Load_insert_Cmbgrp, except Amount_Bj is left out of the insert column lists.
    ''' </summary>
    Private Sub Load_insert_year()
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        Dim sql As String
        ' Amount_Bj is absent from this column list, so these rows get whatever the table gives by
        ' default rather than T1.
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
            " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
            " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
            " FROM  dbo.AP_Budget INNER JOIN " & _
            " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(sql)
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
             " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
             " FROM dbo.AP_Budget INNER JOIN " & _
             " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
             " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(sql)
        sql = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
            " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
            " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
            " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
            "  WHERE dbo.AP_Gen_Account_PayS.date_work " & _
            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
            " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(sql)
        sql = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
            " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
            " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
            " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
            "  WHERE dbo.AP_Gen_Account_PayE.date_work " & _
            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
            " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(sql)

        ' The last three steps depend on order: making amounts positive, then copying them, then
        ' subtracting. Reordering them would compute Rem_Amt from zero or negative paid amounts.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
