' Builds a budget-against-payment report for the date range picked in dpFromDate and dpToDate by
' refilling two work tables. Load_insert_year empties Rpt_Account and Rpt_Pay, loads budget lines
' into Rpt_Account and loads summed journal amounts into Rpt_Pay. It then copies each summed
' amount onto its matching budget line and works out what remains. The steps must run in this
' order, because the final updates read rows that the inserts put in.
Partial Public Class FrmRpt_Gen_jurnal
    Inherits System.Windows.Forms.Form

    Private Sub Load_insert_year()

        Dim strSQL, strSQL_Exp, strSQL_Pay As String
        ' Both work tables are emptied first, so each run holds only rows for the current range.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        ' Budget lines with ST=0 go in under group '01'. Pay_Amt and Rem_Amt start at 0 and are
        ' filled by the updates at the end. BETWEEN uses both formatted dates as inclusive bounds.
        strSQL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                    " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                    " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                    " FROM  dbo.AP_Budget INNER JOIN " & _
                    " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
              Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(strSQL)
        ' Same load for ST=1 under group '02', so Grp_id and st together keep the two kinds apart.
        strSQL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                                   " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                                   " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                                   " FROM dbo.AP_Budget INNER JOIN " & _
                                   " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & _
                             Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(strSQL)


        'Pay Section
        strSQL_Pay = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                      " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, " & _
                      "SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                       " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                       " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                       " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & _
                   Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        ' Debit minus credit is summed per H_id and account code, joining on certify. Each sum
        ' becomes one row with group '01' and st 0, lining up with the ST=0 budget rows.
        Conn.Execute(strSQL_Pay)

        'Pay Section
        strSQL_Exp = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                      " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, " & _
                      "SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                       " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                       " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                       " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & _
                   Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        ' Same sum from the E tables, stored with group '02' and st 1.
        Conn.Execute(strSQL_Exp)

        ' Negative sums are flipped to positive, so -120 is stored as 120. Positive sums stay as
        ' they are.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' A budget row takes the amount of the Rpt_Pay row with the same group, category, st and
        ' account code. Rows with no match keep Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' With Amount 500 and Pay_Amt 120, Rem_Amt is 380. A row with no match keeps its full
        ' Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
End Class
