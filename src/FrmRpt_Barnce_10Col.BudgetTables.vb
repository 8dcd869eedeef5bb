' Builds two work tables for a budget-against-payment report over the date range picked in
' dpFromDate and dpToDate. Each method empties Rpt_Account and Rpt_Pay. It then copies budget
' lines from AP_Budget, joined to AP_K for the name, into Rpt_Account as group '01' (ST=0) or '02'
' (ST=1). Next it sums journal debits minus credits into Rpt_Pay per H_id and account code. Last,
' it writes the matched payments back onto the budget lines and works out the remainder. The steps
' must run in this order because each UPDATE reads rows inserted before it, and both methods
' overwrite the same two tables.
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

    Private Sub Load_insert_Cmbgrp()
        ' Clearing both tables first keeps a rerun from adding to an earlier range's rows, so the
        ' report sees only the current range.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        ' The dates are formatted yyyy-MM-dd, and BETWEEN includes both end dates. This insert
        ' pairs Grp_id '01' with ST=0, which the later four-key join relies on. Pay_Amt and
        ' Rem_Amt start at 0, so a line with no payment keeps 0 paid. Amount_Bj is filled from T1
        ' here.
        Dim INSERT_ttl As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                                    " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                                     " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                                     " FROM  dbo.AP_Budget INNER JOIN " & _
                                     " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                                     " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(INSERT_ttl)

        ' This insert works like the one above, but for ST=1 rows, which it tags as Grp_id '02'.
        Dim INSERT_ttl2 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                                    " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                                     " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                                     " FROM dbo.AP_Budget INNER JOIN " & _
                                     " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                                     " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(INSERT_ttl2)

        ' Payments are grouped per (H_id, ac_code), so Rpt_Pay holds one row per key. A journal
        ' with debit 500 and credit 200 adds 300. The literal '01' and st 0 line these rows up
        ' with the ST=0 budget rows.
        Dim INSERT_pay_s As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                     " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                                     " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                                     " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                                     " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                                     " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(INSERT_pay_s)

        ' This query does the same from AP_Gen_Account_PayE and gen_jn_OUTE, tagging the rows '02'
        ' with st 1 to pair with the ST=1 budget rows.
        Dim INSERT_pay_E As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                    " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                                    " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                                    " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                                    " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                                    " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(INSERT_pay_E)

        ' A net of -300 is stored as 300, so every payment amount is non-negative before the
        ' remainder is taken.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' A budget line takes a payment only when Grp_id, Cat_id (H_id), st and account code all
        ' match. Lines with no match keep Pay_Amt 0. If two budget lines share the same keys, both
        ' get the full amount.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' For example, Amount 1000 and Pay_Amt 300 give Rem_Amt 700. This must run after the match
        ' step, or every remainder would equal Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
    ''' <summary>
    ''' This method runs the same sequence as Load_insert_Cmbgrp. The difference is that Amount_Bj
    ''' is left out of the insert column list, so T1 is never copied.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        ' The three values after Amt fill Pay_Amt, Rem_Amt and st. Pay_Amt and Rem_Amt start at 0
        ' until the match step fills them.
        Dim INSERT_ttl As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                                    " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                                     " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                                     " FROM  dbo.AP_Budget INNER JOIN " & _
                                     " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                                     " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(INSERT_ttl)

        Dim INSERT_ttl2 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                                    " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                                     " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                                     " FROM dbo.AP_Budget INNER JOIN " & _
                                     " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                                     " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(INSERT_ttl2)

        ' The payment grouping keys here must stay in step with the budget inserts above, or the
        ' match in the UPDATE below finds nothing.
        Dim INSERT_pay_s As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                     " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                                     " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                                     " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                                     " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                                     " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(INSERT_pay_s)

        Dim INSERT_pay_E As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                    " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                                    " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                                    " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                                    " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                                    " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(INSERT_pay_E)

        ' Amounts are made positive before matching, so Rem_Amt below subtracts the size of each
        ' payment.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Budget lines with no matching payment end with Rem_Amt equal to Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
