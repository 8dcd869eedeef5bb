' Builds and previews an income-by-category Crystal report when Button3 is clicked. The click
' handler first refreshes working data: Load_insert_Cmbgrp rebuilds Rpt_Account and Rpt_Pay for
' the dpFromDate to dpToDate range, and the AP_Office.Ck flag is cleared and then set again for
' the offices chosen in the FG1 grid. It then fills the txtT1 to txtT4 period captions according
' to language and period option, and calls SUM_OPENSUPP. Next it reads either the item-level table
' RPT_In_come_by_cat_item or the summary table RPT_In_come_by_cat, cross-joined with the current
' office row. Captions and signature textboxes are copied into named text objects of the chosen
' report, which is then bound to the recordset and shown in a maximized FrmPreview, with state
' passed between steps through shared members such as Conn, rs, Sql, Office_code, Head_RPT and
' Off_Id.
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: the working tables and office flags are rebuilt before SUM_OPENSUPP is
    ''' called and before the report tables are queried. If the chosen query returns no rows, the
    ''' handler shows a message and exits without opening a preview, but the database changes made
    ''' above remain.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        Call RateSetting()
        Call Load_insert_Cmbgrp()
        ' Clears every office flag first so offices selected in an earlier run do not stay marked;
        ' only offices set back to 1 in the loop below count in this run.
        Conn.Execute("UPDATE AP_Office Set Ck=0")
        Dim Sqloffice As String
        Dim i As Integer
        For i = 0 To FG1.Rows - 1
            ' Rows whose first column is "0" are skipped and any other value counts as selected;
            ' flags set by different selected rows accumulate.
            If FG1.TextMatrix(i, 0) <> "0" Then
                ' The >= and <= pair on the same prefix amounts to equality, so an office matches
                ' when its id starts with the grid code and the id is 6 or 8 characters long.
                ' Example: code "01" gives left(off_id,'2') compared with '01', which flags ids
                ' such as 010101 but not 020101. Single quotes in the code are doubled before it
                ' is embedded in the SQL.
                Office_code = "  and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')>='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  left(AP_Office.off_id,'" & Len(FG1.TextMatrix(i, 1)) & "')<='" & Replace(FG1.TextMatrix(i, 1), "'", "''") & "' and  (len(AP_Office.off_id)=6 or len(AP_Office.off_id)=8)   "

                Sqloffice = "UPDATE AP_Office Set Ck=1 WHERE  1=1 " + Office_code + ""
                Conn.Execute(Sqloffice)

            End If
        Next
        ' Sql holds a filter fragment limiting rows to the offices flagged above; S_code and
        ' Open_code are reset to empty for this run.
        Sql = "and AP_Office.ck='1'   "
        S_code = ""
        Open_code = ""

        ' Lang True selects the English captions, otherwise the localized ones, and both branches
        ' fill the same four textboxes in the same pattern. When Opt6month or OptMonth_to_month is
        ' checked, no caption is assigned, so the textboxes keep whatever text they held before.
        If Lang = True Then
            ' In month mode T2 shows the closing date and T4 shows the month before dpMonth.
            ' DateAdd with "m" and -1 steps back one calendar month, so a January dpMonth yields
            ' December of the year before.
            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = "To " + Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = ""
                txtT3.Text = "Previous"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then

            ElseIf OptMonth_to_month.Checked = True Then
            Else
                ' Reached only when none of the four period options is checked. The previous-year
                ' caption is the year of DT_year1 minus one, while T2 still shows dpToDate.
                Dim CcYear As Integer
                CcYear = Year(DT_year1.Value)
                CcYear = CcYear - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = CcYear
            End If

        Else
            If OptMonth.Checked = True Then
                txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ເດືອນຜ່ານມາ"
                txtT4.Text = "ຮອດ " + Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "ເຄື່ອນໄຫວໃນງວດນີ້"
                txtT2.Text = ""
                txtT3.Text = "ງວດຜ່ານມາ"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then

            ElseIf OptMonth_to_month.Checked = True Then
            Else
                Dim CcYear As Integer
                CcYear = Year(DT_year1.Value)
                CcYear = CcYear - 1
                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = CcYear
            End If
        End If


        Call SUM_OPENSUPP()
        ' Index 0 means no heading prefix. In English, indexes 1 and 2 map to fixed phrases and
        ' any higher index leaves Head_RPT at its earlier value. The localized build uses the
        ' combo text itself. Head_RPT is later prepended to txtNo_id in the Text1 object.
        If ComboBox1.SelectedIndex > 0 Then
            If Lang = True Then
                If ComboBox1.SelectedIndex = 1 Then
                    Head_RPT = "Before Adjustment"
                ElseIf ComboBox1.SelectedIndex = 2 Then
                    Head_RPT = "After Adjustment"
                End If
            Else
                Head_RPT = ComboBox1.Text
            End If
        Else
            Head_RPT = ""
        End If
        ' CheckBox5 selects the item-level report, which lists accounts under each category;
        ' otherwise the summary report is built from RPT_In_come_by_cat.
        If CheckBox5.Checked = True Then
            Dim H_nm As String
            If Lang = True Then
                ' Copies category names into the item rows by matching sf_id, using the English
                ' column sf_nm_E for English output. Item rows with no matching category keep
                ' their current name.
                H_nm = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm_E from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(H_nm)
            Else
                H_nm = "  update RPT_In_come_by_cat_item set sf_nm=RPT_In_come_by_cat.sf_nm from RPT_In_come_by_cat where RPT_In_come_by_cat_item.sf_id=RPT_In_come_by_cat.sf_id   "
                Conn.Execute(H_nm)
            End If

            Dim S_Amt As String
            ' With RadioButton6 checked, rows whose two totals sum to zero are dropped. For
            ' example, Total_amt 500 with Total_amt2 -500 is excluded, while 500 with 0 is kept.
            If RadioButton6.Checked = True Then
                S_Amt = " and  RPT_In_come_by_cat_item.Total_amt +  RPT_In_come_by_cat_item.Total_amt2   <>0   "

            Else
                S_Amt = ""
            End If

            Dim strSQL As String
            ' The inner join on ACC_CODE drops item rows whose account code has no entry there.
            ' The cross join with AP_Office, narrowed to Off_Id, puts the same office name,
            ' address, phone and logo on every row for the report header. Rows are ordered by
            ' sf_id and then by account code.
            strSQL = "" _
                        & "    SELECT" _
                        & "    RPT_In_come_by_cat_item.sf_id," _
                        & "  RPT_In_come_by_cat_item.sf_nm," _
                        & "   RPT_In_come_by_cat_item.AC_code as AC_code_item ," _
                        & "  ACC_CODE.Name_L,ACC_CODE.Name_E ," _
                        & " RPT_In_come_by_cat_item.amt_dr   ," _
                        & "       RPT_In_come_by_cat_item.amt_cr   , RPT_In_come_by_cat_item.Total_amt   ," _
                        & "RPT_In_come_by_cat_item.Total_amt2   ," _
                        & "     dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL," _
                        & "      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,   " _
                        & " dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax," _
                        & "  dbo.AP_Office.com_logo" _
                        & "      FROM        RPT_In_come_by_cat_item " _
                        & "INNER JOIN" _
                        & "                 ACC_CODE " _
                        & "ON RPT_In_come_by_cat_item.AC_code = ACC_CODE.AC_code     " _
                        & " CROSS JOIN" _
                        & "            dbo.AP_Office " _
                        & "   where 1=1 " _
                        & S_Amt _
                        & "   and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' order by RPT_In_come_by_cat_item.sf_id , RPT_In_come_by_cat_item.AC_code  "
            Call LoadRs(strSQL, rs)
            ' Zero rows can also come from an Off_Id that matches no office, because the cross
            ' join then yields nothing.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            If Lang = True Then
                ' Each caption, heading and signature textbox is written into a text object found
                ' by name in the report layout, so these names must match the objects in the item
                ' report designs.
                Dim obj As CrystalReport_Income_by_cat_Item_E = New CrystalReport_Income_by_cat_Item_E()


                Dim frm As FrmPreview = New FrmPreview()
                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
                txtObj = obj.ReportDefinition.ReportObjects("Text9")
                txtObj.Text = txtT1.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text6")
                txtObj.Text = txtT2.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text21")
                txtObj.Text = txtT3.Text


                txtObj = obj.ReportDefinition.ReportObjects("Text12")
                txtObj.Text = txtT4.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text24")
                txtObj.Text = txtheader1.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text1")
                txtObj.Text = Head_RPT & txtNo_id.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text5")
                txtObj.Text = txtSig1.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text7")
                txtObj.Text = txtSig2.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text4")
                txtObj.Text = txtSig3.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text3")
                txtObj.Text = txtSig4.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text2")
                txtObj.Text = txtplace.Text


                ' The text objects are filled before SetDataSource and Refresh, and the viewer
                ' receives the report only after it is bound. Setting obj to Nothing clears only
                ' the local reference; the preview form still holds the report.
                obj.SetDataSource(rs)
                obj.Refresh()

                frm.ReportViewer.ReportSource = obj
                frm.ReportViewer.DisplayGroupTree = False
                frm.WindowState = FormWindowState.Maximized

                frm.Show()
                obj = Nothing

            Else
                ' Follows the same steps as the English branch but uses the localized item report
                ' class; both item layouts take the T4 caption in Text12.
                Dim obj As CrystalReport_Income_by_cat_Item = New CrystalReport_Income_by_cat_Item()


                Dim frm As FrmPreview = New FrmPreview()
                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
                txtObj = obj.ReportDefinition.ReportObjects("Text9")
                txtObj.Text = txtT1.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text6")
                txtObj.Text = txtT2.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text21")
                txtObj.Text = txtT3.Text


                txtObj = obj.ReportDefinition.ReportObjects("Text12")
                txtObj.Text = txtT4.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text24")
                txtObj.Text = txtheader1.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text1")
                txtObj.Text = Head_RPT & txtNo_id.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text5")
                txtObj.Text = txtSig1.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text7")
                txtObj.Text = txtSig2.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text4")
                txtObj.Text = txtSig3.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text3")
                txtObj.Text = txtSig4.Text

                txtObj = obj.ReportDefinition.ReportObjects("Text2")
                txtObj.Text = txtplace.Text


                obj.SetDataSource(rs)
                obj.Refresh()

                frm.ReportViewer.ReportSource = obj
                frm.ReportViewer.DisplayGroupTree = False
                frm.WindowState = FormWindowState.Maximized

                frm.Show()
                obj = Nothing
            End If
        Else
            Dim strSQL As String

            ' Reads summary rows with their total, two period amounts, open and close amounts and
            ' Grp, again cross-joined with the single office row and ordered by sf_id. No
            ' zero-amount filter is added, so RadioButton6 does not affect this report.
            strSQL = "" _
                    & " SELECT " _
                    & " RPT_In_come_by_cat.no, RPT_In_come_by_cat.SF_id,"
            strSQL = strSQL _
                    & " RPT_In_come_by_cat.AC_code, RPT_In_come_by_cat.SF_nm," _
                    & " RPT_In_come_by_cat.SF_nm_E,"

            strSQL = strSQL _
                          & " RPT_In_come_by_cat.Total ,"
            strSQL = strSQL _
                          & " RPT_In_come_by_cat.amt   ,    "
            strSQL = strSQL _
                         & "RPT_In_come_by_cat.amt2    , "
            strSQL = strSQL _
                       & "RPT_In_come_by_cat.open_amt  , RPT_In_come_by_cat.close_amt , RPT_In_come_by_cat.Grp , " _
                        & " dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL," _
                        & "      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL," _
                        & " dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo" _
                        & "   FROM         RPT_In_come_by_cat  CROSS JOIN         dbo.AP_Office " _
                        & "   where 1=1 " _
                        & "   and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' order by RPT_In_come_by_cat.sf_id "


            Call LoadRs(strSQL, rs)
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            Dim obj As CrystalReport_Income_by_cat = New CrystalReport_Income_by_cat()
            Dim frm As FrmPreview = New FrmPreview()
            Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
            If chk_kip.Checked = True Then
            Else
            End If

            txtObj = obj.ReportDefinition.ReportObjects("Text9")
            txtObj.Text = txtT1.Text

            txtObj = obj.ReportDefinition.ReportObjects("Text6")
            txtObj.Text = txtT2.Text

            txtObj = obj.ReportDefinition.ReportObjects("Text21")
            txtObj.Text = txtT3.Text

            ' The summary layout takes the T4 caption in Text11, not Text12 as in the item
            ' layouts.
            txtObj = obj.ReportDefinition.ReportObjects("Text11")
            txtObj.Text = txtT4.Text

            txtObj = obj.ReportDefinition.ReportObjects("Text24")
            txtObj.Text = txtheader1.Text


            txtObj = obj.ReportDefinition.ReportObjects("Text1")
            txtObj.Text = Head_RPT & txtNo_id.Text

            txtObj = obj.ReportDefinition.ReportObjects("Text5")
            txtObj.Text = txtSig1.Text

            txtObj = obj.ReportDefinition.ReportObjects("Text7")
            txtObj.Text = txtSig2.Text

            txtObj = obj.ReportDefinition.ReportObjects("Text4")
            txtObj.Text = txtSig3.Text

            txtObj = obj.ReportDefinition.ReportObjects("Text3")
            txtObj.Text = txtSig4.Text

            txtObj = obj.ReportDefinition.ReportObjects("Text2")
            txtObj.Text = txtplace.Text


            obj.SetDataSource(rs)
            obj.Refresh()

            frm.ReportViewer.ReportSource = obj
            frm.ReportViewer.DisplayGroupTree = False
            frm.WindowState = FormWindowState.Maximized

            frm.Show()
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the budget table Rpt_Account and the payment table Rpt_Pay for the dpFromDate to
    ''' dpToDate range, then fills in paid and remaining amounts. Both tables are emptied first, so
    ''' each call replaces the previous result instead of adding to it.
    ''' </summary>
    Private Sub Load_insert_Cmbgrp()
        Dim StrInsert, SqlUP, QueryString As String
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        ' Budget rows with ST=0 go to group 01 and rows with ST=1 go to group 02, each with a
        ' fixed group caption. Amount takes Amt, Amount_Bj takes T1, and Pay_Amt and Rem_Amt start
        ' at 0. Dates are sent as yyyy-MM-dd and BETWEEN includes both ends. The inner join leaves
        ' out budgets whose K_ID has no AP_K row.
        StrInsert = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id," _
                  + "Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  SELECT '00' AS Grp_All," _
                  + " N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                  + " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " _
                  + " FROM  dbo.AP_Budget INNER JOIN " _
                  + " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " _
                  + " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=0 "
        Conn.Execute(StrInsert)
        SqlUP = "INSERT INTO Rpt_Account (Grp_All, Grp_id, Grp_nm, Cat_id," _
                  + "Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st)  SELECT " _
                  + "    '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm, dbo.AP_Budget.K_ID, " _
                  + " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " _
                  + " FROM dbo.AP_Budget INNER JOIN " _
                  + " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " _
                  + " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' AND ST=1 "

        Conn.Execute(SqlUP)

        ' Payments are summed as debit minus credit for each H_id and account code, with journal
        ' lines joined through certify. The S tables feed group 01 with st 0 and the E tables feed
        ' group 02 with st 1, matching the budget groups above.
        QueryString = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
                      + " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code," _
                      + " SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt,0 " _
                      + " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " _
                      + " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify  " _
                      + " WHERE dbo.AP_Gen_Account_PayS.date_work " _
                      + " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(QueryString)


        Dim QueryStringE As String
        QueryStringE = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, Ac_Code, Amt,st) " _
                        + " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code," _
                        + " SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " _
                        + " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " _
                        + " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify  " _
                        + " WHERE dbo.AP_Gen_Account_PayE.date_work " _
                        + " BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(QueryStringE)


        ' Negative sums are flipped so that no stored Amt stays below zero. For example, debit 100
        ' and credit 400 give -300, which is stored as 300.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")

        ' Each budget row takes the payment whose group, category, st and account code all match.
        ' Budget rows with no match keep Pay_Amt 0. If several budget rows share the same key,
        ' each receives the same full payment amount.
        SqlUP = "UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id AND Rpt_Account.st=Rpt_Pay.st AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  "
        Conn.Execute(SqlUP)

        ' Example: Amount 1000 with a matched Pay_Amt of 300 gives Rem_Amt 700; with no matching
        ' payment, Rem_Amt equals Amount.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
