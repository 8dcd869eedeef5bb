' Builds cash-flow reports for the office selected in AllUser, and shows them in a FrmPreview
' window through Crystal Reports. Button3_Click is the main path. It refreshes header and rate
' settings, stores office filter fragments in AllUser, and runs SUM_OPENSUPP. It then sets the
' four period captions txtT1 to txtT4 for the chosen period option and language. Last, it loads
' either the itemised RPT_Cash_flow_Item rows or the summary RPT_Cash_flow rows into the shared
' recordset rs and binds them to the English or Lao report. Inst and loaddate add a month's
' supplier bills and payments to RPT_OPEN_SUPP and derive that month's date range.
Imports ADODB

Partial Public Class FrmRpt_flows_kong
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before Me.Close, while the form and its controls still exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only delegates to UPDATE_Edit_Header, so Button3_Click refreshes the header before any
    ''' report data is read.
    ''' </summary>
    Private Sub ADD_Header()
        UPDATE_Edit_Header()

    End Sub
    ''' <summary>
    ''' Sets the date range to the whole month picked in dpMonth and dpYear: the 1st, then one month
    ''' later, then back one day. For a 30-day month the end is the 30th, and in a leap February it
    ''' is the 29th. The first step only works if the "01/MM/yyyy" text parses as day/month/year
    ''' under the current culture.
    ''' </summary>
    Private Sub loaddate()

        dpFromDate.Text = "01" & "/" & dpMonth.Text & "/" & dpYear.Text
        dpToDate.Value = DateAdd(DateInterval.Month, 1, dpFromDate.Value)
        dpToDate.Value = DateAdd(DateInterval.Day, -1, dpToDate.Value)

    End Sub
    ''' <summary>
    ''' Adds supplier activity for the dpFromDate to dpToDate range to RPT_OPEN_SUPP, one INSERT per
    ''' currency and source. Bills from Stock_in fill Bill_no and Bill_Dt plus the Bill_AMT column
    ''' for their currency. Payments from Bill_paid_SuppNEW fill Bill_Plaid and Dt_Plaid plus the
    ''' matching PAY_AMT column. Each row therefore carries its amount in exactly one of six
    ''' columns. Nothing here clears RPT_OPEN_SUPP, so calling this twice for the same range adds
    ''' the same rows twice.
    ''' </summary>
    Private Sub Inst()
        Dim sqlLAK, sqlTHB, sqlUSD As String
        Dim sqlxlak, sqlxTHB, sqlxUSD As String
        ' Only rows with Curr 'LAK' are copied. Rows in any currency other than LAK, THB or USD
        ' are never inserted by any of the six statements. Dates are sent as yyyy-MM-dd so the
        ' server reads them without relying on locale, and BETWEEN includes both end days.
        sqlLAK = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sqlLAK)

        sqlTHB = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sqlTHB)

        sqlUSD = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"
        MDConnection.Conn.Execute(sqlUSD)


        ' Payment rows take their number and date from Lft_no and Lft_Dt, and their amount from
        ' Paid_All. They are filtered on Lft_Dt, not on a bill date.
        sqlxlak = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sqlxlak)

        sqlxTHB = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB)  SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sqlxTHB)


        sqlxUSD = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "
        MDConnection.Conn.Execute(sqlxUSD)


    End Sub
    ''' <summary>
    ''' Runs the report. Header, rates and the office filter are prepared first, then SUM_OPENSUPP
    ''' runs, and only after that are the captions built and the report data read. An empty result
    ''' shows "Data empty" and stops before any preview window is created.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim sql, sql2, sqlitme As String
        Call ADD_Header()
        Call MDRateSetting.RateSetting()

        ' Office "00" clears both filter fragments, so no com_ID restriction is stored.
        If AllUser.Off_Id = "00" Then
            AllUser.S_code = ""
            AllUser.Open_code = ""
        Else
            ' Compares the first Len(Off_Id) characters of com_ID against Off_Id as both lower and
            ' upper bound, so only matching prefixes pass. For example, Off_Id "012" gives
            ' left(gen_jn.com_ID,'3') between '012' and '012'. Quotes in Off_Id are doubled so the
            ' value stays inside its SQL literal.
            AllUser.S_code = "  and  left(gen_jn.com_ID,'" & Len(AllUser.Off_Id) & "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(gen_jn.com_ID,'" & Len(AllUser.Off_Id) & "')<='" & Replace(AllUser.Off_Id, "'", "''") & "'    "
            ' Same prefix filter as S_code, but against Opening.com_ID.
            AllUser.Open_code = "  and  left(Opening.com_ID,'" & Len(AllUser.Off_Id) & "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(Opening.com_ID,'" & Len(AllUser.Off_Id) & "')<='" & Replace(AllUser.Off_Id, "'", "''") & "'    "

        End If

        Call SUM_OPENSUPP()

        ' The captions fill the four report text objects. The 6-month and month-to-month options
        ' leave txtT1 to txtT4 as they already are.
        If AllUser.Lang = True Then  'Eng 

            If OptMonth.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                ' Names the month before dpMonth. A March selection shows "To 02/yyyy", and
                ' January rolls back to December of the year before.
                txtT4.Text = "To " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")

            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "This Year:"
                txtT2.Text = ""
                txtT3.Text = "Previous"
                txtT4.Text = ""

            ElseIf Opt6month.Checked = True Then 
            ElseIf OptMonth_to_month.Checked = True Then  
            Else
                ' Any other option compares the DT_year1 year with the year before it. The Integer
                ' is turned into text on assignment, so a 2nd picker year of N shows N-1.
                Dim year As Integer
                year = Microsoft.VisualBasic.DateAndTime.Year(DT_year1.Value)
                year = year - 1
                txtT1.Text = "This Year:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "Previous"
                txtT4.Text = year
            End If

        Else 'Laos

            ' Lao captions that follow the same per-option layout as the English branch above.
            If OptMonth.Checked = True Then
                txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ເດືອນຜ່ານມາ"
                txtT4.Text = "ຮອດ " & Format(DateAdd("m", -1, dpMonth.Value), "MM/yyyy")
            ElseIf OptGrp.Checked = True Then
                txtT1.Text = "ເຄື່ອນໄຫວໃນງວດນີ້"
                txtT2.Text = ""
                txtT3.Text = "ງວດຜ່ານມາ"
                txtT4.Text = ""
            ElseIf Opt6month.Checked = True Then
            ElseIf OptMonth_to_month.Checked = True Then
            Else
                Dim year As Integer
                year = Microsoft.VisualBasic.DateAndTime.Year(DT_year1.Value)
                year = year - 1
                txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                txtT2.Text = Format(dpToDate.Value, "dd/MM/yyyy")
                txtT3.Text = "ປີຜ່ານມາ"
                txtT4.Text = year
            End If
        End If

        ' CheckBox5 picks the itemised report from RPT_Cash_flow_Item instead of the summary from
        ' RPT_Cash_flow.
        If CheckBox5.Checked = True Then

            ' Copies the English (sf_nm_E) or Lao (sf_nm) line name from RPT_Cash_flow into every
            ' item with the same sf_id. This must happen before the SELECT so the item names match
            ' the report language.
            If AllUser.Lang = True Then
                sql = "  update RPT_Cash_flow_item set sf_nm=RPT_Cash_flow.sf_nm_E from RPT_Cash_flow where RPT_Cash_flow_item.sf_id=RPT_Cash_flow.sf_id   "
            Else
                sql = "  update RPT_Cash_flow_item set sf_nm=RPT_Cash_flow.sf_nm from RPT_Cash_flow where RPT_Cash_flow_item.sf_id=RPT_Cash_flow.sf_id   "
            End If

            MDConnection.Conn.Execute(sql)

            ' The INNER JOIN drops items whose AC_code has no ACC_CODE row. The CROSS JOIN,
            ' limited to one off_id, repeats that office's name, address and phone fields on every
            ' row for the report header. If no AP_Office row has this off_id, the result is empty.
            sqlitme = "    SELECT    RPT_Cash_flow_Item.sf_id,  RPT_Cash_flow_Item.sf_nm,   RPT_Cash_flow_Item.AC_code as AC_code_item ,  ACC_CODE.Name_L,ACC_CODE.Name_E ,    RPT_Cash_flow_Item.amt_dr    ,    RPT_Cash_flow_Item.amt_cr ,    RPT_Cash_flow_Item.Total_amt    ,RPT_Cash_flow_Item.Total_amt2   ,         dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL,      dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL,       dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE    FROM        RPT_Cash_flow_Item INNER JOIN                   ACC_CODE ON RPT_Cash_flow_Item.AC_code = ACC_CODE.AC_code      CROSS JOIN       dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_Cash_flow_item.AC_code "

            ' The result goes into the shared recordset rs, which is the data source for the
            ' report built below.
            Call LoadRs(sqlitme, rs)

            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If

            ' The English and Lao branches differ only in the report class. Each report text
            ' object is filled from a form field, and the same ten objects are set in both.
            If AllUser.Lang = True Then  'Eng 
                Dim CpR As New CrystalReport_Cash_flow_Item_E
                Dim frmReport As New FrmPreview
                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                txt = CpR.ReportDefinition.ReportObjects.Item("Text14")
                txt.Text = txtT1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text6")
                txt.Text = txtT2.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text13")
                txt.Text = txtT3.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text12")
                txt.Text = txtT4.Text

                txt = CpR.ReportDefinition.ReportObjects.Item("Text24")
                txt.Text = txtheader1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text1")
                txt.Text = txtNo_id.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text5")
                txt.Text = txtSig1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text7")
                txt.Text = txtSig2.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text4")
                txt.Text = txtSig3.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text3")
                txt.Text = txtSig4.Text

                ' Data is bound only after the text objects are set, and Refresh makes the report
                ' re-read its source.
                CpR.SetDataSource(rs)
                CpR.Refresh()

                frmReport.ReportViewer.ReportSource = CpR
                frmReport.ReportViewer.DisplayGroupTree = False
                frmReport.WindowState = FormWindowState.Maximized
                frmReport.Show()
                ' This only drops the local reference; the viewer keeps the report it was given as
                ' ReportSource.
                CpR = Nothing
            Else
                Dim CpR As New CrystalReport_Cash_flow_Item
                Dim frmReport As New FrmPreview
                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                txt = CpR.ReportDefinition.ReportObjects.Item("Text14")
                txt.Text = txtT1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text6")
                txt.Text = txtT2.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text13")
                txt.Text = txtT3.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text12")
                txt.Text = txtT4.Text

                txt = CpR.ReportDefinition.ReportObjects.Item("Text24")
                txt.Text = txtheader1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text1")
                txt.Text = txtNo_id.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text5")
                txt.Text = txtSig1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text7")
                txt.Text = txtSig2.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text4")
                txt.Text = txtSig3.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text3")
                txt.Text = txtSig4.Text

                CpR.SetDataSource(rs)
                CpR.Refresh()

                frmReport.ReportViewer.ReportSource = CpR
                frmReport.ReportViewer.DisplayGroupTree = False
                frmReport.WindowState = FormWindowState.Maximized
                frmReport.Show()
                CpR = Nothing
            End If

        Else

            ' The summary joins office details the same way as the item query, adds com_logo, and
            ' orders rows by sf_id. It reads both SF_nm and SF_nm_E, so it needs no name-update
            ' step first.
            sql = " SELECT     RPT_Cash_flow.SF_id, RPT_Cash_flow.AC_code, RPT_Cash_flow.SF_nm, RPT_Cash_flow.SF_nm_E, RPT_Cash_flow.Total ,  RPT_Cash_flow.amt   , RPT_Cash_flow.amt2    ,    RPT_Cash_flow.open_amt  , RPT_Cash_flow.close_amt  , RPT_Cash_flow.grp ,  dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.com_logo, dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE    FROM         RPT_Cash_flow  CROSS JOIN         dbo.AP_Office    where 1=1    and  AP_Office.off_id='" & Replace(AllUser.Off_Id, "'", "''") & "' order by RPT_Cash_flow.sf_id   "
            Call LoadRs(sql, rs)

            If rs.RecordCount = 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
                Exit Sub
            End If
            If AllUser.Lang = True Then  'Eng 

                Dim CpR As New CrystalReport_Cash_flow_E
                Dim frmReport As New FrmPreview
                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                txt = CpR.ReportDefinition.ReportObjects.Item("Text14")
                txt.Text = txtT1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text6")
                txt.Text = txtT2.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text13")
                txt.Text = txtT3.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text12")
                txt.Text = txtT4.Text

                txt = CpR.ReportDefinition.ReportObjects.Item("Text24")
                txt.Text = txtheader1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text1")
                txt.Text = txtNo_id.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text5")
                txt.Text = txtSig1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text7")
                txt.Text = txtSig2.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text4")
                txt.Text = txtSig3.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text3")
                txt.Text = txtSig4.Text

                ' Only the summary reports set Text2, from txtplace. The item reports leave that
                ' object as it is.
                txt = CpR.ReportDefinition.ReportObjects.Item("Text2")
                txt.Text = txtplace.Text


                CpR.SetDataSource(rs)
                CpR.Refresh()

                frmReport.ReportViewer.ReportSource = CpR
                frmReport.ReportViewer.DisplayGroupTree = False
                frmReport.WindowState = FormWindowState.Maximized
                frmReport.Show()
                CpR = Nothing
            Else
                ' Lao summary report, filled in the same way as the English one above.
                Dim CpR As New CrystalReport_Cash_flow
                Dim frmReport As New FrmPreview
                Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject
                txt = CpR.ReportDefinition.ReportObjects.Item("Text14")
                txt.Text = txtT1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text6")
                txt.Text = txtT2.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text13")
                txt.Text = txtT3.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text12")
                txt.Text = txtT4.Text

                txt = CpR.ReportDefinition.ReportObjects.Item("Text24")

                txt.Text = txtheader1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text1")
                txt.Text = txtNo_id.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text5")
                txt.Text = txtSig1.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text7")
                txt.Text = txtSig2.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text4")
                txt.Text = txtSig3.Text
                txt = CpR.ReportDefinition.ReportObjects.Item("Text3")
                txt.Text = txtSig4.Text

                txt = CpR.ReportDefinition.ReportObjects.Item("Text2")
                txt.Text = txtplace.Text
                CpR.SetDataSource(rs)
                CpR.Refresh()

                frmReport.ReportViewer.ReportSource = CpR
                frmReport.ReportViewer.DisplayGroupTree = False
                frmReport.WindowState = FormWindowState.Maximized
                frmReport.Show()
                CpR = Nothing
            End If
        End If
    End Sub

End Class
