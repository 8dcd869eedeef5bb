' Builds and shows this form's income report. Button3_Click first calls ADD_Header and then one of
' SUM_Month, SUM_Group or SUM_OPENSUPP, chosen by the option buttons. It then reads either the
' RPT_In_come_by_Core_out summary table or its _item detail table, joined to the current office's
' AP_Office row. It copies header, signature and year text boxes into named Crystal text objects
' and opens the report in a maximized FrmPreview. Barrance_Group separately rebuilds the
' RPT_Barande work tables from gen_jn as one netted debit or credit balance per account, using the
' shared Conn and recordset RSC.
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills RPT_Barande with one row per account. Each row holds an opening balance summed over
    ''' DD1 to DD2, the debit and credit movement summed over dpFromDate to dpToDate, and a closing
    ''' balance. Each balance ends up on only one side, debit or credit, and the other side is 0.
    ''' </summary>
    Private Sub Barrance_Group()
        Dim SSQL2 As String

        ' Both work tables are emptied first, so repeated runs rebuild the figures instead of
        ' adding to the previous run's rows.
        SSQL2 = "    delete RPT_Barande_1 "
        Conn.Execute(SSQL2)

        SSQL2 = "    delete RPT_Barande "
        Conn.Execute(SSQL2)

        LoadRs("SELECT acc_code  FROM Opening  where  year(date_work)='" & Format(dpFromDate.Value, "yyyy") & "' " & shr_Department & " " & Shr_Donnor & " " & Office_Open & "  ", RSC)
        If RSC.RecordCount > 0 Then

        Else

        End If
        ' The dates are sent as yyyy-MM-dd text, and BETWEEN includes both end days. Any gen_jn
        ' row in the period, after the country, donor and office filters, means the period sums
        ' are inserted. The opening sums are inserted whichever branch runs.
        LoadRs("SELECT ac_code  FROM gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'" & shr_cuntry & "   " & Shr_Donnor & "     " & Office_com2 & "   ", RSC)
        If RSC.RecordCount > 0 Then

            ' Grouping by ac_code gives one movement row per account. The opening insert below
            ' adds a second row for the same account, with only the open columns filled. The two
            ' rows are merged later by the group-by into RPT_Barande.
            SSQL2 = "     insert into  RPT_Barande_1 (ac_code,amt_dr,amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
            Conn.Execute(SSQL2)


            ' Uses the DD1 to DD2 range rather than the report period. Its sums go into
            ' open_amt_dr and open_amt_cr, so the amt_dr and amt_cr columns of these rows stay
            ' null.
            SSQL2 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(DD1.Value, "yyyy-MM-dd") & "' and  '" & Format(DD2.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
            Conn.Execute(SSQL2)
        Else

            ' With no movement in the period, only opening rows are written. Their amt columns are
            ' set to 0 by the null-fill step below.
            SSQL2 = "     insert into  RPT_Barande_1 (ac_code,open_amt_dr,open_amt_cr)  SELECT  ac_code,SUM (amt_dr),SUM (amt_cr)  from  gen_jn  where  date_work BETWEEN '" & Format(DD1.Value, "yyyy-MM-dd") & "' and  '" & Format(DD2.Value, "yyyy-MM-dd") & "'  " & shr_cuntry & "  " & Shr_Donnor & "    " & Office_com2 & "    group by  ac_code   "
            Conn.Execute(SSQL2)
        End If


        If Me.Cmbgrp.SelectedIndex = 0 Then
        ElseIf Me.Cmbgrp.SelectedIndex = 1 Then

        ElseIf Me.Cmbgrp.SelectedIndex = 2 Then

        ElseIf Me.Cmbgrp.SelectedIndex = 3 Then
        Else

        End If


        ' Each inserted row leaves some columns null. Setting them to 0 here stops a group whose
        ' values are all null from summing to null, which would make the netting arithmetic below
        ' yield null.
        SSQL2 = "  update RPT_Barande_1 set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande_1 set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande_1 set amt_dr=0 where amt_dr is null    update RPT_Barande_1 set amt_cr=0 where amt_cr is null  update RPT_Barande_1 set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande_1 set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(SSQL2)


        SSQL2 = "  delete RPT_Barande  "
        Conn.Execute(SSQL2)
        ' Adds the movement row and the opening row of each account into one RPT_Barande row. The
        ' close columns are left null at this point.
        SSQL2 = "     insert into  RPT_Barande (ac_code,open_amt_dr,open_amt_cr,amt_dr,amt_cr)    select  ac_code,sum(open_amt_dr),sum(open_amt_cr),sum(amt_dr),sum(amt_cr) from RPT_Barande_1 group by ac_code"
        Conn.Execute(SSQL2)
        ' Nets the opening balance onto the debit side when debit is the larger or equal side. For
        ' example, open_amt_dr 500 and open_amt_cr 200 become 300 and 0.
        Conn.Execute("  Update  RPT_Barande set   open_amt_dr = open_amt_dr - open_amt_cr,open_amt_cr=0     where open_amt_dr  >= open_amt_cr ")
        ' Runs after the debit netting, so it only changes rows where credit was larger. It also
        ' matches rows where both sides became 0, which stay 0. For example, 200 and 700 become
        ' open_amt_cr 500 and open_amt_dr 0.
        Conn.Execute("  Update  RPT_Barande set   open_amt_cr = open_amt_cr - open_amt_dr ,open_amt_dr=0      where open_amt_cr  >= open_amt_dr ")

        ' The closing balance is opening plus movement, netted to one side. For example,
        ' open_amt_dr 300, amt_dr 150 and amt_cr 400 give 450 against 400, so close_amt_dr is 50.
        ' Only one of the two updates sets a non-zero value, except when both totals are equal and
        ' both close columns become 0.
        Conn.Execute("  Update  RPT_Barande set   close_amt_dr = (open_amt_dr + amt_dr) - (open_amt_cr + amt_cr)    where open_amt_dr + amt_dr  >= open_amt_cr+amt_cr    ")
        Conn.Execute(" Update  RPT_Barande set   close_amt_cr =  (open_amt_cr + amt_cr)  -  (open_amt_dr + amt_dr)   where  open_amt_cr + amt_cr >=  open_amt_dr + amt_dr     ")

        ' A close column that neither update set stays null until this step turns it to 0. For
        ' example, close_amt_cr stays null after a debit closing.
        SSQL2 = "  update RPT_Barande set open_amt_dr=0 where open_amt_dr is null   update RPT_Barande set open_amt_cr=0 where open_amt_cr is null   update RPT_Barande set amt_dr=0 where amt_dr is null    update RPT_Barande set amt_cr=0 where amt_cr is null  update RPT_Barande set close_amt_dr=0 where close_amt_dr is null    update RPT_Barande set close_amt_cr=0 where close_amt_cr is null"
        Conn.Execute(SSQL2)

    End Sub
    ''' <summary>
    ''' Prepares the report tables through ADD_Header and one SUM_ routine, then shows either the
    ''' item-level report or the summary report. CheckBox5 decides which.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()

        If Me.OptMonth.Checked = True Then
            SUM_Month()
        ElseIf Me.OptGrp.Checked = True Then
            SUM_Group()
        Else
            SUM_OPENSUPP()

        End If

        ' Item-level report. The detail table's sf_nm is first filled from the summary table,
        ' matched on sf_id, so that each item row carries its summary name.
        If Me.CheckBox5.Checked = True Then
            Dim SSQL As String
            SSQL = "  update RPT_In_come_by_Core_out_item set sf_nm=RPT_In_come_by_Core_out.sf_nm from RPT_In_come_by_Core_out where RPT_In_come_by_Core_out_item.sf_id=RPT_In_come_by_Core_out.sf_id   "
            Conn.Execute(SSQL)

            ' The inner join to ACC_CODE keeps only items whose AC_code exists there. The CROSS
            ' JOIN repeats the office's address, phone and logo columns on every row.
            SSQL = "    SELECT    RPT_In_come_by_Core_out_item.sf_id, RPT_In_come_by_Core_out_item.sf_nm,  RPT_In_come_by_Core_out_item.AC_code  ,  ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_In_come_by_Core_out_item.amt_dr, " & _
                   "      RPT_In_come_by_Core_out_item.amt_cr, RPT_In_come_by_Core_out_item.Total_amt, " & _
                   "  dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                   "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, " & _
                   "   dbo.AP_Office.Off_ProvL,  " & _
                   " dbo.AP_Office.Tel, dbo.AP_Office.Fax,  RPT_In_come_by_Core_out_item.Total_amt, " & _
                   "   RPT_In_come_by_Core_out_item.Total_amt2, dbo.AP_Office.com_logo     " & _
                   " FROM        RPT_In_come_by_Core_out_item INNER JOIN " & _
                   "                ACC_CODE ON RPT_In_come_by_Core_out_item.AC_code = ACC_CODE.AC_code   " & _
                   "   CROSS JOIN            dbo.AP_Office "
            ' The constant condition 1=1 lets the office filter be appended with "and". Filtering
            ' on Off_Id leaves the one current office, so the cross join does not multiply the
            ' rows.
            SSQL = SSQL & "   where 1=1 " & _
                   "   and  AP_Office.off_id='" & Off_Id & "' order by RPT_In_come_by_Core_out_item.AC_code "

            LoadRs(SSQL, rs)
            ' With no rows, a message is shown and nothing is opened.
            If rs.RecordCount = 0 Then
                VB.MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            Dim Crp_In_Out_by_item As New CrystalReport_Income_Core_out_item
            Dim rpt_in_Out_by_item As New FrmPreview
            Dim TX As CrystalDecisions.CrystalReports.Engine.TextObject
            If chk_kip.Checked = True Then
            Else
            End If

            ' Each named text object in the report layout is assigned the value of a form text
            ' box. If a name does not exist in the report, the lookup fails.
            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text24")
            TX.Text = txtheader1.Text

            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text1")
            TX.Text = txtNo_id.Text
            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text5")
            TX.Text = txtSig1.Text
            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text7")
            TX.Text = txtSig2.Text
            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text4")
            TX.Text = txtSig3.Text
            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text3")
            TX.Text = txtSig4.Text


            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text13")
            TX.Text = txty0.Text

            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text20")
            TX.Text = txty1.Text

            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text14")
            TX.Text = txty2.Text
            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text18")
            TX.Text = txty3.Text
            TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Text19")
            TX.Text = txty4.Text


            ' The same label text goes into all five Textd columns. The choice between month,
            ' group and year follows the option buttons also used to pick the SUM_ routine, so the
            ' labels match how the figures were summed.
            If Me.OptMonth.Checked = True Then
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd1")
                TX.Text = "ເດືອນ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd2")
                TX.Text = "ເດືອນ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd3")
                TX.Text = "ເດືອນ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd4")
                TX.Text = "ເດືອນ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd5")
                TX.Text = "ເດືອນ"
            ElseIf Me.OptGrp.Checked = True Then
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd1")
                TX.Text = "ງວດ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd2")
                TX.Text = "ງວດ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd3")
                TX.Text = "ງວດ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd4")
                TX.Text = "ງວດ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd5")
                TX.Text = "ງວດ"
            Else
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd1")
                TX.Text = "ປີ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd2")
                TX.Text = "ປີ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd3")
                TX.Text = "ປີ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd4")
                TX.Text = "ປີ"
                TX = Crp_In_Out_by_item.ReportDefinition.ReportObjects("Textd5")
                TX.Text = "ປີ"
            End If
            ' The recordset is bound before Refresh and before display. The report object stays
            ' alive through the viewer's ReportSource after the local variable is cleared.
            Crp_In_Out_by_item.SetDataSource(rs)
            Crp_In_Out_by_item.Refresh()
            rpt_in_Out_by_item.ReportViewer.ReportSource = Crp_In_Out_by_item
            rpt_in_Out_by_item.ReportViewer.DisplayGroupTree = False
            rpt_in_Out_by_item.WindowState = FormWindowState.Maximized
            rpt_in_Out_by_item.Show()
            Crp_In_Out_by_item = Nothing

        Else


            Dim SSQL As String

            ' Summary report. It takes every column of RPT_In_come_by_Core_out, ordered by sf_id,
            ' and adds the same office header columns as the item report.
            SSQL = " SELECT      RPT_In_come_by_Core_out.*,   " & _
                 "dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                 "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, " & _
                 "dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   " & _
                 "FROM         RPT_In_come_by_Core_out  " & _
                 "CROSS JOIN         dbo.AP_Office "
            SSQL = SSQL & "   where 1=1  " & _
                  "  and  AP_Office.off_id='" & Off_Id & "' order by RPT_In_come_by_Core_out.sf_id "

            LoadRs(SSQL, rs)

            If rs.RecordCount = 0 Then
                VB.MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            ' When AllUser.Lang is True, a separate report class is used. It fills Text2 with the
            ' place text box and lays out the year columns differently from the other branch.
            If AllUser.Lang = True Then

                Dim Crp_Rev_out As New CrystalReport_Income_by_Budget_E
                Dim rpt_Rev_out As New FrmPreview
                Dim TX As CrystalDecisions.CrystalReports.Engine.TextObject
                If chk_kip.Checked = True Then
                Else
                End If
                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text24")
                TX.Text = txtheader1.Text

                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text1")
                TX.Text = txtNo_id.Text
                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text5")
                TX.Text = txtSig1.Text
                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text7")
                TX.Text = txtSig2.Text
                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text4")
                TX.Text = txtSig3.Text
                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text3")
                TX.Text = txtSig4.Text

                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text2")
                TX.Text = txtplace.Text

                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text20")
                ' The text box value is converted to a number, reduced by 1 and written back as
                ' text. For example, a year of 2024 shows as 2023 in the column before it. Text
                ' that is not a number makes this conversion fail.
                TX.Text = txty1.Text - 1
                ' Year columns here start one step earlier than in the other branch. Text14,
                ' Text18 and Text19 take txty1 to txty3, and the other report puts txty2 to txty4
                ' in them.
                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text14")
                TX.Text = txty1.Text
                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text18")
                TX.Text = txty2.Text
                TX = Crp_Rev_out.ReportDefinition.ReportObjects("Text19")
                TX.Text = txty3.Text

                Crp_Rev_out.SetDataSource(rs)
                Crp_Rev_out.Refresh()
                rpt_Rev_out.ReportViewer.ReportSource = Crp_Rev_out
                rpt_Rev_out.ReportViewer.DisplayGroupTree = False
                rpt_Rev_out.WindowState = FormWindowState.Maximized
                rpt_Rev_out.Show()
                Crp_Rev_out = Nothing
            Else
                ' The report without the Lang flag fills the five year columns Text13, Text20,
                ' Text14, Text18 and Text19 from txty0 to txty4. It also sets the Textd labels by
                ' period type, as the item report does.
                Dim Crp_In_Out As New CrystalReport_Income_Core_out
                Dim rpt_in_Out As New FrmPreview
                Dim TX As CrystalDecisions.CrystalReports.Engine.TextObject
                If chk_kip.Checked = True Then
                Else
                End If

                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text24")
                TX.Text = txtheader1.Text

                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text1")
                TX.Text = txtNo_id.Text
                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text5")
                TX.Text = txtSig1.Text
                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text7")
                TX.Text = txtSig2.Text
                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text4")
                TX.Text = txtSig3.Text
                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text3")
                TX.Text = txtSig4.Text

                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text13")
                TX.Text = txty0.Text

                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text20")
                TX.Text = txty1.Text

                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text14")
                TX.Text = txty2.Text
                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text18")
                TX.Text = txty3.Text
                TX = Crp_In_Out.ReportDefinition.ReportObjects("Text19")
                TX.Text = txty4.Text


                If Me.OptMonth.Checked = True Then
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd1")
                    TX.Text = "ເດືອນ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd2")
                    TX.Text = "ເດືອນ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd3")
                    TX.Text = "ເດືອນ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd4")
                    TX.Text = "ເດືອນ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd5")
                    TX.Text = "ເດືອນ"
                ElseIf Me.OptGrp.Checked = True Then
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd1")
                    TX.Text = "ງວດ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd2")
                    TX.Text = "ງວດ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd3")
                    TX.Text = "ງວດ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd4")
                    TX.Text = "ງວດ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd5")
                    TX.Text = "ງວດ"
                Else
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd1")
                    TX.Text = "ປີ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd2")
                    TX.Text = "ປີ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd3")
                    TX.Text = "ປີ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd4")
                    TX.Text = "ປີ"
                    TX = Crp_In_Out.ReportDefinition.ReportObjects("Textd5")
                    TX.Text = "ປີ"
                End If
                ' As in the item report, the data is bound and refreshed before the maximized
                ' preview is shown. Clearing the local variable does not close the preview.
                Crp_In_Out.SetDataSource(rs)
                Crp_In_Out.Refresh()
                rpt_in_Out.ReportViewer.ReportSource = Crp_In_Out
                rpt_in_Out.ReportViewer.DisplayGroupTree = False
                rpt_in_Out.WindowState = FormWindowState.Maximized
                rpt_in_Out.Show()
                Crp_In_Out = Nothing
            End If
        End If
    End Sub
End Class
