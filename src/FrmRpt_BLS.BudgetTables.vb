' Rebuilds two report work tables for the date range chosen on the form. Budget rows go into
' Rpt_Account, and summed journal movements go into Rpt_Pay. Both tables are cleared, then filled,
' then paid amounts are matched back onto budget rows and the remainder is computed. The order
' matters because each update reads rows the earlier inserts created.
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    Private Sub Load_insert_year()

        ' Clearing first means each run shows only the current range, without rows left over from
        ' an earlier run.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        'INSERT KHAI BUGET

        Dim sqlt3 As String
        ' Budget rows with ST=0 become group '01'. Pay_Amt and Rem_Amt start at 0, so a row with
        ' no payment shows nothing paid.
        sqlt3 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                     " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                     " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                     " FROM  dbo.AP_Budget INNER JOIN " & _
                     " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                     " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(sqlt3)

        Dim sqlt31 As String
        ' Budget rows with ST=1 become group '02'. They have the same shape as group '01'.
        sqlt31 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                     " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                     " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                      " FROM dbo.AP_Budget INNER JOIN " & _
                     " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                     " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(sqlt31)

        Dim sqlt32 As String
        ' Sums debit minus credit per H_id and account, tagged group '01' and st 0 to pair with
        ' the ST=0 budget rows. For example, debit 500 and credit 200 give 300.
        sqlt32 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                     " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                     " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                     " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
                     "  WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                     " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sqlt32)

        Dim sqlt33 As String
        ' Does the same for the E tables, tagged group '02' and st 1.
        sqlt33 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                    " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                     " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                     " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
                     "  WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                     " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sqlt33)

        ' Flips negative sums, so a net credit of -300 is stored as 300.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Matches on group, category, st and account code; H_id was stored as Cat_id.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must follow the pay update. For example, Amount 1000 less Pay_Amt 300 leaves 700, and
        ' overspending goes negative.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")


    End Sub
End Class
