' Rebuilds the Rpt_Account and Rpt_Pay work tables as report data for the date range in dpFromDate
' and dpToDate. Planned budget lines from AP_Budget go into Rpt_Account, split into groups '01'
' and '02' by their ST flag. Journal payments are summed per H_id and account into Rpt_Pay and
' then copied back onto the matching budget rows. Both methods empty the tables first and run in
' the same fixed order, so each call starts from scratch and the last call wins.
Partial Public Class FrmRpt_flows_kong
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the report tables and also carries AP_Budget.T1 into Amount_Bj, which Load_insert_year
    ''' leaves out. The later UPDATEs rely on Pay_Amt and Rem_Amt being inserted as 0.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both tables are shared by every run, so they must be emptied before inserting, or rows
        ' from an earlier range would be joined and summed again.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        Dim SqlTxt As String
        ' Budget rows with ST=0 become group '01' and keep st=0. Both dates are cut to yyyy-MM-dd,
        ' and BETWEEN includes both ends.
        SqlTxt = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                 " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                 " FROM  dbo.AP_Budget INNER JOIN " & _
                 " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id " & _
                 "WHERE dbo.AP_Budget.DT_Save " & _
                 " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(SqlTxt)
        ' Budget rows with ST=1 become group '02', so the ST value decides the group and each
        ' budget row lands in exactly one of the two inserts.
        SqlTxt = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                 " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                 " FROM dbo.AP_Budget INNER JOIN " & _
                 " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                 " WHERE dbo.AP_Budget.DT_Save " & _
                 " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(SqlTxt)
        ' Nets debit minus credit per H_id and account for the S journal. The group '01' and st 0
        ' are hard-coded to match the ST=0 budget rows for the later join, and H_id plays the part
        ' of Cat_id.
        SqlTxt = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                   " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                   " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                   " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
                   "  WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                   " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                   " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(SqlTxt)
        ' The E journal is netted the same way, tagged group '02' and st 1 to pair with the ST=1
        ' budget rows.
        SqlTxt = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                   " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                   " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                   " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
                   "  WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                   " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                   " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(SqlTxt)
        ' Credit-heavy sums become positive, so Pay_Amt holds a magnitude. For example, dr 100 and
        ' cr 250 give -150, stored as 150.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Matches on group, category, st and account. Each insert groups by H_id and account under
        ' one fixed group, so at most one pay row fits a budget row. Budget rows with no payment
        ' keep Pay_Amt at 0.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay " & _
        "where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st" & _
         " AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must run after the Pay_amt update. For example, Amount 1000 and payments of 150 give
        ' Rem_Amt 850, and an unpaid row keeps its full Amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
    ''' <summary>
    ''' Same steps as Load_insert_Cmbgrp, except that Amount_Bj is not in the insert column list, so
    ''' T1 is not copied.
    ''' </summary>
    Private Sub Load_insert_year()

        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")

        Dim SqlTxt As String
        ' Amount_Bj is left out of the column list here, so its value comes from the table rather
        ' than from T1.
        SqlTxt = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                 " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                 " FROM  dbo.AP_Budget INNER JOIN " & _
                 " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id " & _
                 "WHERE dbo.AP_Budget.DT_Save " & _
                 " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(SqlTxt)
        SqlTxt = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
         " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
         " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
         " FROM dbo.AP_Budget INNER JOIN " & _
         " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
         " WHERE dbo.AP_Budget.DT_Save " & _
         " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(SqlTxt)
        SqlTxt = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                   " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                   " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                   " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
                   "  WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                   " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                   " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(SqlTxt)
        SqlTxt = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                   " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                   " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                   " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
                   "  WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                   " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                   " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(SqlTxt)
        ' As in the other method, negative net payments are flipped before they are copied, so
        ' Rem_Amt subtracts a positive amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay " & _
        "where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st" & _
         " AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Runs last, so the remainder uses the final Pay_Amt; rows with no payment keep the full
        ' budget Amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub


End Class
