' Builds income-by-budget reports. The Button3 handler runs the header step, then one of three
' summary routines chosen by option buttons. It then reads the result through an ADODB recordset
' and hands it to one of three Crystal Reports, filled with text from the form's boxes and shown
' in a new preview window. A check box picks an item-level report keyed by account code; otherwise
' the Lang flag picks between CrystalReport_Income_by_Budget_E and a layout with Lao unit labels.
' Both report queries cross join AP_Office filtered to Off_Id, so every row carries that office's
' details. Separate helpers set a one-month date range and copy supplier bills and payments for it
' into RPT_OPEN_SUPP, one amount column per currency.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom is called before Me.Close, while the form and its controls still exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Button3_Click calls this before choosing a summary routine, so UPDATE_Edit_Header runs first
    ''' on that path.
    ''' </summary>
    Private Sub ADD_Header()
        UPDATE_Edit_Header()
    End Sub
    ''' <summary>
    ''' Sets dpFromDate and dpToDate to the first and last day of the month picked in dpMonth and
    ''' dpYear; Inst uses these two pickers as its inclusive date range.
    ''' </summary>
    Private Sub loaddate()

        ' The text is built day first, as "01/" then month then year, so it relies on the picker
        ' reading it in day/month/year order; for example, month 02 and year 2024 give 01/02/2024.
        dpFromDate.Text = "01/" & dpMonth.Text & "/" & dpYear.Text
        ' Adding one month and then subtracting one day lands on the month's last day whatever its
        ' length: from 01/02/2024 this gives 01/03/2024, then 29/02/2024, and December rolls into
        ' January of the next year before stepping back to the 31st.
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)

    End Sub
    ''' <summary>
    ''' Appends supplier bills and payments dated from dpFromDate to dpToDate into RPT_OPEN_SUPP
    ''' through six INSERT...SELECT statements run in turn; nothing here deletes earlier rows, so
    ''' the table keeps what it held before plus these rows.
    ''' </summary>
    Private Sub Inst()
        Dim sql As String
        ' Each currency gets its own statement so the amount lands in the column for that currency
        ' (here Bill_AMT_LAK) and the other amount columns are not written; rows in any currency
        ' other than LAK, THB or USD are not copied, and BETWEEN includes both end dates.
        sql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " _
   & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " _
   & " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(sql)


        sql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " _
        & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" _
   & " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(sql)


        sql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " _
  & " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " _
     & " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"

        Conn.Execute(sql)

        ' Payment rows come from Bill_paid_SuppNEW, filtered on Lft_Dt, and fill Bill_Plaid,
        ' Dt_Plaid and a PAY_AMT_ column instead of the bill columns, so bills and payments sit in
        ' the same table as separate rows.
        sql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " _
        & " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
        & " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(sql)


        sql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " _
  & " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
  & " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(sql)


        sql = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " _
            & " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " _
            & " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        Conn.Execute(sql)

    End Sub
    ''' <summary>
    ''' Builds the chosen summary, then shows one of three reports; each click opens a new
    ''' FrmPreview window rather than reusing one.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        ' Exactly one routine runs: OptMonth is tested before OptGrp, and when neither is checked
        ' SUM_OPENSUPP runs.
        If OptMonth.Checked = True Then
            SUM_Month()
        ElseIf OptGrp.Checked = True Then
            SUM_Group()
        Else
            SUM_OPENSUPP()
        End If

        ' CheckBox5 selects the item-level report keyed by account code; otherwise the report
        ' reads RPT_In_come_by_Budget and the Lang flag picks its layout.
        If CheckBox5.Checked = True Then

            Dim Sql As String

            Dim Rpt As CrystalReport_Income_by_Budget_item
            ' Copies sf_nm from RPT_In_come_by_Budget into item rows with the same sf_id so the
            ' item report can show names; item rows with no match keep their existing sf_nm.
            sql = "  update RPT_In_come_by_Budget_item set sf_nm=RPT_In_come_by_Budget.sf_nm from RPT_In_come_by_Budget where RPT_In_come_by_Budget_item.sf_id=RPT_In_come_by_Budget.sf_id   "
            Conn.Execute(sql)
            ' The INNER JOIN drops item rows whose AC_code is not in ACC_CODE, and the CROSS JOIN
            ' with AP_Office filtered to Off_Id adds that one office's details to every row, so no
            ' matching office means an empty result. Off_Id has its quotes doubled before it is
            ' placed in the string.
            Sql = "    SELECT    RPT_In_come_by_Budget_item.sf_id, RPT_In_come_by_Budget_item.sf_nm,  RPT_In_come_by_Budget_item.AC_code  ,  ACC_CODE.Name_L,ACC_CODE.Name_E , RPT_In_come_by_Budget_item.amt_dr, " _
      & "      RPT_In_come_by_Budget_item.amt_cr, RPT_In_come_by_Budget_item.Total_amt,   dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " _
      & "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,  " _
      & "  dbo.AP_Office.Off_ProvL,   dbo.AP_Office.Tel, dbo.AP_Office.Fax,  RPT_In_come_by_Budget_item.Total_amt,    RPT_In_come_by_Budget_item.Total_amt2, dbo.AP_Office.com_logo " _
      & "     FROM        RPT_In_come_by_Budget_item INNER JOIN " _
      & "                ACC_CODE ON RPT_In_come_by_Budget_item.AC_code = ACC_CODE.AC_code   " _
      & "   CROSS JOIN         " _
      & "   dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' order by RPT_In_come_by_Budget_item.AC_code "
            Call LoadRs(Sql, rs)
            ' An empty result stops here with a message, before any report or preview window is
            ' created.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            Rpt = New CrystalReport_Income_by_Budget_item

            Dim Frm As FrmPreview
            Frm = New FrmPreview


            If chk_kip.Checked = True Then
            End If
            ' Each text object is looked up by its name in the report design and given text from
            ' the matching box on this form; this report gets no Text2 value, unlike the two
            ' budget layouts below.
            Dim Text As CrystalDecisions.CrystalReports.Engine.TextObject
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text24")
            Text.Text = txtheader1.Text
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text1")
            Text.Text = txtNo_id.Text


            Text = Rpt.ReportDefinition.ReportObjects.Item("Text5")
            Text.Text = txtSig1.Text
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text7")
            Text.Text = txtSig2.Text
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text4")
            Text.Text = txtSig3.Text
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text3")
            Text.Text = txtSig4.Text

            Text = Rpt.ReportDefinition.ReportObjects.Item("Text13")
            Text.Text = txty0.Text
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text20")
            Text.Text = txty1.Text
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text14")
            Text.Text = txty2.Text
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text18")
            Text.Text = txty3.Text
            Text = Rpt.ReportDefinition.ReportObjects.Item("Text19")
            Text.Text = txty4.Text

            ' All five Textd labels get the same Lao unit word, chosen by the same option buttons
            ' that picked the summary routine, so the headings follow the kind of summary that was
            ' built.
            If OptMonth.Checked = True Then
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd1")
                Text.Text = "ເດືອນ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd2")
                Text.Text = "ເດືອນ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd3")
                Text.Text = "ເດືອນ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd4")
                Text.Text = "ເດືອນ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd5")
                Text.Text = "ເດືອນ"

            ElseIf OptGrp.Checked = True Then
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd1")
                Text.Text = "ງວດ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd2")
                Text.Text = "ງວດ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd3")
                Text.Text = "ງວດ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd4")
                Text.Text = "ງວດ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd5")
                Text.Text = "ງວດ"
            Else
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd1")
                Text.Text = "ປີ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd2")
                Text.Text = "ປີ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd3")
                Text.Text = "ປີ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd4")
                Text.Text = "ປີ"
                Text = Rpt.ReportDefinition.ReportObjects.Item("Textd5")
                Text.Text = "ປີ"
            End If

            ' The recordset is bound after every text object is set, and Refresh runs before the
            ' viewer receives the report.
            Rpt.SetDataSource(rs)
            Rpt.Refresh()
            Frm.ReportViewer.ReportSource = Rpt
            Frm.ReportViewer.DisplayGroupTree = False
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
            ' Clearing Rpt only drops this local reference; the viewer still holds the report
            ' through ReportSource, so the preview stays usable.
            Rpt = Nothing


        Else
            Dim SqlStr As String

            ' Unlike the item query, this one takes every column of RPT_In_come_by_Budget and
            ' orders rows by sf_id; the same single-office CROSS JOIN adds the office details.
            SqlStr = " SELECT      RPT_In_come_by_Budget.*,   dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " _
& "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo " _
& "  FROM         RPT_In_come_by_Budget  CROSS JOIN         " _
& "dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(Off_Id, "'", "''") & "' order by RPT_In_come_by_Budget.sf_id "
            Call LoadRs(SqlStr, rs)
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            ' Lang set to True picks CrystalReport_Income_by_Budget_E, which fills Text2 from
            ' txtplace but sets none of the Textd unit labels.
            If Lang = True Then

                Dim Rpt As CrystalReport_Income_by_Budget_E
                Rpt = New CrystalReport_Income_by_Budget_E

                Dim Frm As FrmPreview
                Frm = New FrmPreview
                If chk_kip.Checked = True Then
                End If
                Dim text As CrystalDecisions.CrystalReports.Engine.TextObject
                text = Rpt.ReportDefinition.ReportObjects.Item("Text24")
                text.Text = txtheader1.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text1")
                text.Text = txtNo_id.Text


                text = Rpt.ReportDefinition.ReportObjects.Item("Text5")
                text.Text = txtSig1.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text7")
                text.Text = txtSig2.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text4")
                text.Text = txtSig3.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text3")
                text.Text = txtSig4.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text2")
                text.Text = txtplace.Text


                text = Rpt.ReportDefinition.ReportObjects.Item("Text20")
                ' Val reads the leading number of txty1, and an empty box gives zero.
                text.Text = (Val(txty1.Text)) - 1


                ' Text20 is assigned again just below from txty1.Text, so the report shows that
                ' text rather than the Val result above.
                text = Rpt.ReportDefinition.ReportObjects.Item("Text13")
                text.Text = txty0.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text20")
                text.Text = txty1.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text14")
                text.Text = txty2.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text18")
                text.Text = txty3.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text19")
                text.Text = txty4.Text

                Rpt.SetDataSource(rs)
                Rpt.Refresh()
                Frm.ReportViewer.ReportSource = Rpt
                Frm.ReportViewer.DisplayGroupTree = False
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()
                Rpt = Nothing



            Else
                ' This layout gets the same fields as the _E report, including Text2, plus the
                ' Textd unit labels, chosen by the same rule as in the item report.
                Dim Rpt As CrystalReport_Income_by_Budget
                Rpt = New CrystalReport_Income_by_Budget

                Dim Frm As FrmPreview
                Frm = New FrmPreview
                If chk_kip.Checked = True Then
                End If
                Dim text As CrystalDecisions.CrystalReports.Engine.TextObject
                text = Rpt.ReportDefinition.ReportObjects.Item("Text24")
                text.Text = txtheader1.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text1")
                text.Text = txtNo_id.Text


                text = Rpt.ReportDefinition.ReportObjects.Item("Text5")
                text.Text = txtSig1.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text7")
                text.Text = txtSig2.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text4")
                text.Text = txtSig3.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text3")
                text.Text = txtSig4.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text2")
                text.Text = txtplace.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text13")
                text.Text = txty0.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text20")
                text.Text = txty1.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text14")
                text.Text = txty2.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text18")
                text.Text = txty3.Text
                text = Rpt.ReportDefinition.ReportObjects.Item("Text19")
                text.Text = txty4.Text

                If OptMonth.Checked = True Then
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd1")
                    text.Text = "ເດືອນ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd2")
                    text.Text = "ເດືອນ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd3")
                    text.Text = "ເດືອນ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd4")
                    text.Text = "ເດືອນ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd5")
                    text.Text = "ເດືອນ"

                ElseIf OptGrp.Checked = True Then
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd1")
                    text.Text = "ງວດ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd2")
                    text.Text = "ງວດ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd3")
                    text.Text = "ງວດ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd4")
                    text.Text = "ງວດ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd5")
                    text.Text = "ງວດ"
                Else
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd1")
                    text.Text = "ປີ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd2")
                    text.Text = "ປີ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd3")
                    text.Text = "ປີ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd4")
                    text.Text = "ປີ"
                    text = Rpt.ReportDefinition.ReportObjects.Item("Textd5")
                    text.Text = "ປີ"
                End If

                ' As in the other branches, binding and refresh come after all text is set, and
                ' the local reference is dropped once the viewer holds the report.
                Rpt.SetDataSource(rs)
                Rpt.Refresh()
                Frm.ReportViewer.ReportSource = Rpt
                Frm.ReportViewer.DisplayGroupTree = False
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()
                Rpt = Nothing

            End If


        End If
    End Sub


End Class
