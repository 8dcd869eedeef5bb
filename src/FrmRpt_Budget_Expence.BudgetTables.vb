' Fills the Rpt_Account and Rpt_Pay tables for the chosen date range so that a
' budget-against-spending report can read them. Each of the two methods clears both tables and
' copies budget lines from AP_Budget, as group '01' for ST=0 and group '02' for ST=1. It then sums
' journal movements per category and account code into Rpt_Pay, copies those sums onto the
' matching budget rows and works out what remains. Each step reads what the step before it wrote
' through MDConnection.Conn, so the steps must run in the order written. The two methods do the
' same work, except that only Load_insert_Cmbgrp fills Amount_Bj from the T1 column.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Imports CrystalDecisions.Windows.Forms
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the report data for dpFromDate through dpToDate, with both ends included by BETWEEN,
    ''' and also carries AP_Budget.T1 into Amount_Bj.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both tables are emptied first so that rows from an earlier run cannot be matched again
        ' or reported twice.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        ' ST=0 budget rows become group '01'. Pay_Amt and Rem_Amt start at 0, so a budget line
        ' with no spending stays at 0 paid until the final step.
        Dim sql As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) "
        sql = sql & " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, "
        sql = sql & " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st "
        sql = sql & " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(sql)

        ' Same copy for ST=1 rows, tagged group '02'. The st column keeps the source flag so that
        ' the later join can match on it.
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) "
        sql = sql & " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, "
        sql = sql & " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st "
        sql = sql & " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(sql)

        ' Spending for group '01' comes from the S-side journal joined on certify, giving one
        ' summed row per H_id and account code. Its st is fixed to 0 to line up with the ST=0
        ' budget rows.
        sql = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) "
        sql = sql & " SELECT  "
        ' Amt is debit minus credit over every matching journal line. For example, debits of 300
        ' and credits of 50 give 250.
        sql = sql & "   '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 "
        sql = sql & " FROM        "
        sql = sql & " dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  "
        sql = sql & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        sql = sql & " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(sql)

        ' Group '02' spending is built the same way from the E-side tables, with st set to 1.
        sql = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) "
        sql = sql & " SELECT  "
        sql = sql & "   '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 "
        sql = sql & " FROM        "
        sql = sql & " dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  "
        sql = sql & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        sql = sql & " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(sql)

        ' Makes net-credit sums positive, so -150 becomes 150. Pay_Amt therefore always holds the
        ' size of the movement, whatever its sign.
        sql = "UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 "
        MDConnection.Conn.Execute(sql)

        ' Rpt_Pay was grouped by category and account code within each group, so each budget row
        ' matches at most one Rpt_Pay row. Rows with no match keep the 0 they got on insert.
        sql = "UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay " & _
        "where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  "
        MDConnection.Conn.Execute(sql)

        ' Gives the budget left after spending. For example, Amount 1000 and Pay_Amt 250 give 750,
        ' and a negative result means spending went over the budget.
        sql = "UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt"
        MDConnection.Conn.Execute(sql)

    End Sub
    ''' <summary>
    ''' Runs the same steps as Load_insert_Cmbgrp, but these inserts do not set Amount_Bj.
    ''' </summary>
    Private Sub Load_insert_year()
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        ' Amount_Bj is left out of the column list, so the SELECT has one value fewer than the
        ' matching insert in Load_insert_Cmbgrp.
        Dim sql As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) "
        sql = sql & " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, "
        sql = sql & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st "
        sql = sql & " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(sql)

        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) "
        sql = sql & " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, "
        sql = sql & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st "
        sql = sql & " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(sql)


        sql = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) "
        sql = sql & " SELECT  "
        sql = sql & "   '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 "
        sql = sql & " FROM        "
        sql = sql & " dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  "
        sql = sql & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        sql = sql & " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(sql)

        sql = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) "
        sql = sql & " SELECT  "
        sql = sql & "   '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 "
        sql = sql & " FROM        "
        sql = sql & " dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  "
        sql = sql & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        sql = sql & " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(sql)

        sql = "UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 "
        MDConnection.Conn.Execute(sql)

        ' Uses the same four-column match as the other method, so a category whose spending is
        ' under a different account code gets no Pay_Amt here.
        sql = "UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay " & _
        "where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  "
        MDConnection.Conn.Execute(sql)

        sql = "UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt"
        MDConnection.Conn.Execute(sql)

    End Sub


End Class
