' Builds report data in database scratch tables through the shared connection and then shows it in
' Crystal Reports previews. Barrance_Group refills RPT_Barande_1 with per-account debit and credit
' sums for the main date range and for the DD1 to DD2 range. It then merges them into RPT_Barande
' and nets opening and closing balances onto one side. Button3_Click runs ADD_Header and one
' summing routine picked by the option buttons, then reads RPT_In_come_by_Core_in, or its item
' table, joined to the user's office row and fills report text objects from form fields.
' Load_insert_Cmbgrp rebuilds Rpt_Account from budget rows and Rpt_Pay from journal payments, then
' matches them to get remaining amounts. Routines pass data only through these tables, so each one
' clears its tables before refilling them.
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    Private Sub Barrance_Group()
        Dim sql As String


        ' Both scratch tables are emptied first, so rows from an earlier run never add into the
        ' sums built below.
        sql = "    delete RPT_Barande_1 "
        Conn.Execute(sql)
        sql = "    delete RPT_Barande "
        Conn.Execute(sql)

        ' The department, donor and office clause strings are appended straight after the year
        ' condition, so each must begin with its own connector such as AND, or be empty.
        LoadRs("SELECT acc_code  " & _
                  "FROM Opening  where  year(date_work)='" & (Format(dpFromDate.Value, "yyyy")) & "' " & _
                  shr_Department & " " & Shr_Donnor & " " & Office_Open & "  ", RSC)
        If RSC.RecordCount > 0 Then

        Else

        End If

        ' The row count from this query picks the branch below. If any journal rows fall between
        ' dpFromDate and dpToDate under the country, donor and office filters, period movement is
        ' summed as well as the opening range. Otherwise only the opening range is written.
        LoadRs("SELECT ac_code  " & _
                  "FROM gen_jn  where  date_work BETWEEN '" & (Format(dpFromDate.Value, "yyyy-MM-dd")) & "' " & _
                  "and  '" & (Format(dpToDate.Value, "yyyy-MM-dd")) & "'" & _
                  shr_cuntry & "   " & Shr_Donnor & "     " & Office_com2 & "   ", RSC)


        If RSC.RecordCount > 0 Then

            ' Writes one row per account with period debit and credit totals into amt_dr and
            ' amt_cr. The open columns stay NULL on these rows.
            sql = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  " & _
                 "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                 "from  gen_jn  where  date_work BETWEEN '" & (Format(dpFromDate.Value, "yyyy-MM-dd")) & "' " & _
                  "and  '" & (Format(dpToDate.Value, "yyyy-MM-dd")) & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
            Conn.Execute(sql)


            ' Adds a second row per account, summed over DD1 to DD2 into the open columns, with
            ' the amt columns left NULL. An account can therefore have two rows here, and the
            ' GROUP BY into RPT_Barande later merges them.
            sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
                "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
                "from  gen_jn  where  date_work BETWEEN '" & (Format(DD1.Value, "yyyy-MM-dd")) & "' " & _
                "and  '" & (Format(DD2.Value, "yyyy-MM-dd")) & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "

            Conn.Execute(sql)
        Else
            ' With no movement in the period, only opening-range totals are written, so every amt
            ' column stays NULL until the update below sets it to zero.
            sql = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  " & _
      "SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  " & _
      "from  gen_jn  where  date_work BETWEEN '" & (Format(DD1.Value, "yyyy-MM-dd")) & "' " & _
      "and  '" & (Format(DD2.Value, "yyyy-MM-dd")) & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
            Conn.Execute(sql)
        End If

        If Cmbgrp.SelectedIndex = 0 Then     'ຕາມເງື່ອນໄຂຄົ້ນຫາຂອງເຂົາ


        ElseIf Cmbgrp.SelectedIndex = 1 Then     'ຕາມເງື່ອນໄຂຄົ້ນຫາຂອງເຂົາ


        ElseIf Cmbgrp.SelectedIndex = 2 Then     'ຕາມເງື່ອນໄຂຄົ້ນຫາຂອງເຂົາ


        ElseIf Cmbgrp.SelectedIndex = 3 Then     'ຕາມເງື່ອນໄຂຄົ້ນຫາຂອງເຂົາ


        End If

        ' Six updates run as one batch, separated only by spaces. Replacing NULL with 0 matters
        ' because the later arithmetic would otherwise give NULL for an account that lacks one
        ' side, e.g. NULL + 50 is NULL.
        sql = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   " & _
               "update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   " & _
               "update RPT_Barande_1 set amt_dr=0 where amt_dr is null    " & _
               "update RPT_Barande_1 set amt_cr=0 where amt_cr is null  " & _
                "update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    " & _
                "update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(sql)
        sql = "  delete RPT_Barande  "
        Conn.Execute(sql)

        ' Merges the two rows per account into one by summing each column. The close columns are
        ' not inserted, so they start NULL.
        sql = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)   " & _
              " select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
        Conn.Execute(sql)

        ' Nets the opening debit against the credit so only one side stays non-zero, e.g. dr 500
        ' and cr 200 become dr 300 and cr 0. When the two are equal, both end at 0.
        Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")

        ' Must run after the line above. Rows it already netted have cr 0, so they match here only
        ' when dr is also 0, and then stay 0. A row with dr 200 and cr 500 failed the line above
        ' and becomes cr 300, dr 0.
        Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

        ' The closing balance is opening plus movement, placed on the larger side. For example,
        ' open dr 300, amt dr 100 and amt cr 250 give 400 >= 250, so close_amt_dr is 150.
        Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
        ' Fills the credit side instead. When the totals are equal, both closing columns become 0,
        ' and the side not set stays NULL until the batch below sets it to zero.
        Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")
        sql = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   " & _
               "update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   " & _
               "update RPT_Barande set amt_dr=0 where amt_dr is null    " & _
               "update RPT_Barande set amt_cr=0 where amt_cr is null  " & _
                   "update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    " & _
                "update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(sql)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' ADD_Header runs before the summing step and before any report query.
        ADD_Header()

        Dim sql As String
        ' Exactly one summing routine runs. Any choice other than month or group falls to
        ' SUM_OPENSUPP. The same options later pick the column unit labels in the non-Lang report.
        If OptMonth.Checked = True Then
            SUM_Month()
        ElseIf OptGrp.Checked = True Then
            SUM_Group()
        Else
            SUM_OPENSUPP()
        End If


        ' CheckBox5 selects the item-level report. Otherwise the summary table is reported.
        If Me.CheckBox5.Checked = True Then

            ' Copies sf_nm from the summary table onto item rows with the same sf_id. Item rows
            ' without a match keep their current value.
            sql = "  update RPT_In_come_by_Core_in_item set sf_nm=RPT_In_come_by_Core_in.sf_nm from RPT_In_come_by_Core_in where RPT_In_come_by_Core_in_item.sf_id=RPT_In_come_by_Core_in.sf_id   "
            Conn.Execute(sql)

            ' The inner join to ACC_CODE drops item rows whose account code has no entry there.
            ' The CROSS JOIN, limited to one off_id, puts that office's address and logo on every
            ' row. If the id matches no office, the result is empty. Single quotes in the id are
            ' doubled so it stays inside the literal.
            sql = "    SELECT    RPT_In_come_by_Core_in_item.sf_id, RPT_In_come_by_Core_in_item.sf_nm, " & _
              " RPT_In_come_by_Core_in_item.AC_code  ,  ACC_CODE.Name_L,ACC_CODE.Name_E ," & _
              " RPT_In_come_by_Core_in_item.amt_dr,       RPT_In_come_by_Core_in_item.amt_cr, RPT_In_come_by_Core_in_item.Total_amt,  " & _
                   " dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,  " & _
                    "    dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,    dbo.AP_Office.Off_ProvL, " & _
                  "  dbo.AP_Office.Tel, dbo.AP_Office.Fax,  RPT_In_come_by_Core_in_item.Total_amt,    RPT_In_come_by_Core_in_item.Total_amt2, dbo.AP_Office.com_logo " & _
                  "     FROM        RPT_In_come_by_Core_in_item INNER JOIN                 ACC_CODE ON RPT_In_come_by_Core_in_item.AC_code = ACC_CODE.AC_code  " & _
             "    CROSS JOIN            dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'" & " order by RPT_In_come_by_Core_in_item.AC_code "
            LoadRs(sql, rs)
            ' An empty result ends the handler before any report or preview object is created.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", vbInformation, "Check")
                Exit Sub
            End If

            Dim frm = New CrystalReport_Income_Core_in_item


            Dim pvw_01 = New FrmPreview


            If chk_kip.Checked = True Then

            Else

            End If

            Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
            ' Text objects are found by name in the report definition, so these names must match
            ' the objects in the report layout.
            txtObj = frm.ReportDefinition.ReportObjects.Item("Text24")
            txtObj.Text = Me.txtheader1.Text


            txtObj = frm.ReportDefinition.ReportObjects.Item("Text1")
            txtObj.Text = Me.txtNo_id.Text


            txtObj = frm.ReportDefinition.ReportObjects.Item("Text5")
            txtObj.Text = txtSig1.Text
            txtObj = frm.ReportDefinition.ReportObjects.Item("Text7")
            txtObj.Text = txtSig2.Text
            txtObj = frm.ReportDefinition.ReportObjects.Item("Text4")
            txtObj.Text = txtSig3.Text
            txtObj = frm.ReportDefinition.ReportObjects.Item("Text3")
            txtObj.Text = txtSig4.Text

            ' The data source is set after the text objects, and the report is then bound to the
            ' rs recordset for the viewer.
            frm.SetDataSource(rs)
            frm.Refresh()
            pvw_01.ReportViewer.ReportSource = frm
            pvw_01.ReportViewer.DisplayGroupTree = False
            pvw_01.WindowState = FormWindowState.Maximized
            pvw_01.Show()
            ' Setting frm to Nothing only clears the local variable. The viewer still holds the
            ' report through ReportSource.
            frm = Nothing
        Else
            sql = " SELECT      RPT_In_come_by_Core_in.*,   dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                 "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, " & _
               "dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo" & _
               "   FROM         RPT_In_come_by_Core_in  CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "'" & " order by RPT_In_come_by_Core_in.sf_id "



            LoadRs(sql, rs)

            If rs.RecordCount = 0 Then
                MsgBox("Data empty", vbInformation, "Check")
                Exit Sub
            End If

            ' When Lang is true, CrystalReport_Income_by_Budget_E is used with four year headers
            ' and a place text. Otherwise CrystalReport_Income_Core_in is used with five year
            ' headers and unit labels.
            If Lang Then
                Dim frm = New CrystalReport_Income_by_Budget_E

                Dim pvw_01 = New FrmPreview


                If chk_kip.Checked = True Then

                Else

                End If


                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text24")
                txtObj.Text = Me.txtheader1.Text


                txtObj = frm.ReportDefinition.ReportObjects.Item("Text1")
                txtObj.Text = Me.txtNo_id.Text


                txtObj = frm.ReportDefinition.ReportObjects.Item("Text5")
                txtObj.Text = txtSig1.Text

                txtObj = frm.ReportDefinition.ReportObjects.Item("Text7")
                txtObj.Text = txtSig2.Text


                txtObj = frm.ReportDefinition.ReportObjects.Item("Text4")
                txtObj.Text = txtSig3.Text


                txtObj = frm.ReportDefinition.ReportObjects.Item("Text3")
                txtObj.Text = txtSig4.Text

                '-----------------------
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text2")
                txtObj.Text = txtplace.Text


                'HEADER COLMUNS----1
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text20")
                ' txty1.Text is converted to a number for the subtraction, so it must hold one,
                ' e.g. "2020" puts 2019 in Text20 while Text14 shows 2020.
                txtObj.Text = txty1.Text - 1

                txtObj = frm.ReportDefinition.ReportObjects.Item("Text14")
                txtObj.Text = txty1.Text

                txtObj = frm.ReportDefinition.ReportObjects.Item("Text18")
                txtObj.Text = txty2.Text

                txtObj = frm.ReportDefinition.ReportObjects.Item("Text19")
                txtObj.Text = txty3.Text

                frm.SetDataSource(rs)
                frm.Refresh()
                pvw_01.ReportViewer.ReportSource = frm
                pvw_01.ReportViewer.DisplayGroupTree = False
                pvw_01.WindowState = FormWindowState.Maximized
                pvw_01.Show()
                frm = Nothing
            Else
                Dim frm = New CrystalReport_Income_Core_in

                Dim pvw_01 = New FrmPreview


                If chk_kip.Checked = True Then

                Else

                End If


                Dim txtObj As CrystalDecisions.CrystalReports.Engine.TextObject
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text24")
                txtObj.Text = Me.txtheader1.Text


                txtObj = frm.ReportDefinition.ReportObjects.Item("Text1")
                txtObj.Text = Me.txtNo_id.Text


                txtObj = frm.ReportDefinition.ReportObjects.Item("Text5")
                txtObj.Text = txtSig1.Text

                txtObj = frm.ReportDefinition.ReportObjects.Item("Text7")
                txtObj.Text = txtSig2.Text


                txtObj = frm.ReportDefinition.ReportObjects.Item("Text4")
                txtObj.Text = txtSig3.Text


                txtObj = frm.ReportDefinition.ReportObjects.Item("Text3")
                txtObj.Text = txtSig4.Text


                '---------------------
                'HEADER COLMUNS----0
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text13")
                txtObj.Text = txty0.Text

                'HEADER COLMUNS----1
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text20")
                txtObj.Text = txty1.Text

                'HEADER COLMUNS----2
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text16")
                txtObj.Text = txty2.Text

                'HEADER COLMUNS----3
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text18")
                txtObj.Text = txty3.Text
                'HEADER COLMUNS----3
                txtObj = frm.ReportDefinition.ReportObjects.Item("Text19")
                txtObj.Text = txty4.Text

                ' The Textd1 to Textd5 labels follow the same option buttons that chose the
                ' summing routine, so the column labels match how the data was totalled.
                If OptMonth.Checked = True Then
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd1")
                    txtObj.Text = "ເດືອນ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd2")
                    txtObj.Text = "ເດືອນ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd3")
                    txtObj.Text = "ເດືອນ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd4")
                    txtObj.Text = "ເດືອນ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd5")
                    txtObj.Text = "ເດືອນ"

                ElseIf OptGrp.Checked = True Then
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd1")
                    txtObj.Text = "ງວດ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd2")
                    txtObj.Text = "ງວດ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd3")
                    txtObj.Text = "ງວດ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd4")
                    txtObj.Text = "ງວດ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd5")
                    txtObj.Text = "ງວດ"

                Else
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd1")
                    txtObj.Text = "ປີ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd2")
                    txtObj.Text = "ປີ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd3")
                    txtObj.Text = "ປີ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd4")
                    txtObj.Text = "ປີ"
                    'HEADER COLMUNS----3
                    txtObj = frm.ReportDefinition.ReportObjects.Item("Textd5")
                    txtObj.Text = "ປີ"

                End If


                frm.SetDataSource(rs)
                frm.Refresh()

                pvw_01.ReportViewer.ReportSource = frm
                pvw_01.ReportViewer.DisplayGroupTree = False
                pvw_01.WindowState = FormWindowState.Maximized
                pvw_01.Show()
                frm = Nothing
            End If
        End If

    End Sub

    Private Sub Load_insert_Cmbgrp()
        ' Both tables are emptied before rebuilding, so repeated runs do not add duplicate rows.
        Conn.Execute("DELETE Rpt_Account ")
        Conn.Execute("DELETE Rpt_Pay ")
        Dim sql As String
        ' Budget rows with ST=0, saved within the date range, go into group '01' under Grp_All
        ' '00'. Amount comes from Amt and Amount_Bj from T1, and Pay_Amt and Rem_Amt start at 0.
        sql = "INSERT INTO Rpt_Account (Grp_All, Grp_id, " & _
             "Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
             " SELECT '00' AS Grp_All, N'01' AS Grp_id, N'ກ. ຈ່າຍເປັນເງິນສົດທັງໝົດ' AS Grp_nm," & _
             " dbo.AP_Budget.K_ID, " & _
             " dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
         " FROM  dbo.AP_Budget INNER JOIN " & _
         " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
         " BETWEEN '" & (Format(dpFromDate.Value, "yyyy-MM-dd")) & "'" & _
                                    " and  '" & (Format(dpToDate.Value, "yyyy-MM-dd")) & _
                                    "' AND ST=0 "
        Conn.Execute(sql)

        Dim sql2 As String
        ' Budget rows with ST=1 form group '02'. st is copied into the table so the payment match
        ' below can use it.
        sql2 = "INSERT INTO Rpt_Account (Grp_All, Grp_id, " & _
           "Grp_nm, Cat_id,Cat_nm, Acc_Code, Amount,Amount_Bj, Pay_Amt, Rem_Amt,st) " & _
           " SELECT     '00' AS Grp_All, N'02' AS Grp_id, N'ຂ. ເງິນໂອນທັງໝົດ' AS Grp_nm," & _
             " dbo.AP_Budget.K_ID,  " & _
               "dbo.AP_K.K_Nm, Acc_code, Amt,T1,0,0,st " & _
           " FROM dbo.AP_Budget INNER JOIN " & _
           " dbo.AP_K ON dbo.AP_Budget.K_ID = dbo.AP_K.K_id WHERE dbo.AP_Budget.DT_Save " & _
           " BETWEEN '" & (Format(dpFromDate.Value, "yyyy-MM-dd")) & "'" & _
           " and  '" & (Format(dpToDate.Value, "yyyy-MM-dd")) & _
           "' AND ST=1 "
        Conn.Execute(sql2)

        '---------------------
        '------------------------- insert

        Dim sql_pay As String
        ' Per H_id and account, sums debit minus credit of journal lines linked by certify and
        ' dated within the range. The rows are tagged group '01' and st 0 so they line up with the
        ' ST=0 budget rows.
        sql_pay = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, " & _
             "Ac_Code, Amt,st) " & _
             " SELECT     '01' AS Grp_id, dbo.AP_Gen_Account_PayS.H_id," & _
             " dbo.gen_jn_OUTS.ac_code, SUM(dbo.gen_jn_OUTS.amt_dr - dbo.gen_jn_OUTS.amt_cr) AS Amt," & _
             "0 " & _
         " FROM         dbo.AP_Gen_Account_PayS INNER JOIN " & _
                          " dbo.gen_jn_OUTS ON dbo.AP_Gen_Account_PayS.certify = dbo.gen_jn_OUTS.certify " & _
         "  WHERE dbo.AP_Gen_Account_PayS.date_work  BETWEEN '" & (Format(dpFromDate.Value, "yyyy-MM-dd")) & "'" & _
                                    " and  '" & (Format(dpToDate.Value, "yyyy-MM-dd")) & "'" & _
         "  GROUP BY dbo.AP_Gen_Account_PayS.H_id, dbo.gen_jn_OUTS.ac_code "
        Conn.Execute(sql_pay)

        Dim sql_pay2 As String
        ' Same totals from the E tables, tagged group '02' and st 1 to match the ST=1 budget rows.
        sql_pay2 = "INSERT INTO Rpt_Pay ( Grp_id, Cat_id, " & _
             "Ac_Code, Amt,st) " & _
             " SELECT     '02' AS Grp_id, dbo.AP_Gen_Account_PayE.H_id, " & _
             "dbo.gen_jn_OUTE.ac_code, " & _
             "SUM(dbo.gen_jn_OUTE.amt_dr - dbo.gen_jn_OUTE.amt_cr) AS Amt,1 " & _
         " FROM         dbo.AP_Gen_Account_PayE INNER JOIN " & _
                          " dbo.gen_jn_OUTE ON dbo.AP_Gen_Account_PayE.certify = dbo.gen_jn_OUTE.certify " & _
         "  WHERE dbo.AP_Gen_Account_PayE.date_work  BETWEEN '" & (Format(dpFromDate.Value, "yyyy-MM-dd")) & "'" & _
                                    " and  '" & (Format(dpToDate.Value, "yyyy-MM-dd")) & "'" & _
         "  GROUP BY dbo.AP_Gen_Account_PayE.H_id, dbo.gen_jn_OUTE.ac_code "
        Conn.Execute(sql_pay2)


        ' Turns negative nets positive so payments compare with budget amounts as positive values,
        ' e.g. -750 becomes 750.
        Conn.Execute("UPDATE Rpt_Pay set Amt=(Amt)*-1 where Amt <0 ")
        ' Copies a payment onto the budget row that matches on all four keys: group, category
        ' (Cat_id against H_id), st and account. Each insert above groups by H_id and account
        ' under a fixed group and st, so each budget row has at most one match. Rows with no match
        ' keep Pay_Amt 0.
        Conn.Execute("UPDATE Rpt_Account set Pay_amt=Rpt_Pay.Amt from Rpt_Account ,Rpt_Pay where Rpt_Account.Grp_id=Rpt_Pay.Grp_id" & _
                     " AND Rpt_Account.Cat_id=Rpt_Pay.Cat_id" & _
                     " AND Rpt_Account.st=Rpt_Pay.st" & _
                     " AND Rpt_Account.Acc_code=Rpt_Pay.Ac_code  ")
        ' Remaining is budget minus paid, e.g. 1000 - 750 = 250. It goes negative when payments
        ' exceed the budget.
        Conn.Execute("UPDATE Rpt_Account set Rem_Amt=Amount-Pay_Amt")
    End Sub

End Class
