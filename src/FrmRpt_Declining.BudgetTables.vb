' Builds two scratch report tables for the declining-balance report: budget lines and the payments
' made against them, both limited to the date range picked in dpFromDate and dpToDate. Each method
' empties Rpt_Account and Rpt_Pay and loads budget rows (group 01 for ST=0, group 02 for ST=1). It
' then loads journal totals for each category and account code, turns negative totals positive,
' copies them onto matching budget rows and derives the remainder. Because both methods overwrite
' the same tables, the report shows whichever method ran last.
Imports ADODB

Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Variant that also fills Amount_Bj from the budget's T1 column.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both tables are cleared first so rows from an earlier run or date range never get
        ' matched or summed into this one.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
		' Pay_Amt and Rem_Amt start at 0 and are filled in later. A budget row with no payment
		' keeps Pay_Amt 0, so its remainder equals its full amount.
		Dim rs_insert_S As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt," & _
    			" Rem_Amt,st)  SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm," & _
    			" dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
    			" FROM  dbo.AP_Budget INNER JOIN " & _
     			" dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
    			" WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
		Conn.Execute(rs_insert_S)
        ' Rows with ST=1 keep st=1, which lines up with the literal st=1 written for group 02
        ' payments below.
        Dim rs_insert_E As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt," & _
    			" Rem_Amt,st)  SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm," & _
    			" dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
    			" FROM dbo.AP_Budget INNER JOIN " & _
     			" dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
    			" WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(rs_insert_E)

        ' Sums debit minus credit per H_id and ac_code, so each Grp_id/Cat_id/Ac_Code/st key
        ' appears at most once and the later join matches one payment row per budget row.
        Dim rs_insert_pay As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
    	    " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
    	    " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
    	    " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
    	    " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
         Conn.Execute(rs_insert_pay)

        ' Same aggregation over the E journal pair, tagged group 02 and st=1 to mirror the ST=1
        ' budget rows.
        Dim rs_insert_pay_E As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
    	    " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
    	    " FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
    	    " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
    	    " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(rs_insert_pay_E)

        ' Stores magnitudes, so a journal total of 300 debit minus 500 credit = -200 becomes 200
        ' before it is subtracted from the budget.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' All four keys must match, so a payment with no budget line in the range is dropped and
        ' never shows up in the report.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Runs after the payment copy. With Amount 1000 and Pay_Amt 200, Rem_Amt is 800, and a
        ' payment larger than the budget gives a negative remainder.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

    ''' <summary>
    ''' Same pipeline as Load_insert_Cmbgrp, except Amount_Bj is not written.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
		' Amount_Bj is left out of the column list, so it takes whatever the table supplies by
		' default.
		Dim rs_insert_S As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt," & _
    			" Rem_Amt,st)  SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm," & _
    			" dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
    			" FROM  dbo.AP_Budget INNER JOIN " & _
     			" dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
    			" WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
		Conn.Execute(rs_insert_S)
        Dim rs_insert_E As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt," & _
    			" Rem_Amt,st)  SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm," & _
    			" dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
    			" FROM dbo.AP_Budget INNER JOIN " & _
     			" dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
    			" WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(rs_insert_E)

        Dim rs_insert_pay As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
    	    			  " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
    	    			  " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
    	    			  " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
    	    			  " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
         Conn.Execute(rs_insert_pay)

        Dim rs_insert_pay_E As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
    	    			  " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
    	    			  " FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
    	    			  " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
    	    			  " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(rs_insert_pay_E)

        ' Must come before the copy into Rpt_Account, as in the other method.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Recomputed for every row, including rows whose Pay_Amt stayed 0.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
