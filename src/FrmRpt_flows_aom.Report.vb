' Builds a cash-flow report for one office and shows it in a Crystal Reports preview window.
' Button3_Click drives the work: it refreshes the header and rates, sets the shared office filter
' strings S_code and Open_code, and calls SUM_OPENSUPP. It then fills the four caption boxes txtT1
' to txtT4 from the language flag and the chosen period option. Last, CheckBox5 picks either the
' per-item query or the summary query, and the result goes into the shared recordset rs. loaddate
' turns the month and year pickers into a date range, which Inst uses to copy supplier bills and
' payments into RPT_OPEN_SUPP, one amount column per currency.
Option Explicit On
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom runs before Me.Close, so its work happens while the form and its controls still
    ''' exist.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CloseFrom()
        Me.Close()
    End Sub
    ''' <summary>
    ''' A thin wrapper that only calls UPDATE_Edit_Header. Button3_Click runs it first, before any
    ''' report data is read.
    ''' </summary>
    Private Sub ADD_Header()


        UPDATE_Edit_Header()


     
    End Sub
    ''' <summary>
    ''' Derives the first and last day of the selected month into dpFromDate and dpToDate. Inst
    ''' reads that pair as its BETWEEN bounds.
    ''' </summary>
    Private Sub loaddate()

        ' The date text is built day-first ("01/" then month then year), so it only sets the
        ' intended date if the control reads text in day/month/year order.
        Me.dpFromDate.Text = "01/" & Me.dpMonth.Text & "/" & Me.dpYear.Text
        ' Moving forward one month from day 1 gives day 1 of the next month, and the next line
        ' steps back one day. For a February in a leap year this lands on day 29, and for a 30-day
        ' month on day 30, with no month-length table needed.
        Me.dpToDate.Value = DateAdd(DateInterval.Month, 1, Me.dpFromDate.Value)
        Me.dpToDate.Value = DateAdd(DateInterval.Day, -1, Me.dpToDate.Value)
    End Sub
    ''' <summary>
    ''' Appends six groups of rows to RPT_OPEN_SUPP for the dpFromDate to dpToDate range; it does
    ''' not clear the table first. Bill rows fill Bill_no and Bill_Dt, and payment rows fill
    ''' Bill_Plaid and Dt_Plaid. Each row sets exactly one of the six amount columns, picked by its
    ''' currency, so each currency can be summed in its own column without conversion. Rows in any
    ''' currency other than LAK, THB or USD are not copied.
    ''' </summary>
    Private Sub Inst()
        Dim S1, S2, S3, S4 As String
        ' Only bills whose Curr is LAK go into Bill_AMT_LAK. BETWEEN includes both end dates, and
        ' the dates are written as yyyy-MM-dd so the server does not depend on a regional date
        ' order.
        S1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK) " & _
                           " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1" & _
                           " AND  Stock_in.Curr='LAK' " & _
                           " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "

        conn.Execute(S1)

        ' Same selection as the LAK insert, but the bill amount goes into Bill_AMT_THB, so THB
        ' totals never mix with LAK totals.
        S1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB) " & _
                          " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt FROM  dbo.Stock_in  where 1=1" & _
                           " AND  Stock_in.Curr='THB' " & _
                           " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(S1)
        S1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD) " & _
                          " SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt  FROM  dbo.Stock_in  where 1=1" & _
                           " AND  Stock_in.Curr='USD' " & _
                           " AND   Stock_in.Bill_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'"
        conn.Execute(S1)

        ' Payment rows come from Bill_paid_SuppNEW. Lft_no and Lft_Dt become the payment number
        ' and date, and Paid_All goes into the PAY_AMT column for that currency, filtered by
        ' payment date rather than bill date.
        S1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK) " & _
                         " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
                         " AND  Bill_paid_SuppNEW.Curr='LAK' " & _
                         " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(S1)

        S1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB) " & _
                         " SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
                         " AND  Bill_paid_SuppNEW.Curr='THB' " & _
                         " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(S1)

        S1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD) " & _
                         " SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All  FROM  dbo.Bill_paid_SuppNEW  where 1=1" & _
                         " AND  Bill_paid_SuppNEW.Curr='USD' " & _
                         " AND   Bill_paid_SuppNEW.Lft_Dt   BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "' "
        conn.Execute(S1)


    End Sub
    ''' <summary>
    ''' Runs the steps in a fixed order: header and rates first, then the office filter, then
    ''' SUM_OPENSUPP, then the captions, then the data query and the report. Both report paths read
    ''' rs and the caption text boxes, so those must be filled before the report is built.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ADD_Header()
        RateSetting()
        Dim S1 As String
        Dim Mn As Integer
        Dim fm As FrmPreview
        Dim Str_S_code, Str_S_code_Cash As String

        ' An Off_Id of "00" means no office filter, so both filter strings are emptied.
        If Off_Id = "00" Then

            S_code = ""
            Open_code = ""
        Else
            ' The lower and upper bounds are the same value, so the pair amounts to "the first
            ' Len(Off_Id) characters of com_ID equal Off_Id". For example, with Off_Id "01" only
            ' com_ID values starting with "01" match. S_code and Open_code are set before
            ' SUM_OPENSUPP is called, so anything that reads them during that call sees this
            ' office's filter.
            S_code = "  and  left(gen_jn.com_ID,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(gen_jn.com_ID,'" & Len(Off_Id) & "')<='" & Off_Id & "'    "
            Open_code = "  and  left(Opening.com_ID,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(Opening.com_ID,'" & Len(Off_Id) & "')<='" & Off_Id & "'    "
        End If

        SUM_OPENSUPP()

        ' When Lang is True the captions are in English, and otherwise they are in Lao. Both
        ' branches follow the same option order, and Opt6month and OptMonth_to_month leave txtT1
        ' to txtT4 with whatever text they already hold.
        If Lang = True Then
            If Me.OptMonth.Checked = True Then
                Me.txtT1.Text = "This Year:"
                Me.txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                Me.txtT3.Text = "Previous"
                ' The previous-period caption is the month before dpMonth. Going back one month
                ' from January rolls into December of the year before, so the label shows 12 with
                ' the lower year.
                Me.txtT4.Text = "To " & Format(DateAdd("m", -1, Me.dpMonth.Value), "MM/yyyy")
            ElseIf Me.OptGrp.Checked = True Then
                Me.txtT1.Text = "This Year:"
                Me.txtT2.Text = ""
                Me.txtT3.Text = "Previous"
                Me.txtT4.Text = ""

            ElseIf ((Me.Opt6month.Checked = True)) Then
            ElseIf ((Me.OptMonth_to_month.Checked = True)) Then
            Else
                ' The fallback year mode labels the comparison column with the year before
                ' DT_year1. If DT_year1 is in year N, txtT4 shows N-1 as text.
                Mn = Year(DT_year1.Value)
                Mn = Mn - 1
                Me.txtT1.Text = "This Year:"
                Me.txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                Me.txtT3.Text = "Previous"
                Me.txtT4.Text = Mn
            End If
        Else

            If Me.OptMonth.Checked = True Then
                Me.txtT1.Text = "ເດືອນນີ້ ປິດບັນຊີ ວັນທີ:"
                Me.txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                Me.txtT3.Text = "ເດືອນຜ່ານມາ"
                Me.txtT4.Text = "ຮອດ " & Format(DateAdd("m", -1, Me.dpMonth.Value), "MM/yyyy")
            ElseIf Me.OptGrp.Checked = True Then
                Me.txtT1.Text = "ເຄື່ອນໄຫວໃນງວດນີ້"
                Me.txtT2.Text = ""
                Me.txtT3.Text = "ງວດຜ່ານມາ"
                Me.txtT4.Text = ""
            ElseIf ((Me.Opt6month.Checked = True)) Then
            ElseIf ((Me.OptMonth_to_month.Checked = True)) Then
            Else
                Mn = Year(DT_year1.Value)
                Mn = Mn - 1
                Me.txtT1.Text = "ປີນີ້ ປິດບັນຊີ ວັນທີ:"
                Me.txtT2.Text = Format(Me.dpToDate.Value, "dd/MM/yyyy")
                Me.txtT3.Text = "ປີຜ່ານມາ"
                Me.txtT4.Text = Mn
            End If

        End If

        ' CheckBox5 selects the per-account detail report; unchecked gives the summary report
        ' built from RPT_Cash_flow_aom.
        If Me.CheckBox5.Checked = True Then
            If Lang = True Then

                ' Copies the English line name (sf_nm_E) into each item row with the same sf_id.
                ' This must run before the SELECT below, because the item report shows sf_nm.
                S1 = "  update RPT_Cash_flow_aom_item set sf_nm=RPT_Cash_flow_aom.sf_nm_E" & _
   " from RPT_Cash_flow_aom " & _
   "where RPT_Cash_flow_aom_item.sf_id=RPT_Cash_flow_aom.sf_id   "
                conn.Execute(S1)
            Else
                S1 = "  update RPT_Cash_flow_aom_item set sf_nm=RPT_Cash_flow_aom.sf_nm" & _
                      " from RPT_Cash_flow_aom " & _
                      "where RPT_Cash_flow_aom_item.sf_id=RPT_Cash_flow_aom.sf_id   "
                conn.Execute(S1)

            End If




            ' The INNER JOIN to ACC_CODE drops item rows whose AC_code has no match there. The
            ' CROSS JOIN with a single AP_Office row repeats that office's name, address and logo
            ' on every row for the report header. Rows are ordered by account code.
            S1 = "    SELECT    RPT_Cash_flow_aom_Item.sf_id,  RPT_Cash_flow_aom_Item.sf_nm,  " & _
                         " RPT_Cash_flow_aom_Item.AC_code as AC_code_item ,  ACC_CODE.Name_L,ACC_CODE.Name_E ,   " & _
                         " RPT_Cash_flow_aom_Item.amt_dr  ,       RPT_Cash_flow_aom_Item.amt_cr  ,    RPT_Cash_flow_aom_Item.Total_amt    ,RPT_Cash_flow_aom_Item.Total_amt2   , " & _
                         "        dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL,      dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, " & _
                         "      dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax,  dbo.AP_Office.com_logo , dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE   " & _
                         " FROM        RPT_Cash_flow_aom_Item INNER JOIN                   ACC_CODE ON RPT_Cash_flow_aom_Item.AC_code = ACC_CODE.AC_code      CROSS JOIN       dbo.AP_Office   " & _
                         " where 1=1   " & _
                         " and  AP_Office.off_id='" & Off_Id & "' order by RPT_Cash_flow_aom_item.AC_code "
            LoadRs(S1, rs)


            ' With no rows, a message is shown and the handler returns before any preview form is
            ' created.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", vbInformation, "Check")
                Exit Sub
            End If

            ' The English and Lao report classes get the same text objects set from the same
            ' boxes; only the layout class differs.
            If Lang = True Then
                Dim rp As New CrystalReport_Cash_flow_aom_Item_E

                fm = New FrmPreview
                Dim reporttitle As CrystalDecisions.CrystalReports.Engine.TextObject
                ' Each named text object on the report gets its text from a form box: Text14,
                ' Text6, Text13 and Text12 take the four period captions, Text24 the heading,
                ' Text1 the number, and Text5, Text7, Text4 and Text3 the four signature boxes.
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text14")
                reporttitle.Text = Me.txtT1.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text6")
                reporttitle.Text = Me.txtT2.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text13")
                reporttitle.Text = Me.txtT3.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text12")
                reporttitle.Text = Me.txtT4.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text24")
                reporttitle.Text = Me.txtheader1.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text1")
                reporttitle.Text = Me.txtNo_id.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text5")
                reporttitle.Text = Me.txtSig1.Text
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text7")
                reporttitle.Text = Me.txtSig2.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text4")
                reporttitle.Text = Me.txtSig3.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text3")
                reporttitle.Text = Me.txtSig4.Text


                ' The data source is set after the text objects, and Refresh runs before the
                ' report is handed to the viewer.
                rp.SetDataSource(rs)
                rp.Refresh()
                fm.ReportViewer.ReportSource = rp
                fm.ReportViewer.DisplayGroupTree = False
                fm.WindowState = FormWindowState.Maximized
                fm.Show()
                ' Clearing rp only drops this local reference. The preview form keeps the report
                ' through its ReportSource.
                rp = Nothing
            Else
                Dim rp As New CrystalReport_Cash_flow_aom_Item
                fm = New FrmPreview
                Dim reporttitle As CrystalDecisions.CrystalReports.Engine.TextObject
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text14")
                reporttitle.Text = Me.txtT1.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text6")
                reporttitle.Text = Me.txtT2.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text13")
                reporttitle.Text = Me.txtT3.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text12")
                reporttitle.Text = Me.txtT4.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text24")
                reporttitle.Text = Me.txtheader1.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text1")
                reporttitle.Text = Me.txtNo_id.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text5")
                reporttitle.Text = Me.txtSig1.Text
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text7")
                reporttitle.Text = Me.txtSig2.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text4")
                reporttitle.Text = Me.txtSig3.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text3")
                reporttitle.Text = Me.txtSig4.Text


                rp.SetDataSource(rs)
                rp.Refresh()
                fm.ReportViewer.ReportSource = rp
                fm.ReportViewer.DisplayGroupTree = False
                fm.WindowState = FormWindowState.Maximized
                fm.Show()
                rp = Nothing
            End If


        Else

            ' The summary query reads every RPT_Cash_flow_aom row with no period or office filter
            ' of its own. It adds the opening and closing amounts and grp, and cross-joins the
            ' selected office for the header fields.
            Str_S_code = " SELECT         RPT_Cash_flow_aom.SF_id, RPT_Cash_flow_aom.AC_code, RPT_Cash_flow_aom.SF_nm," & _
               " RPT_Cash_flow_aom.SF_nm_E, RPT_Cash_flow_aom.Total  , RPT_Cash_flow_aom.amt    ,   RPT_Cash_flow_aom.amt2   , " & _
                "RPT_Cash_flow_aom.open_amt  , RPT_Cash_flow_aom.close_amt  , RPT_Cash_flow_aom.grp , " & _
                  " dbo.AP_Office.off_nm,  dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL, " & _
                     "     dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo, dbo.AP_Office.off_nmE,  dbo.AP_Office.off_StrtE   " & _
           " FROM         RPT_Cash_flow_aom  CROSS JOIN         dbo.AP_Office   " & _
           " where 1=1   " & _
           " and  AP_Office.off_id='" & Off_Id & "'  "
            LoadRs(Str_S_code, rs)


            ' Same empty check as the detail path: no rows means a message and no preview.
            If rs.RecordCount = 0 Then
                MsgBox("Data empty", vbInformation, "Check")
                Exit Sub
            End If

            If Lang = True Then
                Dim rp As New CrystalReport_Cash_flow_aom_E

                fm = New FrmPreview
                Dim reporttitle As CrystalDecisions.CrystalReports.Engine.TextObject
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text14")
                reporttitle.Text = Me.txtT1.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text6")
                reporttitle.Text = Me.txtT2.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text13")
                reporttitle.Text = Me.txtT3.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text12")
                reporttitle.Text = Me.txtT4.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text24")
                reporttitle.Text = Me.txtheader1.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text1")
                reporttitle.Text = Me.txtNo_id.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text5")
                reporttitle.Text = Me.txtSig1.Text
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text7")
                reporttitle.Text = Me.txtSig2.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text4")
                reporttitle.Text = Me.txtSig3.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text3")
                reporttitle.Text = Me.txtSig4.Text

                ' Only the summary reports set Text2, from txtplace; the detail reports leave it
                ' as designed.
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text2")
                reporttitle.Text = Me.txtplace.Text

                rp.SetDataSource(rs)
                rp.Refresh()
                fm.ReportViewer.ReportSource = rp
                fm.ReportViewer.DisplayGroupTree = False
                fm.WindowState = FormWindowState.Maximized
                fm.Show()
                rp = Nothing
            Else
                ' The Lao summary layout takes the same eleven text assignments as the English
                ' one, in the same order.
                Dim rp As New CrystalReport_Cash_flow_aom
                fm = New FrmPreview
                Dim reporttitle As CrystalDecisions.CrystalReports.Engine.TextObject
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text14")
                reporttitle.Text = Me.txtT1.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text6")
                reporttitle.Text = Me.txtT2.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text13")
                reporttitle.Text = Me.txtT3.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text12")
                reporttitle.Text = Me.txtT4.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text24")
                reporttitle.Text = Me.txtheader1.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text1")
                reporttitle.Text = Me.txtNo_id.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text5")
                reporttitle.Text = Me.txtSig1.Text
                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text7")
                reporttitle.Text = Me.txtSig2.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text4")
                reporttitle.Text = Me.txtSig3.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text3")
                reporttitle.Text = Me.txtSig4.Text

                reporttitle = rp.ReportDefinition.ReportObjects.Item("Text2")
                reporttitle.Text = Me.txtplace.Text

                ' As in the other paths, the caption and signature text is set before the data
                ' source is attached and the report is refreshed.
                rp.SetDataSource(rs)
                rp.Refresh()
                fm.ReportViewer.ReportSource = rp
                fm.ReportViewer.DisplayGroupTree = False
                fm.WindowState = FormWindowState.Maximized
                fm.Show()
                rp = Nothing
            End If
        End If

    End Sub

End Class
