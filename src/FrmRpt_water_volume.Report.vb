' This form builds report rows in SQL Server work tables through the shared Conn connection and
' then shows them in Crystal Reports. Button3_Click checks the typed quantity, runs the header and
' totals routines, updates RPT_water_volume, then loads it into the shared recordset rs and shows
' a summary report or an item-level report. Inst and Load_insert_Cmbgrp fill other work tables for
' the date range in dpFromDate and dpToDate. loaddate sets that range, so it must run before
' either of them. Every query is built by joining strings together, with dates written as
' yyyy-MM-dd text.
Imports CrystalDecisions.CrystalReports.Engine
Imports ADODB
Partial Public Class FrmRpt_water_volume
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before Me.Close, so it still has the open form and its controls to work with.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Button3_Click calls this before SUM_OPENSUPP and before the quantity update, so the header
    ''' work comes first.
    ''' </summary>
    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()

    End Sub
    ''' <summary>
    ''' Sets the range to one whole calendar month. For month 02 and year 2024, From is 01/02/2024;
    ''' adding one month gives 01/03/2024, and subtracting one day gives 29/02/2024.
    ''' </summary>
    Private Sub loaddate()
        ' The text is built as day/month/year, so the picker has to read that order for the month
        ' to come out right.
        dpFromDate.Text = "01" & "/" & (dpMonth.Text) & "/" & dpYear.Text
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)
    End Sub

    ''' <summary>
    ''' Appends bills and payments for the date range to RPT_OPEN_SUPP. Rows are added to whatever
    ''' the table already holds. BETWEEN includes both end dates.
    ''' </summary>
    Private Sub Inst()
        Dim str1, str2, str3, str4, str5, str6 As String

        ' Each currency gets its own statement and fills only its own amount column, so one row
        ' carries LAK, THB or USD but never two of them. Other currencies are not copied.
        str1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
               " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
               " FROM  dbo.Stock_in " & _
               " where 1=1" & _
               " AND  Stock_in.Curr='LAK' " & _
               " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(str1)
        str2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
              " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
              " FROM  dbo.Stock_in " & _
              " where 1=1" & _
              " AND  Stock_in.Curr='THB' " & _
              " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "


        Conn.Execute(str2)


        str3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
               " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
               " FROM  dbo.Stock_in " & _
               " where 1=1" & _
               " AND  Stock_in.Curr='USD' " & _
               " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"

        Conn.Execute(str3)



        ' Payment rows store the payment number and date in Bill_Plaid and Dt_Plaid, and leave
        ' Bill_no and Bill_Dt unset, so bills and payments stay separate rows in the table.
        str4 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
             " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
             " FROM  dbo.Bill_paid_SuppNEW " & _
             " where 1=1" & _
             " AND  Bill_paid_SuppNEW.Curr='LAK' " & _
             " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(str4)
        str5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
                " FROM  dbo.Bill_paid_SuppNEW " & _
                " where 1=1" & _
                " AND  Bill_paid_SuppNEW.Curr='THB' " & _
                " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "


        Conn.Execute(str5)
        str6 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
               " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
               " FROM  dbo.Bill_paid_SuppNEW " & _
               " where 1=1" & _
               " AND  Bill_paid_SuppNEW.Curr='USD' " & _
               " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(str6)

    End Sub


    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' CDbl further down would throw on text that is not a number. This check stops the handler
        ' before anything is written to the database.
        If Not IsNumeric(txtQty_lit.Text) Then
            MsgBox("Quantity must be a number", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        Call ADD_Header()
        ' Both routines run before the updates below, so the updates work on rows those routines
        ' have prepared.
        Call SUM_OPENSUPP()

        Dim strUpS As String
        ' An empty or non-numeric entry is refused at the top of this handler.
        strUpS = " update RPT_water_volume set  amt =" & CDbl(Me.txtQty_lit.Text) & " where sf_id='01.01' "
        Conn.Execute(strUpS)
        ' Turning null amounts into 0 before the division means rows with no amount fail the amt>0
        ' test and end up with amt2 = 0.
        strUpS = "  update RPT_water_volume set amt=0 where amt is null "
        Conn.Execute(strUpS)
        ' For example, amt 1200 and Produce_Sales 400 give amt2 = 3. When either value is 0 the
        ' row is skipped, which avoids dividing by zero. Row 01.01 is always skipped, so any amt2
        ' it already has stays unless that value is null.
        strUpS = " update RPT_water_volume set  amt2=amt/Produce_Sales where SF_id <>'01.01' and amt>0 and Produce_Sales>0  "
        Conn.Execute(strUpS)
        strUpS = "  update RPT_water_volume set amt2=0 where amt2 is null "
        Conn.Execute(strUpS)
        Dim sSQL As String
        ' Unchecked shows one row per SF_id. Checked shows one row per account item.
        If CheckBox5.Checked = False Then
            ' The cross join, narrowed to the user's office, adds that office's name, address and
            ' logo to every report row. Doubling the single quotes keeps the office id inside its
            ' quoted SQL string.
            sSQL = " SELECT      RPT_water_volume.*," & _
                   "   dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,  " & _
                   "    dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL," & _
                   " dbo.AP_Office.Tel, dbo.AP_Office.Fax," & _
                   " dbo.AP_Office.com_logo " & _
                   "  FROM         RPT_water_volume  " & _
                   "CROSS JOIN         dbo.AP_Office   " & _
                   " where 1=1  " & _
                   "  and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_water_volume.SF_id "
            LoadRs(sSQL, rs)
            ' The report is not built when the query returns no rows.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            Dim rp As New CrystalReport_water_volume
            Dim FRM As New FrmPreview
            If chk_kip.Checked = True Then
            Else
                '********Header
            End If


            Dim txton As TextObject

            ' The text objects are looked up by their names in the report design. Renaming one in
            ' the designer makes this lookup fail when it runs.
            txton = rp.ReportDefinition.ReportObjects("Text24")
            txton.Text = txtheader1.Text

            txton = rp.ReportDefinition.ReportObjects("Text1")
            txton.Text = txtNo_id.Text

            txton = rp.ReportDefinition.ReportObjects("Text5")
            txton.Text = txtSig1.Text
            txton = rp.ReportDefinition.ReportObjects("Text7")
            txton.Text = txtSig2.Text
            txton = rp.ReportDefinition.ReportObjects("Text4")
            txton.Text = txtSig3.Text
            txton = rp.ReportDefinition.ReportObjects("Text3")
            txton.Text = txtSig4.Text
            txton = rp.ReportDefinition.ReportObjects("Text2")
            txton.Text = txtplace.Text

            ' The report gets its data from rs after the text objects are filled in. The preview
            ' form opens maximized, and Show does not wait for it to close.
            rp.SetDataSource(rs)
            rp.Refresh()
            FRM.ReportViewer.ReportSource = rp
            FRM.ReportViewer.DisplayGroupTree = False

            FRM.WindowState = FormWindowState.Maximized
            FRM.Show()
            ' This only clears the local variable; the viewer still holds the report.
            rp = Nothing
        Else

            ' Because these are inner joins, a header row with no items, or an item whose AC_code
            ' is missing from ACC_CODE, does not appear in this report.
            sSQL = "  SELECT      RPT_water_volume.*, RPT_water_volume_item.AC_code as AC_code_item ,ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_water_volume_item.amt_dr,     RPT_water_volume_item.amt_cr," & _
                " RPT_water_volume_item.Total_amt, " & _
                 " dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,  " & _
          "   dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,   " & _
          " dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, " & _
          "  dbo.AP_Office.com_logo " & _
          "  FROM        RPT_water_volume " & _
             "INNER JOIN          " & _
                 " RPT_water_volume_item ON RPT_water_volume.SF_id = RPT_water_volume_item.SF_id  " & _
            "INNER JOIN  " & _
                 " ACC_CODE ON RPT_water_volume_item.AC_code = ACC_CODE.AC_code" & _
                 " CROSS JOIN           " & _
                 " dbo.AP_Office   " & _
                 " where 1=1  " & _
                 "  and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_water_volume.SF_id "
            LoadRs(sSQL, rs)
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            ' The item report receives the same header, signature and place texts as the summary
            ' report.
            Dim rp As New CrystalReport_water_volume_Item
            Dim FRM As New FrmPreview
            If chk_kip.Checked = True Then
            Else
                '********Header
            End If


            Dim txton As TextObject

            txton = rp.ReportDefinition.ReportObjects("Text24")
            txton.Text = txtheader1.Text

            txton = rp.ReportDefinition.ReportObjects("Text1")
            txton.Text = txtNo_id.Text

            txton = rp.ReportDefinition.ReportObjects("Text5")
            txton.Text = txtSig1.Text
            txton = rp.ReportDefinition.ReportObjects("Text7")
            txton.Text = txtSig2.Text
            txton = rp.ReportDefinition.ReportObjects("Text4")
            txton.Text = txtSig3.Text
            txton = rp.ReportDefinition.ReportObjects("Text3")
            txton.Text = txtSig4.Text
            txton = rp.ReportDefinition.ReportObjects("Text2")
            txton.Text = txtplace.Text

            rp.SetDataSource(rs)
            rp.Refresh()
            FRM.ReportViewer.ReportSource = rp
            FRM.ReportViewer.DisplayGroupTree = False

            FRM.WindowState = FormWindowState.Maximized
            FRM.Show()
            rp = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds Rpt_Account and Rpt_Pay from scratch for the date range, then works out the paid
    ''' amount and the remaining amount for each budget line.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim strIn, strInS, strInPS, strInPE As String
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")

        ' Budget rows with st 0 go to group 01 and rows with st 1 go to group 02. Rpt_Pay below
        ' uses the same pairing, so the match on Grp_id and st lines up.
        strIn = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, " & _
      "Pay_Amt, Rem_Amt,st) " & _
      " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, " & _
      "dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
      " FROM  dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "

        Conn.Execute(strIn)

        strInS = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, " & _
               "Pay_Amt, Rem_Amt,st) " & _
               " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm," & _
                " dbo.AP_Budget.K_ID,  dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
               " FROM dbo.AP_Budget INNER JOIN  dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        Conn.Execute(strInS)

        ' Sums debit minus credit for each H_id and account code. Group 01 with st 0 comes from
        ' the PayS tables, and group 02 with st 1 comes from the PayE tables.
        strInPS = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr)" & _
                " AS Amt,0 " & _
                " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " & _
                " WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                " GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(strInPS)


        strInPE = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " & _
                " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code, SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr)" & _
                " AS Amt,1 " & _
                " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " & _
                " WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' " & _
                " GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(strInPE)

        ' Turns every sum into its absolute value, so a net credit of -250 is stored as 250.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Cat_id holds K_ID in Rpt_Account and H_id in Rpt_Pay. Each payment key is unique within
        ' Rpt_Pay, so every budget row matches at most one payment. Budget rows that share a key
        ' each receive the full summed payment.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id " & _
                     "AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Budget rows with no matching payment keep Pay_Amt at 0, so Rem_Amt equals Amount. For
        ' example, Amount 1,000,000 with 600,000 paid leaves 400,000.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub


End Class
