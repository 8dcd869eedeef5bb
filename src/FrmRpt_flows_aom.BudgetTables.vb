' Two procedures rebuild the scratch tables Rpt_Account and Rpt_Pay for the range between
' dpFromDate and dpToDate. Each one empties both tables and copies budget lines from AP_Budget,
' joined to AP_K, into Rpt_Account: st 0 rows go in group '01' and st 1 rows in group '02'. It
' then sums journal debits minus credits per header and account code into Rpt_Pay, using the same
' group and st pairs. Negative sums are made positive, copied onto the matching budget rows, and
' the remainder is computed. The two procedures differ only in that Load_insert_Cmbgrp also fills
' Amount_Bj from T1.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills Rpt_Account.Amount_Bj from AP_Budget.T1; Load_insert_year leaves that column out of
    ''' its inserts.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both tables are shared with Load_insert_year, so clearing them first means the rows left
        ' behind always come from the most recent call and its date range.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' The literal group id must pair with the st filter in the same way that sql2 and sql3
        ' pair them ('01' with 0, '02' with 1), because the later update joins on Grp_id and st
        ' together. Pay_Amt and Rem_Amt start at 0, so a budget line with no payment keeps 0 paid.
        Dim sql As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                            " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                            " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                            " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                            " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & _
                            " AND ST=0 "
        Conn.Execute(sql)

        ' This is the same copy for st 1 lines, and they are labelled group '02'.
        Dim sql1 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                            " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                            " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                            " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                            " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & _
                            " AND ST=1 "
        Conn.Execute(sql1)

        ' Every journal line whose certify matches a payment header dated in the range is summed
        ' per H_id and ac_code. For example, dr 100 with cr 0 plus dr 0 with cr 30 gives 70. H_id
        ' goes into Cat_id so that it can be matched against the budget K_ID, and st is fixed at 0
        ' to match group '01'.
        Dim sql2 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                             " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                             " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                             " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                             " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                             " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
                             " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sql2)

        ' This mirrors sql2 using the PayE and OUTE tables, tagged as group '02' with st 1.
        Dim sql3 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                              " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                              " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                              " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                              " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                              " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
                              " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sql3)

        ' A net-credit total such as -70 becomes 70, so paid amounts are stored as sizes whatever
        ' their sign. This has to run before the copy into Rpt_Account.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Because of the GROUP BY and the fixed group-to-st pairing, Rpt_Pay holds at most one row
        ' per Grp_id, Cat_id, st and account code. Each budget row therefore picks up at most one
        ' payment total, and unmatched rows keep 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' This has no WHERE clause, so it covers every row. For example, Amount 500 and Pay_Amt 70
        ' give 430; an unpaid row gets its full Amount, and a row that is paid beyond its budget
        ' goes negative.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

    ''' <summary>
    ''' Runs the same steps as Load_insert_Cmbgrp, but Amount_Bj is never named, so it takes
    ''' whatever the table supplies for omitted columns.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' The column list here has ten entries because Amount_Bj is left out, so the SELECT must
        ' also yield ten values in the same order.
        Dim sql As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                            " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                            " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                            " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                            " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & _
                            " AND ST=0 "
        Conn.Execute(sql)

        Dim sql1 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                            " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                            " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                            " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                            " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'" & _
                            " AND ST=1 "
        Conn.Execute(sql1)

        Dim sql2 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                             " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                             " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                             " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                             " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                             " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
                             " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sql2)

        Dim sql3 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                              " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                              " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                              " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                              " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                              " BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' " & _
                              " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sql3)

        ' As in the other procedure, this sign flip must come before the join below, or negative
        ' totals would be copied and then subtracted into Rem_Amt.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must run after the Pay_Amt update, since otherwise every remainder would equal Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
End Class
