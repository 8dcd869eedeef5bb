' Rebuilds two scratch tables for a budget-versus-payment report covering the range in dpFromDate
' and dpToDate, using the shared Conn. Load_insert_year empties both tables and loads Rpt_Account
' with budget rows split by ST into groups 01 and 02. It then loads Rpt_Pay with net journal sums
' from two payment sources, tagged with the matching group and st, and copies those sums back to
' compute what remains.
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    Private Sub Load_insert_year()
        ' Both tables are cleared first so rows from an earlier run are not counted again.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        'Payment        
        Dim sqlG1 As String
        ' ST=0 budget rows become group 01, with Pay_Amt and Rem_Amt set to 0 until later steps
        ' fill them. BETWEEN includes both end dates.
        sqlG1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
        " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
        " FROM  dbo.AP_Budget INNER JOIN " & _
        " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(sqlG1)

        Dim SqlG2 As String
        ' ST=1 rows become group 02; rows whose ST is neither 0 nor 1 appear in no group.
        SqlG2 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
        " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
        " FROM dbo.AP_Budget INNER JOIN " & _
        " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(SqlG2)


        Dim sqlPay1 As String
        ' Sums debit minus credit per H_id and account; the tags '01' and 0 line these rows up
        ' with the ST=0 budget rows.
        sqlPay1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
        " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
        " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify   WHERE dbo.AP_Gen_Account_PayS.date_work " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sqlPay1)

        Dim sqlPay2 As String
        ' The tags '02' and 1 pair these sums with the ST=1 budget rows.
        sqlPay2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
        " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
        " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
        " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify   WHERE dbo.AP_Gen_Account_PayE.date_work " & _
        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sqlPay2)

        ' Flips negative nets so a sum of -250 is stored as 250.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Match on group, category, st and account code; unmatched budget rows keep Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must run after the copy; for example, Amount 1000 and Pay_Amt 400 give Rem_Amt 600.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub


End Class
