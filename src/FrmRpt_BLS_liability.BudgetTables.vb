' Builds a liability report for the selected date range by filling two work tables, Rpt_Account
' with budget lines and Rpt_Pay with payment totals, through the shared connection Conn. Budget
' rows with ST 0 become group '01' and rows with ST 1 become group '02'. Payments from the
' PayS/OUTS tables (group '01', st 0) and the PayE/OUTE tables (group '02', st 1) are summed per
' category and account code. Each budget line is then given its paid amount and remaining balance,
' so the statements must run in the order written.
Imports ADODB
Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both date pickers bound every query inclusively through BETWEEN, with dates formatted as
    ''' yyyy-MM-dd.
    ''' </summary>
    Private Sub Load_insert_year()
        ' Both work tables are emptied first, so running the report again does not add duplicate
        ' rows.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        Dim sql As String
        Dim sqlk As String
        Dim sqlp As String
        Dim sqlpk As String

        ' Pay_Amt and Rem_Amt start at 0 and are filled by the updates at the end.
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
              " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
              " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
              " FROM  dbo.AP_Budget INNER JOIN " & _
              " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
              " WHERE dbo.AP_Budget.DT_Save " & _
              " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
              "" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(sql)

        sqlk = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
          " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
          " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
          " FROM dbo.AP_Budget INNER JOIN " & _
          " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
          " WHERE dbo.AP_Budget.DT_Save " & _
          " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & "" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(sqlk)


        ' Each row holds debit minus credit for one H_id and account pair, and that pair becomes
        ' the match key used later.
        sqlp = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sqlp)

        sqlpk = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sqlpk)

        ' This makes every payment total positive, so a net of -300 is stored as 300 before it is
        ' matched.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' A budget line with no matching payment row keeps Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt " & _
            "from Rpt_Account ,Rpt_Pay " & _
           "where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st " & _
           "AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' For example, an Amount of 1000 with 300 paid gives a Rem_Amt of 700.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")


    End Sub

End Class
