' Builds two report work tables for the date range picked in dpFromDate and dpToDate: Rpt_Account
' holds budget lines from AP_Budget with their K names, and Rpt_Pay holds net journal amounts per
' H_id and account code. Both methods clear the tables, load budget rows and payment sums, match
' the sums back onto budget lines, and then derive the remaining amount. They run the same steps;
' only Load_insert_Cmbgrp also copies T1 into Amount_Bj. Each step runs on the shared Conn, in
' order.
Imports ADODB
Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form

#Region "Load Data Into Grid"
    ''' <summary>
    ''' Rows from any earlier run are deleted first, so each call rebuilds the tables rather than
    ''' adding to them. Pay_Amt and Rem_Amt start at 0 so lines with no payment still get a
    ''' remaining amount later.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim Str_query As String
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
            ' Budget rows with ST=0 go to group '01' with a fixed label. Because BETWEEN includes
            ' both ends, rows saved on the from-date and on the to-date both count.
            Str_query = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
                    "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  " & _
                    "dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                    " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                    " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
            Conn.Execute(Str_query)
        ' Budget rows with ST=1 go to group '02', so ST and group match one to one in Rpt_Account.
        Str_query = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " & _
                    "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  " & _
                    "dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                    " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                    " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(Str_query)

            '****REC_ALL*****
            Str_query = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                        "SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                        " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                        " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                        " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
            Conn.Execute(Str_query)
            ' Does the same for group '02' with st 1, using the PayE and OUTE tables.
            Str_query = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                        "SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                        " FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                        " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                        " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
            Conn.Execute(Str_query)
            ' Turns net sums into absolute values. For example, debits of 100 and credits of 250
            ' give -150, which is stored as 150. Positive sums stay as they are.
            Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

            ' This must run after both Rpt_Pay inserts and the sign change. Grouping by H_id and
            ' ac_code leaves at most one payment row per group, category, st and account, so each
            ' budget line gets at most one value. Lines with no match keep Pay_Amt 0.
            Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
            ' Runs last. A budget Amount of 1000 with Pay_Amt 150 gives Rem_Amt 850, and an
            ' unmatched line keeps its full Amount.
            Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")


    End Sub
#End Region
    ''' <summary>
    ''' Follows the same steps and date filter as Load_insert_Cmbgrp but leaves Amount_Bj out of the
    ''' insert.
    ''' </summary>
    Private Sub Load_insert_year()
        Dim Str_query As String
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' The column list has no Amount_Bj, so the values after Amt are Pay_Amt 0, Rem_Amt 0 and
        ' st.
        str_query = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  " & _
                "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  " & _
                "dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(Str_query)
        str_query = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  " & _
                "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID,  " & _
                "dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" & _
                " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(Str_query)
        '****REC_ALL*****
        Str_query = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                       "SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
                       " FROM         dbo.AP_Gen_Account_PayS INNER JOIN  dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                       " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                       " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(Str_query)
        Str_query = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st)  " & _
                    "SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
                    " FROM         dbo.AP_Gen_Account_PayE INNER JOIN  dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                    " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                    " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(Str_query)
        ' As in the other method, sums become absolute values before they are matched to budget
        ' lines.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Depends on the Pay_amt update just above having run first.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
End Class
