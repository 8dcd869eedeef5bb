' Fills two work tables, Rpt_Account and Rpt_Pay, with budget lines and actual payments for the
' date range in dpFromDate and dpToDate, so that each budget row carries its paid and remaining
' amounts. Both routines run the same steps. They clear the tables, copy AP_Budget rows split by
' ST into group 01 (ST=0) and group 02 (ST=1), and sum journal debits minus credits per heading
' and account from the S and E payment sources. They then match those sums onto the budget rows
' and compute the remainder. Every statement runs separately on the shared Conn, so the order of
' the calls matters.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Imports System.Resources
Imports System.Math

Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

#Region "function"
    ''' <summary>
    ''' Builds the work tables with Amount_Bj taken from the budget column T1. The steps must stay
    ''' in this order because each later update reads rows inserted by an earlier statement.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both work tables are emptied first so that a run holds only the current date range;
        ' otherwise rows from an earlier run would be matched and summed again.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        Dim sqlS As String

        ' Budget rows with ST=0 become group 01 with a fixed label, and Pay_Amt and Rem_Amt start
        ' at 0 as a base for the later updates. BETWEEN on yyyy-MM-dd strings includes both end
        ' dates.
        sqlS = ("INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                " FROM  dbo.AP_Budget INNER JOIN " & _
                " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 ")
        Conn.Execute(sqlS)

        Dim sqlI As String
        ' Budget rows with ST=1 go to group 02, so the groups come only from ST.
        sqlI = ("INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                " FROM dbo.AP_Budget INNER JOIN " & _
                " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 ")
        Conn.Execute(sqlI)

        Dim sqlmoneyS As String
        ' Sums debit minus credit from the S-side journal, joined on certify, per heading H_id and
        ' account code. It tags each total as group 01 with st 0 so it lines up with the ST=0
        ' budget rows. Example: lines of dr 500/cr 200 and dr 0/cr 100 give 200.
        sqlmoneyS = ("INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                     " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                     " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                     " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                     " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                     " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code ")
        Conn.Execute(sqlmoneyS)

        Dim sqlmoneyE As String
        ' Same total for the E-side journal, tagged as group 02 with st 1 to match the ST=1 budget
        ' rows.
        sqlmoneyE = ("INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                     " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                     " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                     " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                     " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                     " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code ")
        Conn.Execute(sqlmoneyE)

        ' Turns negative totals into their magnitude, so -300 becomes 300; positive totals stay as
        ' they are.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Copies a payment onto a budget row only when group, heading, st and account code all
        ' match. Unmatched budget rows keep Pay_Amt 0, and payments with no budget row leave no
        ' trace in Rpt_Account.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must run after the payment match. With Amount 1000 and Pay_Amt 300 the result is 700,
        ' and it goes negative when payments exceed the budget.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
    ''' <summary>
    ''' Same sequence as Load_insert_Cmbgrp, but its inserts leave Amount_Bj out of the column list,
    ''' so that column keeps the table's default value.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        Dim sqlS As String

        sqlS = ("INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                " FROM  dbo.AP_Budget INNER JOIN " & _
                " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 ")
        Conn.Execute(sqlS)

        Dim sqlI As String
        sqlI = ("INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                " FROM dbo.AP_Budget INNER JOIN " & _
                " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 ")
        Conn.Execute(sqlI)

        Dim sqlmoneyS As String
        sqlmoneyS = ("INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                     " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                     " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                     " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                     " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                     " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code ")
        Conn.Execute(sqlmoneyS)

        Dim sqlmoneyE As String
        sqlmoneyE = ("INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                     " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                     " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                     " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                     " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                     " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code ")
        Conn.Execute(sqlmoneyE)

        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
#End Region
End Class
