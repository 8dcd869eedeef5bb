' Builds a water-installation report and a set of staging tables from a one-month date range.
' Button3_Click runs ADD_Header and SUM_OPENSUPP, then takes one of two paths. With CheckBox5
' cleared it writes the typed amount into row '01.2' and derives per-installation amounts in
' RPT_water_Install. With it checked it joins the item rows and account names. Either path loads
' the shared recordset rs, puts header, number, signature and place texts into the Crystal report,
' and shows it in a maximized FrmPreview. Inst, Load_insert_Cmbgrp and Load_insert_year fill
' RPT_OPEN_SUPP, Rpt_Account and Rpt_Pay through Conn for the range in dpFromDate and dpToDate, so
' loaddate or the user must set that range before they run.
Partial Public Class FrmRpt_water_install
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom is called first, so whatever it does happens while this form is still open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
    Private Sub ADD_Header()
        ' Button3_Click calls this before SUM_OPENSUPP, so both run before either report path
        ' reads RPT_water_Install.
        UPDATE_Edit_Header()
    End Sub
    Private Sub loaddate()
        ' The text is built day-first as "01/month/year", so it only parses to the first of the
        ' chosen month when the current culture reads dates in day/month/year order.
        dpFromDate.Text = "01/" + dpMonth.Text + "/" + dpYear.Text
        ' Adding one month and then subtracting one day gives the last day of the month whatever
        ' its length. For month 02 of a leap year, 01/02 becomes 01/03 and then 29/02.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub
    ''' <summary>
    ''' Each currency gets its own statement so that its amount lands in that currency's column.
    ''' Rows in any currency other than LAK, THB or USD are not copied. Nothing here clears
    ''' RPT_OPEN_SUPP, so each call adds to the rows already there.
    ''' </summary>
    Private Sub Inst()

        ' Bill rows fill Bill_no and Bill_Dt and leave the payment columns empty. BETWEEN includes
        ' both end dates, and both dates are sent as yyyy-MM-dd.
        Dim strins As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strins)
        Dim strins1 As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strins1)
        Dim strins2 As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        Conn.Execute(strins2)

        ' Payment rows carry Lft_no as Bill_Plaid, Lft_Dt as Dt_Plaid and Paid_All as the amount,
        ' so each staging row holds either a bill or a payment. The range is tested on Lft_Dt
        ' rather than a bill date.
        Dim strpay As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strpay)

        Dim strpay1 As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB)  SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strpay1)

        Dim strpay2 As String = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        Conn.Execute(strpay2)

    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim sql_up As String
        ' The number check applies only when CheckBox5 is cleared, because the item path never
        ' reads txtQty.
        If CheckBox5.Checked = False AndAlso Not IsNumeric(txtQty.Text) Then
            MsgBox("Quantity must be a number", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        ADD_Header()
        SUM_OPENSUPP()
        If CheckBox5.Checked = False Then
            ' An empty or non-numeric txtQty is refused at the top of this handler. Only row '01.2'
            ' takes the typed value.
            sql_up = " update RPT_water_Install set  amt =" & CDbl(txtQty.Text) & " where sf_id='01.2' "
            Conn.Execute(sql_up)
            ' Null amounts become 0 so that the comparisons in the next statement and the report
            ' see a number on every row.
            sql_up = "  update RPT_water_Install set amt=0 where amt is null "
            Conn.Execute(sql_up)
            ' Row '01.2' is excluded, so its typed amount stays whole. The amt>0 and Qty_install>0
            ' filter avoids dividing by zero; for example, amt 1200 with Qty_install 4 gives amt2
            ' 300. Skipped rows keep amt2 null until the next statement sets it to 0.
            sql_up = " update RPT_water_Install set  amt2=amt/Qty_install where SF_id <>'01.2' and amt>0 and Qty_install>0  "
            Conn.Execute(sql_up)
            sql_up = "  update RPT_water_Install set amt2=0 where amt2 is null "
            Conn.Execute(sql_up)
            Dim strQuery As String
            ' The CROSS JOIN, limited to one office by off_id, attaches that office's name,
            ' address, phone, fax and logo to every report row. Doubling single quotes keeps an
            ' apostrophe in Off_Id from ending the literal.
            strQuery = " SELECT      RPT_water_Install.*,   dbo.AP_Office.off_nm,  " _
                        & "dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      " _
                        & "dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, " _
                        & "dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   FROM         RPT_water_Install  CROSS JOIN " & _
                        "        dbo.AP_Office    where 1=1  " & _
                         "  and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "'  "

            LoadRs(strQuery, rs)
            ' This count is zero when RPT_water_Install is empty, and also when no AP_Office row
            ' matches Off_Id, because a cross join with no rows yields no rows.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Check")
                Exit Sub
            End If

            '----------------------------------------------------------------------
            Dim report As New CrystalReport_water_instll
            Dim frmView As New FrmPreview
            If chk_kip.Checked = True Then
            Else
            End If

            '-------------  header 
            Dim txObj As CrystalDecisions.CrystalReports.Engine.TextObject
            ' These object names must exist in the report layout. Text24 takes the heading, Text1
            ' the number, Text5, Text7, Text4 and Text3 the four signatures in that order, and
            ' Text2 the place.
            txObj = report.ReportDefinition.ReportObjects("Text24")
            txObj.Text = txtheader1.Text
            txObj = report.ReportDefinition.ReportObjects("Text1")
            txObj.Text = txtNo_id.Text

            '-------------  Text Signature 
            txObj = report.ReportDefinition.ReportObjects("Text5")
            txObj.Text = txtSig1.Text
            txObj = report.ReportDefinition.ReportObjects("Text7")
            txObj.Text = txtSig2.Text
            txObj = report.ReportDefinition.ReportObjects("Text4")
            txObj.Text = txtSig3.Text
            txObj = report.ReportDefinition.ReportObjects("Text3")
            txObj.Text = txtSig4.Text
            txObj = report.ReportDefinition.ReportObjects("Text2")
            txObj.Text = txtplace.Text


            '-------------------------
            report.SetDataSource(rs)
            report.Refresh()
            frmView.ReportViewer.ReportSource = report
            frmView.ReportViewer.DisplayGroupTree = False
            frmView.WindowState = FormWindowState.Maximized
            frmView.Show()

            ' This clears only the local variable. The viewer still holds the report, so the
            ' preview stays open.
            report = Nothing
        Else

            Dim strQuery As String

            ' The inner joins drop header rows that have no items and items whose AC_code is
            ' missing from ACC_CODE. The item account code is aliased AC_code_item so it stays
            ' apart from the columns of RPT_water_Install.*. Ordering by SF_id keeps each header's
            ' items together.
            strQuery = "  SELECT      RPT_water_Install.*, RPT_water_Install_item.AC_code as AC_code_item ,ACC_CODE.Name_L,ACC_CODE.Name_E , " _
                       & "RPT_water_Install_item.amt_dr,     RPT_water_Install_item.amt_cr, RPT_water_Install_item.Total_amt, " _
                       & " dbo.AP_Office.off_nm,  " _
                       & "dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,     dbo.AP_Office.off_VillageL, " _
                       & "dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax,   " _
                       & "dbo.AP_Office.com_logo   FROM        RPT_water_Install INNER JOIN     " _
                       & "      RPT_water_Install_item ON RPT_water_Install.SF_id = RPT_water_Install_item.SF_id  " _
                       & "INNER JOIN   ACC_CODE ON RPT_water_Install_item.AC_code = ACC_CODE.AC_code CROSS JOIN" _
                       & "            dbo.AP_Office    where 1=1  " _
                        & "  and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' order by RPT_water_Install.SF_id "
            LoadRs(strQuery, rs)
            ' Besides an empty staging table or an unknown office, this is reached when no header
            ' row has matching items in RPT_water_Install_item.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Check")
                Exit Sub
            End If

            Dim report As New CrystalReport_water_instll_Item

            Dim frmView As New FrmPreview
            If chk_kip.Checked = True Then
            Else
            End If
            '-------------  header 
            Dim txObj As CrystalDecisions.CrystalReports.Engine.TextObject
            txObj = report.ReportDefinition.ReportObjects("Text24")
            txObj.Text = txtheader1.Text
            txObj = report.ReportDefinition.ReportObjects("Text1")
            txObj.Text = txtNo_id.Text

            '-------------  Text Signature 
            txObj = report.ReportDefinition.ReportObjects("Text5")
            txObj.Text = txtSig1.Text
            txObj = report.ReportDefinition.ReportObjects("Text7")
            txObj.Text = txtSig2.Text
            txObj = report.ReportDefinition.ReportObjects("Text4")
            txObj.Text = txtSig3.Text
            txObj = report.ReportDefinition.ReportObjects("Text3")
            txObj.Text = txtSig4.Text
            txObj = report.ReportDefinition.ReportObjects("Text2")
            txObj.Text = txtplace.Text
            '-------------------------
            report.SetDataSource(rs)
            report.Refresh()
            frmView.ReportViewer.ReportSource = report
            frmView.ReportViewer.DisplayGroupTree = False
            frmView.WindowState = FormWindowState.Maximized
            frmView.Show()

            report = Nothing
        End If

    End Sub
#Region "F"
    ''' <summary>
    ''' Rebuilds Rpt_Account and Rpt_Pay from empty. Budget lines with ST=0 form group '01' and
    ''' those with ST=1 form group '02'. Journal totals are then matched to those lines and a
    ''' remaining amount is worked out. Unlike Load_insert_year, it also copies T1 into Amount_Bj.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' Grp_All is '00' on every row. Pay_Amt and Rem_Amt start at 0, so a line with no matching
        ' payment keeps Pay_Amt 0.
        Conn.Execute("INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " _
                   & "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                   & " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" _
                   & " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 ")
        Conn.Execute("INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  " _
                   & "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                   & " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st  FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" _
                   & " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 ")

        ' Cash payments come from AP_Gen_Account_PayS joined to gen_jn_OUTS on certify. Debit
        ' minus credit is summed per H_id and account, and the row is tagged st 0 to match group
        ' '01'.
        Conn.Execute("INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
                   & " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " _
                   & " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " _
                   & " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " _
                   & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " _
                   & " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code ")
        ' Transfers come from the E tables in the same way, tagged st 1 and group '02', so each
        ' payment total can only meet a budget line from the same group and st.
        Conn.Execute("INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
                   & " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " _
                   & " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " _
                   & " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " _
                   & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " _
                   & " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code ")

        ' Net credit totals are made positive so they can be taken from the budget amount. A total
        ' of -500 becomes 500, while positive totals are kept.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' A budget line takes the amount of the Rpt_Pay row that has the same group, category, st
        ' and account. Lines with no match keep the 0 they were inserted with.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND " _
                            & "Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Rem_Amt is Amount minus Pay_Amt on every row; for example, 1000 with 300 paid leaves
        ' 700, and an unmatched line keeps its full Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")

    End Sub
    ''' <summary>
    ''' Runs the same steps as Load_insert_Cmbgrp: it clears both tables, loads both groups, sums
    ''' the journals, makes totals positive, matches them and computes Rem_Amt. It leaves Amount_Bj
    ''' out of the insert, so that column is not set here.
    ''' </summary>
    Private Sub Load_insert_year()
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        Conn.Execute("INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  " _
                   & "SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                   & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" _
                   & " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 ")
        Conn.Execute("INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount, Pay_Amt, Rem_Amt,st)  " _
                   & "SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                   & " dbo.AP_K.K_Nm, Acc_code, Amt,0,0,st  FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id" _
                   & " WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 ")

        Conn.Execute("INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
                   & " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " _
                   & " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " _
                   & " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " _
                   & " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " _
                   & " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code ")
        Conn.Execute("INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
                   & " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " _
                   & " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " _
                   & " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " _
                   & " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " _
                   & " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code ")

        ' Same sign change as in Load_insert_Cmbgrp: a negative net total is stored as its
        ' positive amount before matching.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND " _
                            & "Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

#End Region
End Class
