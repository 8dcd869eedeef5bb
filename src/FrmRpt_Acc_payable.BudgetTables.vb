' Builds the scratch tables Rpt_Account and Rpt_Pay that compare budgeted amounts against amounts
' paid within the form's date range. Each routine first empties both tables and then copies budget
' rows for both groups into Rpt_Account. It then sums the matching journal lines into Rpt_Pay and
' writes those sums back as Pay_Amt and Rem_Amt. The two routines run the same statements, except
' that Load_insert_Cmbgrp also fills Amount_Bj from the budget's T1 column. Both share the tables
' and the date pickers, so they overwrite each other's output.
Imports CrystalDecisions.CrystalReports.Engine
Imports ADODB

Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The steps run in a fixed order: clear, insert budget, insert payments, flip signs, match
    ''' payments, then compute the remainder. Moving any step breaks the later ones.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim STRSQL As String
        ' Both tables are emptied first so that running the report again does not add duplicate
        ' rows to the previous results.
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        ' Budget rows with ST=0 go to group '01' and keep st=0. Budget rows are not grouped here,
        ' so two budget rows with the same K_ID and Acc_code become two report rows. Pay_Amt and
        ' Rem_Amt start at 0 and are filled in by the updates at the end.
        STRSQL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                         " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                         " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                        " FROM  dbo.AP_Budget INNER JOIN " & _
                         " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                         " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(STRSQL)

        Dim STRSQLE As String
        ' This is the same copy for ST=1 rows, tagged group '02'. Grp_All is '00' for both groups.
        STRSQLE = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                        " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                        " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                        " FROM dbo.AP_Budget INNER JOIN " & _
                        " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(STRSQLE)


        Dim Strsql1 As String
        ' Journal lines from gen_jn_OUTS whose certify matches a payment dated within the range
        ' are summed as debit minus credit for each H_id and ac_code. They are tagged group '01'
        ' and st 0 so they line up with the ST=0 budget rows. Because of the GROUP BY, each key
        ' appears only once in this insert.
        Strsql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                       " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                       " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                       " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                       " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                       " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(Strsql1)

        Dim Strsql11 As String

        ' This mirrors the previous insert for the PayE and gen_jn_OUTE tables, tagged group '02'
        ' and st 1 to match the ST=1 budget rows.
        Strsql11 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                      " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                      " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                      " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                      " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                      " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(Strsql11)


        ' A net credit comes out negative and is turned positive here. For example, debit 100 and
        ' credit 400 gives -300, which is stored as 300. This happens before the match below, so
        ' Pay_Amt is never negative.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")


        ' A budget row takes the paid sum only when all four keys match: group, category (Cat_id
        ' against H_id), st and account code. Rows with no match keep Pay_Amt 0. Duplicate budget
        ' rows each receive the full paid sum.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' This must run after the match above. For example, Amount 1000 with Pay_Amt 300 gives
        ' Rem_Amt 700, and an unmatched row keeps Rem_Amt equal to Amount.
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

    ''' <summary>
    ''' Produces the same comparison as Load_insert_Cmbgrp, but leaves Amount_Bj out of the insert
    ''' column lists.
    ''' </summary>
    Private Sub Load_insert_year()
        Dim STRSQL As String
        MDConnection.Conn.Execute("DELETE Rpt_Account ")
        MDConnection.Conn.Execute("DELETE Rpt_Pay ")
        ' Amount_Bj is not listed here, so T1 is not copied and the column keeps whatever the
        ' table gives it.
        STRSQL = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                         " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                         " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                        " FROM  dbo.AP_Budget INNER JOIN " & _
                         " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                         " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        MDConnection.Conn.Execute(STRSQL)

        Dim STRSQLE As String
        STRSQLE = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                        " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                        " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                        " FROM dbo.AP_Budget INNER JOIN " & _
                        " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
                        " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        MDConnection.Conn.Execute(STRSQLE)


        Dim Strsql1 As String
        Strsql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                       " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                       " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                       " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                       " WHERE dbo.AP_Gen_Account_PayS.date_work " & _
                       " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        MDConnection.Conn.Execute(Strsql1)

        Dim Strsql11 As String

        Strsql11 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                      " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                      " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                      " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                      " WHERE dbo.AP_Gen_Account_PayE.date_work " & _
                      " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        MDConnection.Conn.Execute(Strsql11)


        ' The order of the last three steps matters here for the same reason: the signs are made
        ' positive before matching, and Rem_Amt is computed only after Pay_Amt is set.
        MDConnection.Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")


        MDConnection.Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        MDConnection.Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
