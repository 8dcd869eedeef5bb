' Builds report data in SQL Server work tables through the shared ADODB connection Conn and shows
' it in a Crystal Reports preview. Button3_Click calls ADD_Header and RateSetting, stops when no
' exchange rate is set, calls SUM_OPENSUPP, then reads RPT_business joined to the office row and
' fills a report's text objects from the form's text boxes. Inst and the two Load_insert methods
' copy source rows dated within the dpFromDate to dpToDate range into work tables with INSERT ...
' SELECT. The Load_insert methods then reconcile paid and remaining amounts in statements that
' depend on running in the order written.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_business
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one RPT_OPEN_SUPP row per supplier bill and per payment in the date range, putting each
    ''' amount in a column chosen by its currency. Rows already in the table are kept, so each call
    ''' adds to them.
    ''' </summary>
    Private Sub Inst()
        Dim strSql, strSql6 As String
        Dim strSql1 As String
        Dim strSql8 As String
        Dim strsql0 As String
        Dim strsql10 As String

        ' Both dates are formatted yyyy-MM-dd, and BETWEEN includes both ends, so a bill dated on
        ' dpToDate is copied. Only Bill_AMT_LAK is set on these rows; the other amount columns and
        ' the payment columns are left to the table.
        strSql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK)  " & _
                            "SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  " & _
                             "FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strSql)

        ' Same as the LAK insert, but THB bills land in Bill_AMT_THB.
        strSql1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB)  " & _
                            "SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strSql1)

        ' USD bills land in Bill_AMT_USD; bills in any currency other than LAK, THB or USD are
        ' never copied.
        strSql8 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD)  " & _
                      "SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  " & _
                      "FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(strSql8)


        ' Payment rows store Lft_no in Bill_Plaid, Lft_Dt in Dt_Plaid and Paid_All in PAY_AMT_LAK.
        ' They are filtered on Lft_Dt, so a payment is included by its own date, not by its bill's
        ' date.
        strsql0 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK)  " & _
                               "SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  " & _
                                "FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strsql0)

        ' THB payments go to PAY_AMT_THB.
        strSql6 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB)  " & _
                                 "SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  " & _
                                  "FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strSql6)

        ' USD payments go to PAY_AMT_USD.
        strsql10 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD)  " & _
                      "SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  " & _
                       "FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strsql10)


    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        Call RateSetting()
        ' RATE_REPORT is checked as RateSetting leaves it. A zero value shows a message with
        ' CURR_REPORT and stops before SUM_OPENSUPP or any report is run.
        If RATE_REPORT = 0 Then
            MsgBox("ບໍມີອັດຕາແລກປ່ຽນ ສະກຸນເງິນ (" & CURR_REPORT & ") ")
            Exit Sub

        End If
        ' SUM_OPENSUPP runs before RPT_business is read, so anything it writes is part of the
        ' result set.
        SUM_OPENSUPP()
        Dim sqlRpt As String

        ' The CROSS JOIN with the single office row chosen by Off_Id copies the office name,
        ' address, phone and fax columns onto every RPT_business row. If no office matches, the
        ' result is empty and the "Data empty" message is shown.
        sqlRpt = " SELECT      RPT_business.*,   dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,  " & _
                                 "    dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax , dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE, dbo.AP_Office.off_NoE  " & _
                                   "   FROM         RPT_business  CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Off_Id & "'  "



        MDConnection.LoadRs(sqlRpt, rs)
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If
        Dim Txt As TextObject
        ' A report is built only when Rdo_kip is checked; otherwise the click ends without a
        ' preview.
        If Rdo_kip.Checked = True Then


            ' Lang True selects CrystalReport_business_E and False selects CrystalReport_business.
            ' The two branches fill the same text objects the same way.
            If Lang = True Then


                Dim rptDoc As CrystalReport_business_E
                rptDoc = New CrystalReport_business_E
                Dim frmPreview As New FrmPreview

                ' Text objects are looked up by their layout names and given the header, number,
                ' four signature and place texts before the data source is bound.
                Txt = rptDoc.ReportDefinition.ReportObjects("Text24")
                Txt.Text = txtheader1.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text1")
                Txt.Text = txtNo_id.Text


                Txt = rptDoc.ReportDefinition.ReportObjects("Text5")
                Txt.Text = txtSig1.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text7")
                Txt.Text = txtSig2.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text4")
                Txt.Text = txtSig3.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text3")
                Txt.Text = txtSig4.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text2")
                Txt.Text = txtplace.Text


                ' The ADO recordset is bound, the report is refreshed, and it is shown maximized
                ' in a new FrmPreview with the group tree hidden.
                rptDoc.SetDataSource(rs)
                rptDoc.Refresh()
                frmPreview.ReportViewer.ReportSource = rptDoc
                frmPreview.ReportViewer.DisplayGroupTree = False
                frmPreview.WindowState = FormWindowState.Maximized
                frmPreview.Show()

                ' Clearing rptDoc drops only the local reference; the viewer still holds the
                ' report through ReportSource.
                rptDoc = Nothing

            Else

                ' Same steps as the other branch, using the CrystalReport_business layout.
                Dim rptDoc As CrystalReport_business
                rptDoc = New CrystalReport_business
                Dim frmPreview As New FrmPreview

                Txt = rptDoc.ReportDefinition.ReportObjects("Text24")
                Txt.Text = txtheader1.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text1")
                Txt.Text = txtNo_id.Text


                Txt = rptDoc.ReportDefinition.ReportObjects("Text5")
                Txt.Text = txtSig1.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text7")
                Txt.Text = txtSig2.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text4")
                Txt.Text = txtSig3.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text3")
                Txt.Text = txtSig4.Text

                Txt = rptDoc.ReportDefinition.ReportObjects("Text2")
                Txt.Text = txtplace.Text


                rptDoc.SetDataSource(rs)
                rptDoc.Refresh()
                frmPreview.ReportViewer.ReportSource = rptDoc
                frmPreview.ReportViewer.DisplayGroupTree = False
                frmPreview.WindowState = FormWindowState.Maximized
                frmPreview.Show()

                rptDoc = Nothing

            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds Rpt_Account with budget lines and their paid and remaining amounts for the date
    ''' range. Amount_Bj is filled from T1.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim strSql4, strSql1, strsql2, strsql3 As String
        ' Both work tables are emptied first, so the later joins and updates see only this run's
        ' rows.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        ' ST=0 budget rows go to group 01 with a fixed Lao label. Amount takes Amt, Amount_Bj
        ' takes T1, and Pay_Amt and Rem_Amt start at 0.
        strSql4 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                    " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                    " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(strSql4)

        ' ST=1 budget rows go to group 02 under their own label.
        strSql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                    " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
                    " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(strSql1)

        ' Sums debit minus credit per H_id and ac_code from the PayS journal and tags the result
        ' as group 01 with st 0, which matches the keys of the ST=0 budget rows. The GROUP BY
        ' leaves at most one row per key.
        strsql2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
              " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
              " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                      " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                      " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(strsql2)

        ' The PayE journal gives group 02 with st 1, matching the ST=1 budget rows.
        strsql3 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
              " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
              " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                      " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                      " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(strsql3)

        ' Makes every sum positive. For example, debit 200 and credit 500 sum to -300, which
        ' becomes 300. This must run before the copy into Pay_amt.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Copies the paid amount when Grp_id, Cat_id, st and account code all match. Budget rows
        ' with no match keep Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Runs last so it uses the copied Pay_Amt. For example, Amount 1000 and Pay_Amt 300 give
        ' 700, and an unpaid line keeps its full Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
    ''' <summary>
    ''' Same rebuild as Load_insert_Cmbgrp, except Amount_Bj is not filled.
    ''' </summary>
    Private Sub Load_insert_year()
        Dim strSql4, strSql1, strsql2, strsql3 As String
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        ' Amount_Bj is not in the column list, so it is left to the table.
        strSql4 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                    " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                    " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(strSql4)

        ' ST=1 budget rows go to group 02, as in Load_insert_Cmbgrp.
        strSql1 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st) " & _
                 " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " & _
                    " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st " & _
                    " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "
        Conn.Execute(strSql1)

        ' Journal sums use the same keys as Load_insert_Cmbgrp, so the match in the later update
        ' works the same way.
        strsql2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
              " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " & _
              " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                      " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                      " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(strsql2)

        strsql3 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
              " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
              " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                      " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                      " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(strsql3)

        ' The order of these updates matters: flip the signs, then copy the paid amounts, then
        ' compute the remaining amounts.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub

End Class
