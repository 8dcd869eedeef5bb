' Rebuilds two report work tables for the dates picked on the form. Budget lines go into
' Rpt_Account and journal totals into Rpt_Pay, each split into group 01 (st 0) and group 02 (st
' 1). Payments are then matched onto budget rows and the remainder is computed, so both tables
' must be filled before the final updates run.
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

    Private Sub Load_insert_year()
        ' Emptying both tables first means each run shows only the current date range; without it,
        ' rows from earlier runs would pile up and double the totals.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        Dim SQL, SQL2, SQL3, SQL4 As String

        ' Budget rows with ST=0 become group 01. Pay_Amt and Rem_Amt start at 0 and are set by the
        ' later updates. BETWEEN includes both end dates.
        SQL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
        " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
        " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
        " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
        " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
        "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        Conn.Execute(SQL)
        SQL2 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
             " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
             " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
             " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
             "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(SQL2)

        ' Sums debit minus credit per H_id and account code. st is fixed at 0 so these rows can
        ' match the group 01 budget rows.
        SQL3 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
        " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
        " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
         " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
        "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & _
        "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "

        Conn.Execute(SQL3)

        ' The same total is taken from the PayE tables with st 1, pairing with the group 02 budget
        ' rows.
        SQL4 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
        " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
        " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
        " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
         " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & _
        "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & _
        "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "

        Conn.Execute(SQL4)
        ' Negative totals are turned positive, so -500 becomes 500 and is stored as an amount
        ' paid.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Group, category, st and account code must all agree. A budget row with no matching
        ' payment keeps Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' For example, Amount 1000 with Pay_Amt 400 gives Rem_Amt 600.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
End Class
