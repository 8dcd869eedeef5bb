' Stages bill, payment, budget and journal data into reporting tables and shows a cash-flow report
' in a Crystal Reports preview. Staging procedures copy rows dated between dpFromDate and dpToDate
' into RPT_OPEN_SUPP, Rpt_Account and Rpt_Pay. The dates are formatted as yyyy-MM-dd and matched
' inclusively with BETWEEN. The print button reads RPT_Cash_flow joined to the user's office row
' and binds it to the report. Every statement runs on the shared connection Conn, so its effects
' are visible to the later statements in each procedure.
Imports ADODB
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_Statement_of_cash_flows1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends six sets of rows to RPT_OPEN_SUPP, three from Stock_in bills and three from
    ''' Bill_paid_SuppNEW payments, one set per currency. Each set fills only the amount column of
    ''' its own currency, so one row never carries two currencies. The table is not cleared here, so
    ''' each call adds to whatever rows are already there.
    ''' </summary>
    Private Sub Inst()


        Dim sql_usd, sql_thb, sql_Lak, sql_usd_pay, sql_thb_pay, sql_Lak_pay As String
        ' Bill rows carry Supp_id, Bill_no and Bill_Dt. Only Bill_AMT_LAK gets the amount; the THB
        ' and USD columns are not in the insert list.
        sql_Lak = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
      " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                 " FROM  dbo.Stock_in  where 1=1" & _
                " AND  Stock_in.Curr='LAK' " & _
                " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(sql_Lak)

        ' Same shape as the LAK insert. Only rows whose Curr is exactly 'THB' are copied, and
        ' their amount goes to Bill_AMT_THB.
        sql_thb = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
 " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
            " FROM  dbo.Stock_in  where 1=1" & _
           " AND  Stock_in.Curr='THB' " & _
           " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(sql_thb)

        sql_usd = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
" SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
           " FROM  dbo.Stock_in  where 1=1" & _
          " AND  Stock_in.Curr='USD' " & _
          " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(sql_usd)

        ' Payment rows reuse the table with different columns. Lft_no and Lft_Dt land in
        ' Bill_Plaid and Dt_Plaid, and Paid_All lands in the currency's PAY_AMT column. The bill
        ' number and date columns stay out of the insert list.
        sql_Lak_pay = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
      " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                 " FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
                " AND  Bill_paid_SuppNEW.Curr='LAK' " & _
                " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(sql_Lak_pay)

        sql_thb_pay = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
 " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
            " FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
           " AND  Bill_paid_SuppNEW.Curr='THB' " & _
           " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(sql_thb_pay)

        sql_usd_pay = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
" SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
           " FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
          " AND  Bill_paid_SuppNEW.Curr='USD' " & _
          " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(sql_usd_pay)


    End Sub

    ''' <summary>
    ''' Prepares header and summary data, loads the cash-flow rows for the logged-in user's office
    ''' and opens a maximized report preview.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' These run before the SELECT so that their work is done before RPT_Cash_flow is read.
        ADD_Header()
        SUM_OPENSUPP()
        Dim strsql As String
        Dim TextObj As CrystalDecisions.CrystalReports.Engine.TextObject
        ' The CROSS JOIN repeats the single office row on every RPT_Cash_flow row, so each row
        ' carries the company name, address and logo. Doubling single quotes in Off_Id keeps a
        ' quote in the id from ending the SQL string literal early.
        strsql = " SELECT      RPT_Cash_flow.*,   dbo.AP_Office.off_nm, " _
          & " dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " _
          & "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, " _
          & "dbo.AP_Office.Fax, dbo.AP_Office.com_logo" _
            & "   FROM         RPT_Cash_flow  CROSS JOIN         dbo.AP_Office" _
            & "    where 1=1  " _
                 & "  and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'  "
        MDConnection.LoadRs(strsql, rs)
        ' With no rows, no report object or viewer is created.
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If
        ' Both branches build the report the same way, so the radio button does not change the
        ' output.
        If Rdo_kip.Checked = True Then
            Dim objRpt As New CrystalReport_Cash_flow
            Dim viewer As New FrmPreview
            If chk_kip.Checked = True Then
            Else
            End If
            ' Text objects are looked up by their names in the report definition. A name that is
            ' not in the report definition makes the lookup fail at run time.
            TextObj = objRpt.ReportDefinition.ReportObjects("Text24")
            TextObj.Text = txtheader1.Text

            TextObj = objRpt.ReportDefinition.ReportObjects("Text1")
            TextObj.Text = txtNo_id.Text

            TextObj = objRpt.ReportDefinition.ReportObjects("Text5")
            TextObj.Text = txtSig1.Text

            TextObj = objRpt.ReportDefinition.ReportObjects("Text7")
            TextObj.Text = txtSig2.Text

            TextObj = objRpt.ReportDefinition.ReportObjects("Text4")
            TextObj.Text = txtSig3.Text
            TextObj = objRpt.ReportDefinition.ReportObjects("Text3")
            TextObj.Text = txtSig4.Text
            TextObj = objRpt.ReportDefinition.ReportObjects("Text2")
            TextObj.Text = txtplace.Text
            ' The recordset is bound after the text objects are set, and Refresh makes the report
            ' use the new data.
            objRpt.SetDataSource(rs)
            objRpt.Refresh()
            viewer.ReportViewer.ReportSource = objRpt
            viewer.ReportViewer.DisplayGroupTree = False

            viewer.WindowState = FormWindowState.Maximized

            viewer.Show()
            ' Only the local variable is cleared; the viewer still holds the report through
            ' ReportSource.
            objRpt = Nothing
        Else
            Dim objRpt As New CrystalReport_Cash_flow
            Dim viewer As New FrmPreview
            If Rdo_kip.Checked = True Then
            Else
            End If
            TextObj = objRpt.ReportDefinition.ReportObjects("Text24")
            TextObj.Text = txtheader1.Text

            TextObj = objRpt.ReportDefinition.ReportObjects("Text1")
            TextObj.Text = txtNo_id.Text

            TextObj = objRpt.ReportDefinition.ReportObjects("Text5")
            TextObj.Text = txtSig1.Text

            TextObj = objRpt.ReportDefinition.ReportObjects("Text7")
            TextObj.Text = txtSig2.Text

            TextObj = objRpt.ReportDefinition.ReportObjects("Text4")
            TextObj.Text = txtSig3.Text
            TextObj = objRpt.ReportDefinition.ReportObjects("Text3")
            TextObj.Text = txtSig4.Text
            TextObj = objRpt.ReportDefinition.ReportObjects("Text2")
            TextObj.Text = txtplace.Text
            objRpt.SetDataSource(rs)
            objRpt.Refresh()
            viewer.ReportViewer.ReportSource = objRpt
            viewer.ReportViewer.DisplayGroupTree = False

            viewer.WindowState = FormWindowState.Maximized

            viewer.Show()
            objRpt = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds Rpt_Account and Rpt_Pay for the date range and works out the paid and remaining
    ''' amount of each budget line. The steps must run in this order: clear, insert budgets, insert
    ''' payments, flip signs, match, then subtract.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim strsql1 As String
        ' Both tables are emptied first so that a rerun does not stack duplicate rows.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' Budget rows with ST=0 become group '01' under a fixed Lao label. Amt goes to Amount and
        ' T1 goes to Amount_Bj. Pay_Amt and Rem_Amt start at 0, so rows without a matching payment
        ' stay at 0 paid.
        strsql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
" SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
" dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
" FROM  dbo.AP_Budget INNER JOIN " & _
" dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
" BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
"and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
"AND ST=0 "
        Conn.Execute(strsql1)
        ' Budget rows with ST=1 become group '02' under a second fixed label. The st column keeps
        ' 0 or 1, which the later match relies on.
        strsql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
" SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
" dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
" FROM dbo.AP_Budget INNER JOIN " & _
" dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
" BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
"and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
"AND ST=1 "
        Conn.Execute(strsql1)
        ' Journal lines from gen_jn_OUTS are linked to their voucher through certify. They are
        ' summed as debit minus credit for each H_id and account code, and tagged with group '01'
        ' and st 0 to line up with the ST=0 budgets.
        strsql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
" SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, " & _
"SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
" FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
" dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
"  WHERE dbo.AP_Gen_Account_PayS.date_work " & _
" BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
"and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
" GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(strsql1)
        ' The same summing applied to the PayE and OUTE tables gives group '02' with st 1. Its
        ' rows match only the ST=1 budget rows.
        strsql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
" SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, " & _
"SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
" FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
" dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
"  WHERE dbo.AP_Gen_Account_PayE.date_work " & _
" BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
"and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
" GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(strsql1)
        ' Makes every paid amount non-negative. For example, debits of 300 and credits of 500 sum
        ' to -200 and become 200.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Copies each payment total onto the budget row with the same group, category, st and
        ' account code. Budget rows with no such Rpt_Pay row keep Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account " & _
                            "set Pay_amt=Rpt_Pay.Amt " & _
                            "from Rpt_Account ,Rpt_Pay" & _
                            " where Rpt_Account.Grp_id=Rpt_Pay.Grp_id" & _
                            " AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id" & _
                            " AND Rpt_Account.st=Rpt_Pay.st" & _
                            " AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Computed for every row after matching. For example, a budget of 1000 with 200 paid
        ' leaves 800, and an unmatched budget of 1000 leaves 1000.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub
    ''' <summary>
    ''' Builds the same data as Load_insert_Cmbgrp, but Amount_Bj is left out of the inserts, so T1
    ''' is never copied.
    ''' </summary>
    Private Sub Load_insert_year()

        Dim strsql1 As String
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' The column list has no Amount_Bj, so the three zeros-and-st values map to Pay_Amt,
        ' Rem_Amt and st.
        strsql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
" SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
" dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
" FROM  dbo.AP_Budget INNER JOIN " & _
" dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
" BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
"and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
"AND ST=0 "
        Conn.Execute(strsql1)
        strsql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
" SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
" dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
" FROM dbo.AP_Budget INNER JOIN " & _
" dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
" BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
"and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
"AND ST=1 "
        Conn.Execute(strsql1)
        ' Payment totals are built exactly as in Load_insert_Cmbgrp, so the group, st and account
        ' keys line up with the budget rows inserted above.
        strsql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
" SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, " & _
"SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
" FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
" dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
"  WHERE dbo.AP_Gen_Account_PayS.date_work " & _
" BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
"and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
" GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(strsql1)
        strsql1 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
" SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, " & _
"SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
" FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
" dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
"  WHERE dbo.AP_Gen_Account_PayE.date_work " & _
" BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' " & _
"and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
" GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(strsql1)
        ' The sign flip has to come before the match update, or negative totals would be copied
        ' into Pay_Amt.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        Conn.Execute("UPDATE Rpt_Account " & _
                            "set Pay_amt=Rpt_Pay.Amt " & _
                            "from Rpt_Account ,Rpt_Pay" & _
                            " where Rpt_Account.Grp_id=Rpt_Pay.Grp_id" & _
                            " AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id" & _
                            " AND Rpt_Account.st=Rpt_Pay.st" & _
                            " AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' The remainder depends on Pay_Amt, so it must run after the match update. A budget of 500
        ' with 120 paid gives 380.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
