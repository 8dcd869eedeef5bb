' Rebuilds the two report work tables for the date range chosen on the form. Rpt_Account gets
' budget lines and Rpt_Pay gets net journal payments, each split into group '01' (st 0) and group
' '02' (st 1). Paid amounts are then copied onto the matching budget lines, and the remainder is
' worked out. The steps must run in order: clear, insert, update.
Partial Public Class FrmRpt_water_volume
    Inherits System.Windows.Forms.Form

    Private Sub Load_insert_year()
        ' Both tables are emptied first so a rerun does not stack rows onto stale ones that the
        ' later join would also match.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        Dim mysql0 As String
        mysql0 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                 " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                 " FROM  dbo.AP_Budget INNER JOIN " & _
                 " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                 " BETWEEN '" & Format$(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        ' Pay_Amt and Rem_Amt start at 0 and are filled by the final updates. BETWEEN on
        ' yyyy-MM-dd dates includes both end days.
        MDConnection.Conn.Execute(mysql0)

        Dim mysql01 As String
        mysql01 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                 " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                 " FROM dbo.AP_Budget INNER JOIN " & _
                 " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                 " BETWEEN '" & Format$(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(Me.dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(mysql01)

        Dim mysql1 As String
        mysql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                 " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                 " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                 " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                 " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                 " BETWEEN '" & Format$(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(Me.dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        ' Amt is debit minus credit, summed per H_id and account code. The row is tagged st 0 so
        ' it lines up with the ST=0 budget rows.
        MDConnection.Conn.Execute(mysql1)

        Dim mysql11 As String
        mysql11 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
         " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
         " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
         " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
         " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
         " BETWEEN '" & Format$(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format$(Me.dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        ' These are the same sums from the PayE tables, tagged group '02' and st 1.
        MDConnection.Conn.Execute(mysql11)

        ' A net of -250 becomes 250, and positive sums stay as they are.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Budget rows without a payment match on all four keys keep Pay_Amt 0.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Amount 1000 with Pay_Amt 250 gives Rem_Amt 750.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
