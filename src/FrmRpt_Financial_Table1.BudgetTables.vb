' Both procedures rebuild the scratch tables Rpt_Account and Rpt_Pay over Conn for the range
' picked in dpFromDate and dpToDate. Each one clears both tables, copies budget rows into
' Rpt_Account, and sums the journal postings for that range into Rpt_Pay. It then makes the sums
' positive, joins them back as Pay_Amt and derives Rem_Amt. The steps must run in this order,
' because each UPDATE reads what the previous statements wrote.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills Amount_Bj from T1 as well as Amount. Otherwise it matches Load_insert_year step for
    ''' step.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim sql As String

        ' Clearing both tables first stops rows from an earlier run being matched or recomputed in
        ' the later UPDATEs.
        sql = "DELETE Rpt_Account "
        Conn.Execute(sql)

        sql = "DELETE Rpt_Pay "
        Conn.Execute(sql)

        Dim sql1 As String
        ' Budget rows with ST=0 go under group '01'. Pay_Amt and Rem_Amt start at 0 until the
        ' UPDATEs below fill them.
        sql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
        " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
        " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(sql1)

        ' ST=1 rows go under group '02', so group and st always pair as 01/0 and 02/1.
        sql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
        " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st" & _
        "  FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
        " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(sql1)

        ' Nets debit minus credit for each H_id and account from the PayS journals, for example
        ' 500 debit and 200 credit gives 300. It tags the sums '01' and st 0 so they meet the ST=0
        ' budget rows in the join.
        sql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
        "  WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sql1)

        ' PayE journals are tagged '02' and st 1, which pairs them with the ST=1 budget rows.
        sql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1" & _
               "  FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
               "  WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
               " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sql1)

        ' A net sum is negative when credits outweigh debits, so −300 becomes 300. Pay_Amt then
        ' holds only magnitudes.
        sql = "UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 "
        Conn.Execute(sql)

        ' The match needs group, Cat_id/H_id, st and account code to agree. Each insert groups by
        ' H_id and account under a fixed group, so at most one Rpt_Pay row fits a given key.
        ' Budget rows with no match keep Pay_Amt 0.
        sql = "UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  "
        Conn.Execute(sql)


        ' Runs on every row after Pay_Amt is set, for example Amount 1000 minus Pay_Amt 300 gives
        ' Rem_Amt 700.
        sql = "UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt"
        Conn.Execute(sql)

    End Sub
    ''' <summary>
    ''' Same sequence as Load_insert_Cmbgrp, but Amount_Bj is left out of the column lists, so it
    ''' gets the column's default.
    ''' </summary>
    Private Sub Load_insert_year()
        Dim sql As String

        sql = "DELETE Rpt_Account "
        Conn.Execute(sql)

        sql = "DELETE Rpt_Pay "
        Conn.Execute(sql)


        Dim sql1 As String
        ' The same group '01' split on ST=0, without T1.
        sql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
        " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
        " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(sql1)

        sql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
        " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st" & _
        "  FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
        " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(sql1)

        ' Payment sums use the same date range as the budget rows, so both sides cover one period.
        sql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
        "  WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sql1)

        sql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1" & _
               "  FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
               "  WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
               " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sql1)

        ' Same sign flip, needed before Pay_Amt is copied.
        sql = "UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 "
        Conn.Execute(sql)

        sql = "UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  "
        Conn.Execute(sql)


        ' Must follow the Pay_Amt update, or every remainder would equal Amount.
        sql = "UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt"
        Conn.Execute(sql)

    End Sub
End Class
