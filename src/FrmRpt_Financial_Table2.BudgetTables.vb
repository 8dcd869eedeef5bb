' Builds two staging tables for a Crystal report from the start and end dates picked on the form,
' using the shared Conn connection. Both methods run the same fixed sequence. They clear
' Rpt_Account and Rpt_Pay, copy budget rows from AP_Budget (named through AP_K) into Rpt_Account,
' and put journal sums of debit minus credit into Rpt_Pay. They then copy those sums into Pay_Amt
' and derive Rem_Amt. Each step reads what the previous one wrote, so the order of the Execute
' calls matters.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills Rpt_Account and Rpt_Pay for the selected range and also copies AP_Budget.T1 into
    ''' Amount_Bj, which Load_insert_year does not set.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        ' Both staging tables are emptied first. Otherwise rows from an earlier run would stay,
        ' and the later join update would also match them.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' Budget rows with ST=0 are inserted under Grp_id '01', and their st column is copied, so
        ' it is 0. Pay_Amt and Rem_Amt start at 0, and rows with no matching payment keep those
        ' zeros. Both dates are inclusive bounds of BETWEEN.
        Dim sql As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                  " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                   " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                   " FROM  dbo.AP_Budget INNER JOIN " & _
                   " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                    " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        Conn.Execute(sql)

        ' Budget rows with ST=1 go in under Grp_id '02', which keeps the two groups apart on both
        ' the Grp_id and st keys used by the later join.
        Dim sql1 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                  " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                  " FROM dbo.AP_Budget INNER JOIN " & _
                  " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                  " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        Conn.Execute(sql1)


        ' Sums amt_dr minus amt_cr per H_id and account code, giving one row per pair, tagged
        ' Grp_id '01' and st 0 so it matches the ST=0 budget rows. For example, lines of 500/100
        ' and 0/50 give 350. H_id lands in Cat_id so it can be joined to the budget's K_ID.
        Dim sql2 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                           " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                           " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                           " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                           " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                           " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                                " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sql2)

        ' Does the same for the PayE and OUTE journal tables, tagged '02' and st 1 to line up with
        ' the ST=1 budget rows.
        Dim sql2E As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                                    " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                                    " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                                    " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                                    " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                                    " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                                         " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sql2E)


        ' Turns negative sums positive, so -350 becomes 350 and positive sums stay as they are.
        ' Pay_Amt therefore always holds a magnitude before the remainder is taken.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Matches on group, category, st and account code. Because each Rpt_Pay insert is grouped
        ' by H_id and ac_code with a constant group and st, at most one payment row matches each
        ' budget row.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt" & _
                       " from Rpt_Account ,Rpt_Pay where " & _
                        "Rpt_Account.Grp_id=Rpt_Pay.Grp_id " & _
                        "AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id " & _
                        "AND Rpt_Account.st=Rpt_Pay.st " & _
                        "AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Must run after Pay_Amt is filled. For example, Amount 1000 and Pay_Amt 350 give Rem_Amt
        ' 650, and an unmatched row keeps Rem_Amt equal to Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
    ''' <summary>
    ''' Runs the same pipeline as Load_insert_Cmbgrp, except that the inserts leave Amount_Bj out of
    ''' the column list.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' Lists no Amount_Bj, so that column is not filled by this insert. Pay_Amt and Rem_Amt
        ' start at 0.
        Dim sql As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                          " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                           " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                           " FROM  dbo.AP_Budget INNER JOIN " & _
                           " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        Conn.Execute(sql)

        Dim sql1 As String = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                  " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                  " FROM dbo.AP_Budget INNER JOIN " & _
                  " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                  " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        Conn.Execute(sql1)

        Dim sql2 As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                            " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                            " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                            " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                            " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                                 " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sql2)

        Dim sql2E As String = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                            " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                            " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                            " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                            " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                            " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                                 " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sql2E)

        ' Flips the sign here as well, so Pay_Amt and Rem_Amt are computed the same way as in
        ' Load_insert_Cmbgrp.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt" & _
                        " from Rpt_Account ,Rpt_Pay where " & _
                         "Rpt_Account.Grp_id=Rpt_Pay.Grp_id " & _
                         "AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id " & _
                         "AND Rpt_Account.st=Rpt_Pay.st " & _
                         "AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")

        ' Amount minus Pay_Amt, computed after the join update has filled Pay_Amt.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
End Class
