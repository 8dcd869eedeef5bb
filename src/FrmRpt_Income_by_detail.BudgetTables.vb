' Builds a budget-versus-payment report in two SQL Server work tables through the form's conn
' connection. Both methods empty Rpt_Account and Rpt_Pay, load budget rows for the
' dpFromDate–dpToDate range into Rpt_Account, and load summed journal amounts into Rpt_Pay. They
' then match payments onto budget rows and derive the remainder. The steps must run in this order,
' since each UPDATE reads columns filled by the step before it. Load_insert_Cmbgrp also copies T1
' into Amount_Bj, while Load_insert_year leaves that column out of its insert.
Imports ADODB
Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rpt_Account rows are split by ST: ST=0 goes to group 01 and ST=1 to group 02. Rpt_Pay rows
    ''' carry the same Grp_id and st pair, so they can be joined back to the budget rows.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim KInsert0, KInsert1, KInsert2, KInsert3 As String

        ' Both tables are cleared first, so a rerun with new dates does not add to rows from the
        ' previous run.
        conn.Execute("DELETE Rpt_Account ")
        conn.Execute("DELETE Rpt_Pay ")

        ' Pay_Amt and Rem_Amt start at 0. A budget row with no matching payment keeps Pay_Amt 0,
        ' so its Rem_Amt ends up equal to Amount. BETWEEN includes both end dates.
        KInsert0 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
                  "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                 " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  " & _
                  "FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "


        KInsert1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
                   "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                   " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  " & _
                   "FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "


        ' Grouping by H_id and ac_code gives at most one Rpt_Pay row per (Grp_id, Cat_id, Ac_Code,
        ' st). This keeps the later join from matching one budget row to several payment rows.
        KInsert2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                   "SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0  " & _
                   "FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify   WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "

        ' This mirrors the previous query but uses the PayE/gen_jn_OUTE pair, tagged as group 02
        ' with st 1.
        KInsert3 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                   "SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1  " & _
                   "FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify   WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "

        ' The inserts must finish before the UPDATEs below, which read both tables.
        conn.Execute(KInsert0)
        conn.Execute(KInsert1)
        conn.Execute(KInsert2)
        conn.Execute(KInsert3)

        ' Net amounts are stored as debit minus credit, so credit-heavy accounts come out
        ' negative. This step turns them positive. For example, debit 100 and credit 250 gives
        ' -150, which is stored as 150.
        conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Each budget row takes the payment total with the same group, category, st and account
        ' code. Other budget rows keep their Pay_Amt of 0.
        conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id " & _
                     "AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' This runs after Pay_Amt is set. For example, Amount 500 with a matched payment of 150
        ' gives Rem_Amt 350.
        conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
    ''' <summary>
    ''' This follows the same steps as Load_insert_Cmbgrp, but its Rpt_Account inserts do not set
    ''' Amount_Bj.
    ''' </summary>
    Private Sub Load_insert_year()
        Dim KInsert0, KInsert1, KInsert2, KInsert3 As String

        conn.Execute("DELETE Rpt_Account ")
        conn.Execute("DELETE Rpt_Pay ")

        ' Amount_Bj is absent from the column list, so it takes whatever the table supplies for an
        ' unlisted column.
        KInsert0 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  " & _
                    "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                   " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  " & _
                    "FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "


        KInsert1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  " & _
                   "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                   " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  " & _
                   "FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "


        KInsert2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                   "SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0  " & _
                   "FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify   WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "

        KInsert3 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                   "SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1  " & _
                   "FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify   WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "

        conn.Execute(KInsert0)
        conn.Execute(KInsert1)
        conn.Execute(KInsert2)
        conn.Execute(KInsert3)

        conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id " & _
                     "AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
End Class
